' Checks rows of a DataTable for bulk F&O orders in the Delivery-Open / Cover-Uncover layout and
' turns them into exchange order requests. Valid_OND walks every row and appends one text line per
' problem to a RetMsg, so a file is reported in full rather than stopping at the first fault.
' DT2OrdReq_OND then builds one OrderRequest per row, in row order, and assumes the rows have
' already passed Valid_OND. Both methods read the same *_OND column constants. Both resolve the
' contract through g_objScripMaster with the same "XX" substitution for futures, so the two must
' be changed together.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports ClassLibrary.ScripMaster
Imports ClassLibrary
Imports C1.C1Excel
Imports CollectionMgmt
Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

    ' *** Orders Neat :: Delivery - Open and Delivery - Cover Uncover *** '

    Private Function Valid_OND(ByVal dt As DataTable) As RetMsg

        ' Collects every error for every row; Valid is derived from it only after the loop
        ' finishes.
        Dim Msg As New RetMsg

        Try
            Dim sOptType, sInstName, sSymbol, sExpiry, sMITType, sStrike, sBookType, sInstruction, sGTD As String
            Dim nRow As Integer
            Dim bErr As Boolean
            Dim Price As Single
            Dim lToken As UInt32
            Dim sOpenClose, sCovUncov, sBuySell, sQty, sDisclosedQty, sPrice1, sTriggerPrice As String, nExpiry As Date
            Dim sProCli As String

            For nRow = 0 To dt.Rows.Count - 1

                Dim dr As DataRow = dt.Rows(nRow)

                sOpenClose = Conv2Str(dr(cOPCL_OND))
                sCovUncov = Conv2Str(dr(cCOVUNCOV_OND))
                sBookType = Conv2Str(dr(cBKTYPE_OND))
                sMITType = Conv2Str(dr(cMITTYPE_OND))
                sBuySell = Conv2Str(dr(cBS_OND))

                ' Empty Then branches are used throughout: only the Else path matters. The value
                ' must match exactly, because it is compared case-sensitively and without
                ' trimming.
                If sOpenClose = "O" Then
                Else
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". OpenClose should always be 'O'" & vbCrLf
                End If

                If sCovUncov = "U" Then
                Else
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". CoverUncover should always be 'U'" & vbCrLf
                End If

                ' Book type 3 later becomes a stop-loss order in DT2OrdReq_OND, and 1 becomes a
                ' regular order.
                Select Case sBookType
                    Case "1", "3"
                    Case Else
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". BookType contains invalid data of " & sBookType & " which is not recognized" & vbCrLf
                End Select


                If sMITType = "0" Then
                Else
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". MIT Type should always be '0'" & vbCrLf
                End If


                Select Case sBuySell
                    Case "1", "2"
                    Case Else
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". BuySell contains invalid data of " & sBuySell & " which is not recognized" & vbCrLf
                End Select

                ' bErr tracks only the fields that identify the contract. Errors in other fields
                ' do not stop the token lookup below.
                bErr = False

                sInstName = Conv2Str(dr(cINSTNAME_OND)).ToUpper

                Select Case sInstName
                    Case "FUTSTK", "FUTIDX", "OPTSTK", "OPTIDX"
                    Case Else
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Instrument Name contains invalid data" & vbCrLf
                        bErr = True
                End Select

                sSymbol = Conv2Str(dr(cSYMBOL_OND))

                If sSymbol = String.Empty Then
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Symbol cannot be blank" & vbCrLf
                    bErr = True
                End If

                sExpiry = Conv2Str(dr(cEXPIRY_OND))

                ' A failure while converting the expiry text is reported as an invalid date
                ' instead of aborting the whole validation.
                Try
                    nExpiry = Conv2Date(sExpiry)
                Catch ex As Exception
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Expiry Date contains invalid date" & vbCrLf
                    bErr = True
                End Try

                sStrike = Conv2Str(dr(cSTRPR_OND))

                ' Applies only to options. For example, an OPTIDX row with strike "0" is rejected,
                ' while a FUTIDX row with strike "0" passes.
                If (sInstName = "OPTSTK" OrElse sInstName = "OPTIDX") AndAlso Conv2Sng(sStrike) <= 0 Then
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Strike Price should be greater than 0 in case of Options" & vbCrLf
                    bErr = True
                End If

                sOptType = Conv2Str(dr(cOPTTYPE_OND))

                ' Futures pass whatever the option type holds. Options need exactly "CE" or "PE"
                ' in upper case.
                If (sInstName <> "OPTSTK" AndAlso sInstName <> "OPTIDX") OrElse (sOptType = "CE" Or sOptType = "PE") Then
                Else
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Option Type should be 'CE' or 'PE' in case of Options" & vbCrLf
                    bErr = True
                End If

                ' The scrip-master lookup runs only when the identity fields are sound, so a bad
                ' instrument does not also raise a combination error.
                If bErr = False Then

                    ' A future with a blank option type is looked up as "XX". DT2OrdReq_OND makes
                    ' the same substitution, so both lookups find the same token.
                    If sInstName.StartsWith("FUT") AndAlso sOptType = String.Empty Then
                        sOptType = "XX"
                    End If

                    lToken = g_objScripMaster.GetToken(sSymbol, sOptType, sExpiry, sStrike)

                    ' A token of 0 means the scrip master found no contract for this combination.
                    If lToken = 0 Then
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Incorrect Symbol, Instrument, Expiry, StrikePrice and OptionType combination" & vbCrLf
                    End If

                End If

                sInstruction = Conv2Str(dr(cINSTRUCTION_OND))

                Select Case sInstruction
                    Case "1", "3", "4", "5"
                    Case Else
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Instruction Code contains invalid data of " & sInstruction & " which is not recognized" & vbCrLf
                End Select

                sGTD = Conv2Str(dr(cGT_DT_DAYS_OND))

                ' One column serves two meanings: a non-zero day count for instruction 3, and a
                ' date for instruction 4. Instructions 1 and 5 do not check it.
                If sInstruction = "3" AndAlso Conv2Int(sGTD) = 0 Then
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". GTD should be numeric if Instruction Code is 3-GoodTillDays" & vbCrLf
                ElseIf sInstruction = "4" Then
                    Try
                        Dim dGT As Date = Conv2Date(sGTD)
                    Catch ex As Exception
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". GT Date contains invalid date" & vbCrLf
                    End Try
                End If

                '$$$$$$$$$$$$ Start: Price $$$$$$$$$$$$$$$$$$$$$
                sPrice1 = Conv2Str(dr(cPRICE_OND)).Trim

                ' A blank price is accepted here and reaches the request as whatever Conv2Sng
                ' returns for blank text.
                If sPrice1 = String.Empty OrElse IsNumeric(sPrice1) Then
                Else
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Price contains a non-numeric value" & vbCrLf
                End If

                Price = Conv2Sng(sPrice1)

                sTriggerPrice = Conv2Str(dr(cTRIGPR_OND)).Trim

                If sTriggerPrice = String.Empty OrElse IsNumeric(sTriggerPrice) Then
                    Dim sngTrigger As Single = Conv2Sng(sTriggerPrice)
                    Dim sAction As String

                    sAction = Conv2Str(dr(cBS_OND))

                    ' A non-blank trigger must not lie beyond the limit price. A buy (1) with
                    ' price 100 and trigger 105 is rejected, and so is a sell (2) with price 100
                    ' and trigger 95.
                    If sTriggerPrice <> String.Empty AndAlso ((sAction = "1" AndAlso Price < sngTrigger) OrElse (sAction = "2" AndAlso Price > sngTrigger)) Then
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Invalid Trigger Price" & vbCrLf
                    End If
                Else
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Trigger Price contains a non-numeric value" & vbCrLf
                End If

                '$$$$$$$$$$$$ Start :End $$$$$$$$$$$$$$$$$$$$$

                '$$$$$$$$$$$$ Start :Qty $$$$$$$$$$$$$$$$$$$$$
                sQty = Conv2Str(dr(cQTY_OND)).Trim

                If sQty = String.Empty OrElse IsNumeric(sQty) Then
                    ' Both a blank quantity and one that Conv2Int turns into 0 are rejected.
                    If sQty = String.Empty OrElse Conv2Int(sQty) = 0 Then
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Quantity should be greater than ZERO" & vbCrLf
                    End If
                Else
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Quantity contains a non-numeric value" & vbCrLf
                End If

                '$$$$$$$$$$$$ Start :End $$$$$$$$$$$$$$$$$$$$$

                '$$$$$$$$$$$$ Start : DisclosedQty $$$$$$$$$$$$$$$$$$$$$
                sDisclosedQty = Conv2Str(dr(cDQTY_OND)).Trim

                ' A disclosed quantity is allowed only when it is blank or converts to 0.
                If sDisclosedQty <> String.Empty AndAlso Conv2Sng(sDisclosedQty) <> 0 Then
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Disclosed Quantity should be blank" & vbCrLf
                End If
                '$$$$$$$$$$$$ Start : End $$$$$$$$$$$

                sProCli = Conv2Str(dr(cPRO_CLI_OND))

                ' A blank Pro/Client value is accepted. DT2OrdReq_OND then sets neither Pro nor
                ' Client, so ProCli keeps whatever value the request starts with.
                Select Case sProCli
                    Case "", "1", "2"
                    Case Else
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Pro/Client contains invalid data of " & sProCli & " which is not recognized" & vbCrLf
                End Select

                ' An account code is required only for client orders (2).
                If sProCli = "2" AndAlso Conv2Str(dr(cCLIENTCODE_OND)) = String.Empty Then
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". Account No (ClientCode) cannot be blank" & vbCrLf
                End If

                Dim sTemp As String = Conv2Str(dr(cCOL_OND))

                If sTemp = String.Empty OrElse sTemp = "0" Then
                Else
                    Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". COL contains invalid data of " & sTemp & " which is not recognized" & vbCrLf
                End If

                sTemp = Conv2Str(dr(cPRODTYPE_OND))
                Select Case sTemp
                    Case "1", "2"
                    Case Else
                        Msg.Msg = Msg.Msg & "Error on Line " & (nRow + 1) & ". ProductType contains invalid data of " & sTemp & " which is not recognized" & vbCrLf
                End Select

            Next

            ' Valid is true only when no row added any message.
            Msg.Valid = (Msg.Msg = String.Empty)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return Msg

    End Function

    ''' <summary>
    ''' Builds one request per row, in the same order as the table, with fields mapped from the
    ''' codes that Valid_OND accepts. If a row throws (for example CDate on a bad expiry), the
    ''' exception is logged and the array is still returned with that row and later rows left
    ''' unfilled.
    ''' </summary>
    Private Function DT2OrdReq_OND(ByVal dt As DataTable) As GalneVex.Custom.OrderRequest()


        ' The upper bound is Count - 1, so an empty table yields an empty array.
        Dim objOrdReq(dt.Rows.Count - 1) As GalneVex.Custom.OrderRequest

        Try

            For nRow As Integer = 0 To dt.Rows.Count - 1

                Dim dr As DataRow = dt.Rows(nRow)

                Dim sSymbol As String = Conv2Str(dr(cSYMBOL_OND))

                Dim sExpiry As String = Conv2Str(dr(cEXPIRY_OND))
                Dim sStrike As String = Conv2Str(dr(cSTRPR_OND))
                Dim sOptType As String = Conv2Str(dr(cOPTTYPE_OND))
                Dim sInstName As String = Conv2Str(dr(cINSTNAME_OND)).ToUpper

                If sInstName.StartsWith("FUT") AndAlso sOptType = String.Empty Then sOptType = "XX"

                Dim lToken As UInt32 = g_objScripMaster.GetToken(sSymbol, sOptType, sExpiry, sStrike)
                Dim sBuySell As String = Conv2Str(dr(cBS_OND))
                Dim nBookType As Integer

                ' FO
                objOrdReq(nRow).Segment = GalneVex.Custom.ExchSegment.NSEFO

                nBookType = Conv2Int(dr(cBKTYPE_OND))

                ' Book type 3 gives a stop-loss order; any other value gives a regular order.
                objOrdReq(nRow).StopLoss = (nBookType = 3)


                If sBuySell = "1" Then objOrdReq(nRow).OrderType = GalneVex.Custom.eOrderType.Buy
                If sBuySell = "2" Then objOrdReq(nRow).OrderType = GalneVex.Custom.eOrderType.Sell

                objOrdReq(nRow).Symbol = g_objScripMaster.GetName(lToken)
                objOrdReq(nRow).ScripName = sSymbol
                objOrdReq(nRow).Token = lToken
                objOrdReq(nRow).ExpiryDate = CDate(sExpiry)

                ' Futures is the default and is replaced only when the option type is CE or PE.
                objOrdReq(nRow).InstType = GalneVex.Custom.eInstType.Futures

                If sOptType = "CE" Then objOrdReq(nRow).InstType = GalneVex.Custom.eInstType.Calls
                If sOptType = "PE" Then objOrdReq(nRow).InstType = GalneVex.Custom.eInstType.Puts

                Dim sInstType As String = Conv2Str(dr(cINSTNAME_OND)).ToUpper

                If sInstType.EndsWith("IDX") Then objOrdReq(nRow).UnderlyingType = GalneVex.Custom.eUnderlyingType.Index
                If sInstType.EndsWith("STK") Then objOrdReq(nRow).UnderlyingType = GalneVex.Custom.eUnderlyingType.Stock

                ' The instruction passes through Conv2Int and is then stored as text, so the
                ' comparisons below test the integer's string form.
                Dim sInstruction As String = Conv2Int(dr(cINSTRUCTION_OND))

                ' Codes map 1 to IOC, 3 and 4 to GTD, and 5 to GTC. Any other code leaves
                ' TimeInForce untouched.
                If sInstruction = "1" Then objOrdReq(nRow).TimeInForce = GalneVex.Custom.eTimeInForce.IOC
                Select Case sInstruction
                    Case "3", "4" : objOrdReq(nRow).TimeInForce = GalneVex.Custom.eTimeInForce.GTD
                End Select

                If sInstruction = "5" Then objOrdReq(nRow).TimeInForce = GalneVex.Custom.eTimeInForce.GTC


                ' Only the date form of GTD (4) sets ValidityDate. The day count used with
                ' instruction 3 is not copied into the request.
                If sInstruction = "4" Then objOrdReq(nRow).ValidityDate = CDate(dr.Item(cGT_DT_DAYS_OND))

                objOrdReq(nRow).LimitPrice = Conv2Sng(dr(cPRICE_OND))
                objOrdReq(nRow).TriggerPrice = Conv2Sng(dr(cTRIGPR_OND))
                objOrdReq(nRow).MarketLot = g_objScripMaster.GetMarketLot(lToken)

                ' The file quantity is in shares and is converted to lots; CInt rounds halves to
                ' the even number. With lot 50: 150 gives 3, 75 gives 2, and 25 gives 0. A market
                ' lot of 0 makes CInt overflow, and the exception lands in the Catch.
                objOrdReq(nRow).Qty = CInt(Conv2Int(dr(cQTY_OND)) / objOrdReq(nRow).MarketLot)
                objOrdReq(nRow).QtyType = GalneVex.Custom.eQtyType.Qty

                ' This preference changes only how Qty is labelled. The value stored above is
                ' already in lots either way.
                If gblPref.QtyType(GalneVex.Custom.ExchSegment.NSEFO) Then objOrdReq(nRow).QtyType = GalneVex.Custom.eQtyType.MktLot

                ' Nothing has been filled yet, so the pending quantity starts as the full
                ' quantity.
                objOrdReq(nRow).PendQty = objOrdReq(nRow).Qty

                Dim nProCli As Integer = Conv2Int(dr(cPRO_CLI_OND))

                If nProCli = 1 Then objOrdReq(nRow).ProCli = GalneVex.Custom.eProCli.Pro
                If nProCli = 2 Then objOrdReq(nRow).ProCli = GalneVex.Custom.eProCli.Client

                ' The client code is copied only for client orders; pro and blank rows are sent
                ' with an empty code.
                If nProCli = 2 Then
                    objOrdReq(nRow).ClientCode = Conv2Str(dr(cCLIENTCODE_OND))
                Else
                    objOrdReq(nRow).ClientCode = String.Empty
                End If

                objOrdReq(nRow).OrderRequesterCode = gblVar.UserID

                Dim sProdType As String = Conv2Str(dr(cPRODTYPE_OND)).ToUpper

                ' Product type 1 maps to Delivery and 2 to Cover. Any other value leaves ProdType
                ' untouched.
                If sProdType = "1" Then objOrdReq(nRow).ProdType = GalneVex.Custom.eProdType.Delivery
                If sProdType = "2" Then objOrdReq(nRow).ProdType = GalneVex.Custom.eProdType.Cover

                objOrdReq(nRow).NNFField = GetNNFField(GalneVex.Custom.ExchSegment.NSEFO)

            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return objOrdReq

    End Function

End Class
