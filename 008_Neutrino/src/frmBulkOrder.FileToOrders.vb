' Turns a comma-separated bulk order file into exchange order requests in three steps. File2DT
' loads every line into a DataTable of string columns, and DT2OrdReq picks a file layout from the
' column count. DT2OrdReq then runs the matching validator and, only if it finds no errors, the
' matching converter. For the 14-column layout shown here, Valid_OBC checks every row and collects
' all errors, and DT2OrdReq_OBC builds one BSE cash OrderRequest per row whose symbol resolves to
' a token. Validation errors are written to a dated per-user log file instead of producing orders.
Imports System.IO
Imports ClassLibrary
Imports GalneVex.Custom
Imports CurrencyMW.BL_Code

Partial Public Class frmBulkOrder
    Inherits Form



#Region "File to DataTable -> Validate -> DataTable to Order Requests"

    Private Function File2DT(ByVal sFile As String) As DataTable
        Try
            Dim sArr() As String
            ' Lines are split on CRLF only. A trailing CRLF yields an empty last element, which
            ' is skipped below.
            Using FS As New FileStream(sFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), SR As New StreamReader(FS)
                sArr = Split(SR.ReadToEnd, vbCrLf)
            End Using
            ' The column count comes only from the comma count of the first line, so "a,b,c" gives
            ' columns Col00, Col01 and Col02. DT2OrdReq later uses that count to pick the layout.
            Dim sHdrArr() As String = sArr(0).Split(","c)

            Dim dt As New DataTable
            For i As Integer = 0 To sHdrArr.Length - 1
                dt.Columns.Add("Col" + i.ToString("00"), GetType(String))
            Next

            Dim dr As DataRow
            For i As Integer = 0 To sArr.Length - 1
                If i = sArr.Length - 1 AndAlso sArr(i) = String.Empty Then Exit For
                ' Rows.Add fills any missing trailing columns with defaults and throws if a line
                ' has more fields than the first line. That exception is caught below, so the
                ' whole file yields Nothing.
                dr = dt.Rows.Add(sArr(i).Split(","c))
            Next

            Return dt
        Catch ex As Exception
            Call ErrorLog(ex)
            ' Callers get Nothing rather than an empty table when reading or splitting fails.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Starts from an empty array, so an unrecognised column count, a failed validation or an
    ''' exception before conversion all return zero orders rather than Nothing.
    ''' </summary>
    Private Function DT2OrdReq(ByVal dt As DataTable) As OrderRequest()
        Dim OrdReq(-1) As OrderRequest

        Try
            ' The branches are tested in order, so if cCLIENTCODE_OND ever equalled 14 the OBC
            ' layout would win.
            If dt.Columns.Count = 14 Then 'OBC
                Dim RetMsg As RetMsg = Valid_OBC(dt)

                If RetMsg.Valid Then
                    OrdReq = DT2OrdReq_OBC(dt)
                Else
                    ' One error file per user per day, for example
                    ' ...\BSEOrders_ODIN_Err250131.txt. Repeated failed uploads on the same day go
                    ' through clsWriteLog with the same path.
                    Dim sFile As String = Application.StartupPath + "\" + gblVar.UserID + "\BSEOrders_ODIN_Err" + Now.ToString("yyMMdd") + ".txt"
                    Dim objWriteLog As New clsWriteLog(sFile)
                    objWriteLog.Add(RetMsg.Msg)
                    MsgBox("Errors while uploading file. Please check " + vbCrLf + sFile)

                End If
            ElseIf dt.Columns.Count = cCLIENTCODE_OND Then 'ONC
                Dim RetMsg As RetMsg = Valid_ONC(dt)

                If RetMsg.Valid Then
                    OrdReq = DT2OrdReq_ONC(dt)
                Else
                    Dim sFile As String = Application.StartupPath + "\" + gblVar.UserID + "\NSECashOrders_ODIN_Err" + Now.ToString("yyMMdd") + ".txt"
                    Dim objWriteLog As New clsWriteLog(sFile)
                    objWriteLog.Add(RetMsg.Msg)
                    MsgBox("Errors while uploading file. Please check " + vbCrLf + sFile)

                End If
            ElseIf dt.Columns.Count = 27 Then 'OND
                Dim RetMsg As RetMsg = Valid_OND(dt)

                If RetMsg.Valid Then
                    OrdReq = DT2OrdReq_OND(dt)
                Else
                    Dim sFile As String = Application.StartupPath + "\" + gblVar.UserID + "\NSEFNOOrders_ODIN_Err" + Now.ToString("yyMMdd") + ".txt"
                    Dim objWriteLog As New clsWriteLog(sFile)
                    objWriteLog.Add(RetMsg.Msg)
                    MsgBox("Errors while uploading file. Please check " + vbCrLf + sFile)
                End If

            ElseIf dt.Columns.Count = 17 Then 'NeoTrader
                Dim RetMsg As RetMsg = Valid_N(dt)

                If RetMsg.Valid Then
                    OrdReq = DT2OrdReq_N(dt)
                Else
                    Dim sFile As String = Application.StartupPath + "\" + gblVar.UserID + "\Orders_Err" + Now.ToString("yyMMdd") + ".txt"
                    Dim objWriteLog As New clsWriteLog(sFile)
                    objWriteLog.Add(RetMsg.Msg)
                    MsgBox("Errors while uploading file. Please check " + vbCrLf + sFile)

                End If
            End If

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
        Return OrdReq
    End Function

    ''' <summary>
    ''' Checks every row against every rule instead of stopping at the first error, so the user sees
    ''' all problems at once. Each message carries the 1-based row index i + 1.
    ''' </summary>
    Private Function Valid_OBC(ByVal dt As DataTable) As RetMsg
        Dim RetMsg As New RetMsg
        Try


            Dim dr As DataRow
            Dim iQty As Integer
            Dim fLP As Single
            Dim sInstID, sTemp As String

            For i As Integer = 0 To dt.Rows.Count - 1
                dr = dt.Rows(i)

                'Validating buy sell indicators
                sTemp = Conv2Str(dr(cBS_OBC)).ToUpper
                If Not sTemp = "B" AndAlso
                   Not sTemp = "S" Then
                    RetMsg.Msg = RetMsg.Msg & "Error on line " + (i + 1).ToString + ". BuySell contains invalid data of " + sTemp + " which is not recognized" + vbCrLf
                End If

                'validating qty
                sTemp = Conv2Str(dr(cQTY_OBC)).Trim
                ' A non-numeric quantity gets only the non-numeric message, while an empty
                ' quantity, or one that converts to 0, gets the greater-than-zero message.
                If Not sTemp = String.Empty AndAlso
                    Not IsNumeric(sTemp) Then
                    RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Quantity contains a non-numeric value" + vbCrLf
                ElseIf sTemp = String.Empty OrElse _
                        Conv2Int(sTemp) = 0 Then
                    RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Quantity should be greater than ZERO" + vbCrLf
                End If
                iQty = Conv2Int(sTemp)

                'Validating Disclosed Lot Size
                sTemp = Conv2Str(dr(cDQTY_OBC)).Trim
                If Not sTemp = String.Empty AndAlso _
                    Not IsNumeric(sTemp) Then
                    RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Disclosed Quantity contains a non-numeric value" + vbCrLf
                Else
                    Dim iDisclosedQty As Integer = Conv2Int(sTemp)
                    ' The disclosed quantity must be at least a tenth of the quantity. For
                    ' example, quantity 100 with disclosed 9 fails (9 < 10), while disclosed 10
                    ' passes.
                    If iDisclosedQty < 0.1 * iQty Then
                        RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Disclosed Quanity is less than 10% of Quantity" + vbCrLf
                    End If
                End If


                'Validating Instrument ID
                sInstID = Conv2Str(dr(cSYMBOL_OBC))
                If sInstID = String.Empty Then
                    RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Symbol cannot be blank" + vbCrLf
                Else
                    'should be bse-equity, mf. So BSEupd equity which has the bse codes for mutual funds too 
                    Dim xid As System.UInt32 = g_objScripMaster.GetToken("B", sInstID, "")
                    If xid = 0 Then
                        RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Incorrect Symbol: " + sInstID + vbCrLf
                    End If
                End If

                'Validating limit price
                sTemp = Conv2Str(dr(cPRICE_OBC)).Trim
                If Not sTemp = String.Empty AndAlso _
                    Not IsNumeric(sTemp) Then
                    RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Price contains a non-numeric value" + vbCrLf
                End If
                fLP = Conv2Sng(sTemp)

                'validating client ID
                sTemp = Conv2Str(dr(cCLIENTID_OBC)).Trim
                ' Column 7 is read by position and reused twice: OWN allows a blank client ID, and
                ' the Pro/Cli check below accepts only CLIENT or OWN.
                Dim sProCli As String = Conv2Str(dr(7)).ToUpper
                If sProCli <> "OWN" AndAlso sTemp = String.Empty Then
                    RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". ClientID cannot be blank" + vbCrLf
                End If

                'Validating Retention field
                sTemp = Conv2Str(dr(cRETNFLAG_OBC)).ToUpper
                ' EOTODY is the only retention value accepted.
                If Not sTemp = "EOTODY" Then
                    RetMsg.Msg = RetMsg.Msg & "Error on line " + (i + 1).ToString + ". Retention Flag contains invalid data of " + sTemp + " which is not recognized" + vbCrLf

                End If

                'Validating Pro/Cli indicators
                If Not sProCli = "CLIENT" AndAlso _
                   Not sProCli = "OWN" Then
                    RetMsg.Msg = RetMsg.Msg & "Error on line " + (i + 1).ToString + ". Institution ID contains invalid data of " + sProCli + " which is not recognized" + vbCrLf
                End If

                'Validating At Market Indicators
                sTemp = Conv2Str(dr(cORDTYPE_OBC)).ToUpper
                If Not sTemp = "L" AndAlso
                   Not sTemp = "M" AndAlso
                   Not sTemp = "S" Then
                    RetMsg.Msg = RetMsg.Msg & "Error on line " + (i + 1).ToString + ". Order Type contains invalid data of " + sTemp + " which is not recognized" + vbCrLf
                End If

                '9 -- product type
                sTemp = Conv2Str(dr(cPRODTYPE_OBC))
                ' Unlike the other codes, this value is neither trimmed nor upper-cased, so " 1"
                ' is rejected.
                If sTemp <> "1" AndAlso sTemp <> "2" Then
                    RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Product Type contains invalid data of " + sTemp + " which is not recognized" + vbCrLf
                End If

                'Validating trigger price
                sTemp = Conv2Str(dr(cTRIGPR_OBC)).Trim
                If Not sTemp = String.Empty AndAlso _
                    Not IsNumeric(sTemp) Then
                    RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Trigger Price contains a non-numeric value" + vbCrLf
                Else
                    Dim fTP As Single = Conv2Sng(sTemp)
                    sTemp = Conv2Str(dr(cBS_OBC)).ToUpper
                    ' This only applies to stop-loss orders (type S). A buy needs limit >= trigger
                    ' and a sell needs limit <= trigger. For example, a buy with limit 100 and
                    ' trigger 101 is rejected.
                    If Conv2Str(dr(cORDTYPE_OBC)).ToUpper = "S" AndAlso _
                       ((sTemp = "B" AndAlso fLP < fTP) OrElse _
                        (sTemp = "S" AndAlso fLP > fTP)) Then
                        RetMsg.Msg = RetMsg.Msg & "Error on Line " + (i + 1).ToString + ". Invalid Trigger Price" + vbCrLf
                    End If
                End If

            Next
            ' Valid is set only here from an empty message, so an exception inside the loop skips
            ' this assignment.
            RetMsg.Valid = RetMsg.Msg = String.Empty
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
        Return RetMsg
    End Function

    ''' <summary>
    ''' Assumes Valid_OBC has already passed, and re-checks only the symbol token. The array is
    ''' sized for every row and filled through iCount, so skipped rows leave no gaps once it is
    ''' trimmed.
    ''' </summary>
    Private Function DT2OrdReq_OBC(ByVal dt As DataTable) As OrderRequest()
        Dim OrdReq(dt.Rows.Count - 1) As OrderRequest
        Try

            Dim iCount As Integer
            Dim RetMsg As New RetMsg
            RetMsg.Msg = String.Empty

            iCount = 0
            Dim xid As System.UInt32
            Dim sInstID, sProCli, sAtMarket, sProdType, sTemp As String
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(i)
                sInstID = Conv2Str(dr(cSYMBOL_OBC))
                xid = g_objScripMaster.GetToken("B", sInstID, "")

                If xid = 0 Then
                    ' This message uses the zero-based row index i, unlike the validator's i + 1.
                    RetMsg.Msg = RetMsg.Msg & "Incorrect Symbol " + sInstID + " on Line no " + i.ToString + vbCrLf
                    Continue For
                End If

                sTemp = Conv2Str(dr(cBS_OBC)).ToUpper

                OrdReq(iCount).Segment = ExchSegment.BSECash
                ' Only B or S set OrderType. Any other value leaves the element's default.
                If sTemp = "B" Then OrdReq(iCount).OrderType = eOrderType.Buy
                If sTemp = "S" Then OrdReq(iCount).OrderType = eOrderType.Sell
                OrdReq(iCount).Qty = Conv2Int(dr(cQTY_OBC))
                ' Pending quantity starts as the full quantity, since nothing has been filled yet.
                OrdReq(iCount).PendQty = OrdReq(iCount).Qty
                OrdReq(iCount).DiscQty = Conv2Int(dr(cDQTY_OBC))
                OrdReq(iCount).Token = xid
                OrdReq(iCount).Symbol = g_objScripMaster.GetName(xid)
                OrdReq(iCount).ScripName = sInstID
                OrdReq(iCount).Series = String.Empty
                OrdReq(iCount).LimitPrice = Conv2Sng(dr(cPRICE_OBC))
                OrdReq(iCount).ClientCode = Conv2Str(dr(cCLIENTID_OBC))
                ' Every order is stamped with the logged-in user as requester and with day
                ' validity, whatever the file says.
                OrdReq(iCount).OrderRequesterCode = gblVar.UserID
                OrdReq(iCount).TimeInForce = eTimeInForce.Day

                sProCli = Conv2Str(dr(7)).ToUpper
                If sProCli = "CLIENT" Then
                    OrdReq(iCount).ProCli = eProCli.Client
                ElseIf sProCli = "OWN" Then
                    OrdReq(iCount).ProCli = eProCli.Pro
                End If

                sAtMarket = Conv2Str(dr(cORDTYPE_OBC)).ToUpper
                ' Order type M marks the order as at-market and applies the user's
                ' market-protection preference. Order type S marks it as stop-loss, and L sets
                ' neither flag.
                OrdReq(iCount).AtMarket = sAtMarket = "M"
                If OrdReq(iCount).AtMarket Then OrdReq(iCount).MktProt = gblPref.MktProt
                OrdReq(iCount).StopLoss = sAtMarket = "S"

                sProdType = Conv2Str(dr(cPRODTYPE_OBC)).ToUpper
                ' Product type 1 maps to eProdType.Limit and 2 maps to eProdType.Oco. Any other
                ' value leaves the default.
                If sProdType = "1" Then
                    OrdReq(iCount).ProdType = eProdType.Limit  'productID
                End If
                If sProdType = "2" Then
                    OrdReq(iCount).ProdType = eProdType.Oco  'productID
                End If

                OrdReq(iCount).TriggerPrice = Conv2Sng(dr(cTRIGPR_OBC))
                OrdReq(iCount).NNFField = GetNNFField(ExchSegment.BSECash)
                OrdReq(iCount).MarketLot = g_objScripMaster.GetMarketLot(xid)

                iCount = iCount + 1

            Next
            ' Shrinks the array to the rows actually filled. If every row was skipped, iCount is 0
            ' and ReDim to -1 leaves an empty array.
            ReDim Preserve OrdReq(iCount - 1)

            If Not RetMsg.Msg = String.Empty Then
                ' Skipped rows are only reported in a message box. The orders that were built are
                ' still returned.
                MsgBox("Ignored following orders:" + vbCrLf + RetMsg.Msg)
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
        ' If an exception occurs, the array is returned at its original row-count size without
        ' trimming.
        Return OrdReq
    End Function

#End Region
   
End Class
