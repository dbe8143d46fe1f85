' Checks and converts the rows of an NSE cash bulk-order DataTable into an array of OrderRequest
' entries. Valid_ONC walks every row and adds one numbered error line to a RetMsg for each failed
' check, so the caller sees all problems at once rather than only the first. DT2OrdReq_ONC maps
' the same *_ONC columns and code values into requests and resolves each symbol and series through
' g_objScripMaster. The conversion checks nothing itself, so it expects rows that have already
' passed Valid_ONC. A change to any accepted code must be made in both methods.
Imports ClassLibrary.mdlCommon, System.IO, Neutrino.mdlCommon1, GalneVex.Common, GalneVex.Custom
Imports CurrencyMW.frmOrdBookTemplate
Imports GalneVex

Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Line numbers in the messages are the row index plus one. Valid is set only after the loop,
    ''' so if an exception is logged, the result keeps the messages built so far and Valid is never
    ''' set.
    ''' </summary>
    Private Function Valid_ONC(ByVal dt As DataTable) As RetMsg
        Valid_ONC = Nothing
        Try
            For idx As Integer = 0 To dt.Rows.Count - 1
                Dim drNew As DataRow = dt.Rows(idx)
                Dim sTemp As String
                sTemp = Conv2Str(drNew.Item(cBKTYPE_ONC))
                ' Book type 3 later becomes the stop-loss flag. Any value other than 1 or 3 is
                ' rejected.
                If sTemp <> "1" And sTemp <> "3" Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". BookType contains invalid data of " & sTemp & " which is not recognized" & vbCrLf
                End If
                sTemp = Conv2Str(drNew.Item(cBS_ONC))
                If sTemp <> "1" And sTemp <> "2" Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". BuySell contains invalid data of " & sTemp & " which is not recognized" & vbCrLf
                End If
                Dim sSym As String
                sSym = Conv2Str(drNew.Item(cSYMBOL_ONC))
                If sSym = String.Empty Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Symbol cannot be blank" & vbCrLf
                End If
                Dim sSeries As String
                sSeries = Conv2Str(drNew.Item(cSERIES_ONC))
                If sSeries = String.Empty Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Series cannot be blank" & vbCrLf
                End If
                ' The token lookup runs only when both fields are present, so a blank field is not
                ' reported a second time as an incorrect symbol. A zero token means the symbol and
                ' series pair was not found for segment "N".
                If sSym <> String.Empty And sSeries <> String.Empty Then
                    Dim lToken As UInt32
                    lToken = g_objScripMaster.GetToken("N", sSym, sSeries)
                    If lToken = 0 Then
                        Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Incorrect Symbol: " & sSym & vbCrLf
                    End If
                End If
                sTemp = Conv2Str(drNew.Item(cINSTRUCTION_ONC))
                If sTemp <> "1" And sTemp <> "3" And sTemp <> "4" And sTemp <> "5" Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Instruction Code contains invalid data of " & sTemp & " which is not recognized" & vbCrLf
                End If
                Dim sGT As String
                Dim dGTD As Date
                sGT = Conv2Str(drNew.Item(cGT_DT_DAYS_ONC))
                ' sTemp still holds the instruction code here. Code 3 needs the column to convert
                ' to a nonzero integer (a day count), and code 4 needs it to parse as a date.
                ' Codes 1 and 5 ignore the column.
                If sTemp = "3" Then
                    If Conv2Int(sGT) = 0 Then
                        Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". GTD should be numeric if Instruction Code is 3-GoodTillDays" & vbCrLf
                    End If
                ElseIf sTemp = "4" Then
                    Try
                        dGTD = Conv2Date(sGT)
                    Catch ex As Exception
                        Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". GT Date contains invalid date" & vbCrLf
                    End Try
                End If
                Dim sPrice As String
                sPrice = Conv2Str(drNew.Item(cPRICE_ONC)).Trim()
                ' A blank price is accepted. Only text that is present but not numeric is
                ' reported.
                If sPrice <> String.Empty AndAlso IsNumeric(sPrice) = False Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Price contains a non-numeric value" & vbCrLf
                End If
                Dim sngPrice As Single
                sngPrice = Conv2Sng(sPrice)
                sPrice = Conv2Str(drNew.Item(cTRIGPR_ONC)).Trim()
                If sPrice <> String.Empty AndAlso IsNumeric(sPrice) = False Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Trigger Price contains a non-numeric value" & vbCrLf
                Else
                    Dim sngTrigPrice As Single
                    sngTrigPrice = Conv2Sng(sPrice)
                    sTemp = Conv2Str(drNew.Item(cBS_ONC))
                    ' sTemp is read again because it was overwritten by the pro/client and other
                    ' checks. When a trigger is given, a buy needs price >= trigger and a sell
                    ' needs price <= trigger. For example, a buy at 100 with trigger 101 fails,
                    ' and a sell at 100 with trigger 99 fails. A trigger of zero skips the check.
                    If sngTrigPrice <> 0 AndAlso ((sTemp = "1" AndAlso sngPrice < sngTrigPrice) OrElse (sTemp = "2" AndAlso sngPrice > sngTrigPrice)) Then
                        Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Invalid Trigger Price" & vbCrLf
                    End If
                End If
                Dim lngQty As Integer
                Dim iDiscQty As Integer
                sPrice = Conv2Str(drNew.Item(cQTY_ONC)).Trim()
                If sPrice <> String.Empty AndAlso IsNumeric(sPrice) = False Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Quantity contains a non-numeric value" & vbCrLf
                Else
                    ' The quantity is rejected when it is blank or converts to zero.
                    If (sPrice <> String.Empty AndAlso Conv2Int(sPrice) <> 0) = False Then
                        Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Quantity should be greater than ZERO" & vbCrLf
                    End If
                End If
                ' The quantity is converted even when it failed its checks, because the
                ' disclosed-quantity rule below compares against it.
                lngQty = Conv2Int(sPrice)
                sPrice = Conv2Str(drNew.Item(cDQTY_ONC)).Trim()
                If sPrice <> String.Empty AndAlso IsNumeric(sPrice) = False Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Disclosed Quantity contains a non-numeric value" & vbCrLf
                Else
                    iDiscQty = Conv2Int(sPrice)
                    ' The disclosed quantity must be at least a tenth of the quantity. With
                    ' quantity 1000, a disclosed quantity of 99 is reported and 100 passes.
                    If iDiscQty < 0.1 * lngQty Then
                        Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Disclosed Quanity is less than 10% of Quantity" & vbCrLf
                    End If
                End If
                sTemp = Conv2Str(drNew.Item(cPRO_CLI_ONC))
                If sTemp <> "1" And sTemp <> "2" Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Pro/Client contains invalid data of " & sTemp & " which is not recognized" & vbCrLf
                End If
                ' A client code is required only for client orders (code 2). Pro orders may leave
                ' it blank.
                If sTemp = "2" AndAlso Conv2Str(drNew.Item(cCLIENTCODE_ONC)) = String.Empty Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". Account No (ClientCode) cannot be blank" & vbCrLf
                End If
                sTemp = Conv2Str(drNew.Item(cPRODTYPE_ONC))
                If sTemp <> "1" And sTemp <> "2" Then
                    Valid_ONC.Msg = Valid_ONC.Msg & "Error on Line " & CStr(idx + 1) & ". ProductType contains invalid data of " & sTemp & " which is not recognized" & vbCrLf
                End If
            Next idx
            ' Valid is True only when no row added any message.
            Valid_ONC.Valid = Valid_ONC.Msg = String.Empty
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Builds one OrderRequest per row, in row order. The array is allocated and returned before
    ''' the loop, so if a row throws, the entries filled so far come back and the rest keep their
    ''' default values.
    ''' </summary>
    Private Function DT2OrdReq_ONC(ByVal dt As DataTable) As OrderRequest()
        Dim OrdReq(dt.Rows.Count - 1) As OrderRequest
        DT2OrdReq_ONC = OrdReq
        Try
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim drNew As DataRow = dt.Rows(i)
                Dim iBkType As Integer
                Dim sTemp As String
                Dim symTok As UInt32
                sTemp = Conv2Str(drNew.Item(cSYMBOL_ONC))
                ' The token is resolved again here rather than passed in from validation. Symbol
                ' is filled from the scrip master name for that token, while ScripName keeps the
                ' text from the row.
                symTok = g_objScripMaster.GetToken("N", sTemp, Conv2Str(drNew.Item(cSERIES_ONC)))
                Dim sOrdType As String
                sOrdType = Conv2Str(drNew.Item(cBS_ONC))
                OrdReq(i).Segment = ExchSegment.NSECash
                iBkType = Conv2Int(drNew.Item(cBKTYPE_ONC))
                OrdReq(i).StopLoss = iBkType = 3
                If sOrdType = "1" Then OrdReq(i).OrderType = eOrderType.Buy
                If sOrdType = "2" Then OrdReq(i).OrderType = eOrderType.Sell
                OrdReq(i).Symbol = g_objScripMaster.GetName(symTok)
                OrdReq(i).ScripName = sTemp
                OrdReq(i).Series = Conv2Str(drNew.Item(cSERIES_ONC))
                OrdReq(i).Token = symTok
                Dim iTemp As Integer
                iTemp = Conv2Int(drNew.Item(cINSTRUCTION_ONC))
                If iTemp = 1 Then OrdReq(i).TimeInForce = eTimeInForce.Day
                ' Codes 3 and 4 both map to GTD, but only code 4 sets ValidityDate. For code 3,
                ' the day count in that column is not read here. CDate throws on text that is not
                ' a date, which ends the whole conversion through the outer Catch.
                If iTemp = 3 OrElse iTemp = 4 Then OrdReq(i).TimeInForce = eTimeInForce.GTD
                If iTemp = 5 Then OrdReq(i).TimeInForce = eTimeInForce.IOC
                If iTemp = 4 Then OrdReq(i).ValidityDate = CDate(drNew.Item(cGT_DT_DAYS_ONC))
                OrdReq(i).LimitPrice = Conv2Sng(drNew.Item(cPRICE_ONC))
                OrdReq(i).TriggerPrice = Conv2Sng(drNew.Item(cTRIGPR_ONC))
                OrdReq(i).Qty = Conv2Int(drNew.Item(cQTY_ONC))
                ' The pending quantity starts equal to the full order quantity.
                OrdReq(i).PendQty = OrdReq(i).Qty
                OrdReq(i).DiscQty = Conv2Int(drNew.Item(cDQTY_ONC))
                iTemp = Conv2Int(drNew.Item(cPRO_CLI_ONC))
                If iTemp = 1 Then OrdReq(i).ProCli = eProCli.PRO
                If iTemp = 2 Then OrdReq(i).ProCli = eProCli.Client
                ' The client code is copied only for client orders. Any other pro/client value
                ' gets an empty code, even if the row holds one.
                If iTemp = 2 Then
                    OrdReq(i).ClientCode = Conv2Str(drNew.Item(cCLIENTCODE_ONC))
                Else
                    OrdReq(i).ClientCode = String.Empty
                End If
                OrdReq(i).OrderRequesterCode = gblVar.UserID
                sTemp = Conv2Str(drNew.Item(cPRODTYPE_ONC)).ToUpper()
                If sTemp = "1" Then OrdReq(i).ProdType = eProdType.IntraDay
                If sTemp = "2" Then OrdReq(i).ProdType = eProdType.Delivery
                ' The NNF field is taken per segment, and the market lot is taken per token from
                ' the scrip master.
                OrdReq(i).NNFField = GetNNFField(ExchSegment.NSECash)
                OrdReq(i).MarketLot = g_objScripMaster.GetMarketLot(symTok)
            Next i
        Catch ex As Exception
            ' The exception is logged rather than raised, so the caller receives a partly filled
            ' array.
            ErrorLog(ex)
        End Try
    End Function
End Class
