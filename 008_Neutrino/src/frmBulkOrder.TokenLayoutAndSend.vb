' Bulk order rows sit in a DataTable with fixed column positions: 0 segment, 1 token, 2 symbol, 3
' series, 4 expiry, 5 option type, 6 strike, 7 buy/sell, 8 quantity, 9 disclosed quantity, 10
' price, 11 trigger, 12 pro/client, 13 client code, 14 validity, 15 good-till date and 16 product
' type. Valid_N checks every row against these positions, and DT2OrdReq_N turns the same rows into
' an OrderRequest array. PopDB writes one request back into the grid's table. SendOrder2RC
' numbers, records and places a single request. DT2OrdReq_N does not repeat the checks, so its
' input is expected to have passed Valid_N first.
#Region " Imports "

Imports System.Xml.Serialization
Imports xClass.ClassReadTxt

Imports DevExpress.XtraGrid.Columns

Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports Neutrino.mdlCommon1
Imports Neutrino.mdlRequests
Imports Neutrino.mdlResponsesRC
Imports FormSettings.modFormSettings

#End Region

Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

#Region " Form_Level Variables "

#End Region

#Region " Valid_N "

    ''' <summary>
    ''' Valid is set true only when Msg is empty. Msg gathers one vbCrLf-terminated line per problem
    ''' found.
    ''' </summary>
    Private Structure RetMsg
        Dim Valid As Boolean
        Dim Msg As String
    End Structure

    ''' <summary>
    ''' Every row is checked in full and nothing stops at the first error, so one call reports all
    ''' problems. Reported line numbers are the row index plus one. "Alert" lines are added to Msg
    ''' too, so they also make Valid false. If an exception is caught, Valid keeps its default False
    ''' because the assignment after the loop is never reached.
    ''' </summary>
    Private Function Valid_N(ByVal dt As DataTable) As RetMsg

        Valid_N = New RetMsg

        Try
            Dim i As Integer

            For i = 0 To dt.Rows.Count - 1

                Dim dr As DataRow = dt.Rows(i)

                Dim Segment As GalneVex.Custom.ExchSegment = GalneVex.Custom.ExchSegment.None

                Dim e_Segment As String = Conv2Str(dr(0)).ToUpper
                ' Only the text codes 0, 1 and 2 are accepted, and CType converts that text to the
                ' enum. On rejection Segment stays None, so the NSECash and NSEFO checks below are
                ' skipped for that row.
                If e_Segment <> "0" AndAlso e_Segment <> "1" AndAlso e_Segment <> "2" Then
                    Valid_N.Msg &= "Error on line " & i + 1 & ". Segment contains invalid data of " & e_Segment & " which is not recognized" & vbCrLf
                Else : Segment = CType(e_Segment, GalneVex.Custom.ExchSegment)

                End If

                Dim Token As UInt32 = 0

                Dim e_Token As String = Conv2Str(dr(1))
                ' A blank token passes this check. A token of zero marks the row as one to be
                ' identified by symbol, expiry, option type and strike instead.
                If e_Token <> String.Empty AndAlso Not IsNumeric(e_Token) Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Token contains a non-numeric value" & vbCrLf
                Else : Token = Conv2UInt(dr(1))
                End If

                ' Set when a field needed for the scrip-master lookup is missing or unusable, and
                ' it is used to skip GetToken. The series and strike-value errors do not set it.
                Dim InvalOth As Boolean = False

                Dim Symbol As String = Conv2Str(dr(2))
                If Token = 0 AndAlso Symbol = String.Empty Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Symbol cannot be blank when Token is not provided" & vbCrLf
                    InvalOth = True
                End If

                Dim Series As String = Conv2Str(dr(3))
                ' Series is demanded only for NSECash rows that have no token.
                If Token = 0 AndAlso Segment = Custom.ExchSegment.NSECash AndAlso Series = String.Empty Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Series cannot be blank for NSECash, when Token is not provided" & vbCrLf
                End If

                Dim e_Expiry As String = Conv2Str(dr(4))
                If Token = 0 AndAlso Segment = Custom.ExchSegment.NSEFO Then
                    If e_Expiry = String.Empty Then
                        Valid_N.Msg &= "Error on Line " & i + 1 & ". Expiry Date cannot be blank for NSE FNO, when Token is not provided" & vbCrLf
                        InvalOth = True
                    Else
                        Try
                            Conv2Date(e_Expiry)
                        Catch exp As Exception
                            Valid_N.Msg &= "Error on Line " & i + 1 & ". Expiry Date contains invalid date" & vbCrLf
                            InvalOth = True
                        End Try
                    End If
                End If

                ' For a tokenless NSEFO row, a blank option type is treated as XX (futures) for
                ' the lookup. This still adds an Alert, so such a row fails validation.
                Dim e_OptType As String = Conv2Str(dr(5))
                If Token = 0 AndAlso Segment = Custom.ExchSegment.NSEFO Then
                    If e_OptType = String.Empty Then
                        Valid_N.Msg &= "Alert on Line " & i + 1 & ". OptionType defaulted to FUTURES" & vbCrLf
                        e_OptType = "XX"
                    Else
                        If e_OptType <> "XX" AndAlso e_OptType <> "CE" AndAlso e_OptType <> "PE" Then
                            Valid_N.Msg &= "Error on line " & i + 1 & ". Option Type contains invalid data of " & e_OptType & " which is not recognized" & vbCrLf
                            InvalOth = True
                        End If
                    End If
                End If

                Dim e_Strike As String = Conv2Str(dr(6))
                If Token = 0 AndAlso Segment = Custom.ExchSegment.NSEFO Then
                    If e_Strike = String.Empty Then
                        Valid_N.Msg &= "Alert on Line " & i + 1 & ". StrikePrice cannot be blank for NSE FNO, when Token is not provided" & vbCrLf
                        InvalOth = True
                    Else
                        ' For futures (XX) only a strike of "-1" is rejected, so "0" passes. For
                        ' CE or PE the strike must be above zero; for example, CE with "0" is an
                        ' error and CE with "18000" passes.
                        If (e_OptType = "XX" AndAlso e_Strike = "-1") OrElse (e_OptType <> "XX" AndAlso Conv2Sng(e_Strike) <= 0) Then
                            Valid_N.Msg &= "Error on line " & i + 1 & ". Strike Price contains invalid data of " & e_Strike & " which is not recognized" & vbCrLf
                        End If
                    End If
                End If

                If Token = 0 AndAlso Not InvalOth Then
                    Token = g_objScripMaster.GetToken(Symbol, e_OptType, e_Expiry, e_Strike)
                End If

                ' e_Segment is reused as a scratch string for each later column, so it no longer
                ' holds the segment from here on.
                e_Segment = Conv2Str(dr(7)).Trim.ToUpper
                ' Buy/sell accepts either the digit form (1, 2) or the letter form (B, S).
                If e_Segment <> "1" AndAlso e_Segment <> "2" AndAlso e_Segment <> "B" AndAlso e_Segment <> "S" Then
                    Valid_N.Msg &= "Error on line " & i + 1 & ". BuySell contains invalid data of " & e_Segment & " which is not recognized" & vbCrLf
                End If

                e_Segment = Conv2Str(dr(8))
                If e_Segment <> String.Empty AndAlso Not IsNumeric(e_Segment) Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Quantity contains a non-numeric value" & vbCrLf
                Else
                    ' A blank or zero quantity is rejected even though the numeric check above let
                    ' the blank through.
                    If e_Segment = String.Empty OrElse Conv2Int(e_Segment) = 0 Then
                        Valid_N.Msg &= "Error on Line " & i + 1 & ". Quantity should be greater than ZERO" & vbCrLf
                    End If
                End If
                Dim Qty As Integer = Conv2Int(e_Segment)

                e_Segment = Conv2Str(dr(9)).Trim
                If e_Segment <> String.Empty AndAlso Not IsNumeric(e_Segment) Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Disclosed Quantity contains a non-numeric value" & vbCrLf
                Else
                    ' Disclosed quantity is not checked for NSEFO. For other segments it must be
                    ' at least a tenth of Qty; for example, with Qty 250 the minimum is 25, so 20
                    ' fails.
                    If Segment <> Custom.ExchSegment.NSEFO Then
                        Dim DiscQty As Integer = Conv2Int(e_Segment)
                        If DiscQty < 0.1 * Qty Then
                            Valid_N.Msg &= "Error on Line " & i + 1 & ". Disclosed Quanity is less than 10% of Quantity" & vbCrLf
                        End If
                    End If
                End If

                e_Segment = Conv2Str(dr(10)).Trim
                If e_Segment <> String.Empty AndAlso Not IsNumeric(e_Segment) Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Price contains a non-numeric value" & vbCrLf
                End If
                Dim Price As Single = Conv2Sng(e_Segment)

                e_Segment = Conv2Str(dr(11)).Trim
                If e_Segment <> String.Empty AndAlso Not IsNumeric(e_Segment) Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Trigger Price contains a non-numeric value" & vbCrLf
                Else
                    Dim Trigger As Single = Conv2Sng(e_Segment)

                    Dim BuySell As String = Conv2Str(dr(7)).Trim.ToUpper
                    ' And binds tighter than OrElse, so this reads: trigger above zero, and either
                    ' a buy priced below the trigger or a sell priced above it. With trigger 100,
                    ' a buy at 99 or a sell at 101 is rejected. A buy at price 0 with trigger 100
                    ' is also rejected.
                    If Trigger > 0 AndAlso ((BuySell = "1" OrElse BuySell = "B") AndAlso Price < Trigger OrElse (BuySell = "2" OrElse BuySell = "S") AndAlso Price > Trigger) Then
                        Valid_N.Msg &= "Error on Line " & i + 1 & ". Invalid Trigger Price" & vbCrLf
                    End If
                End If

                Dim ProCli As eProCli
                e_Segment = Conv2Str(dr(12)).Trim
                ' If the code is rejected, ProCli keeps the enum's default value, and the
                ' client-code check below uses that default.
                If e_Segment <> "1" AndAlso e_Segment <> "2" Then
                    Valid_N.Msg &= "Error on line " & i + 1 & ". ProClient contains invalid data of " & e_Segment & " which is not recognized" & vbCrLf
                Else
                    ProCli = CType(CInt(e_Segment), eProCli)
                End If

                e_Segment = Conv2Str(dr(13)).Trim
                If ProCli = eProCli.Client AndAlso e_Segment = String.Empty Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Clientcode cannot be blank" & vbCrLf
                End If

                Dim Validity As eTimeInForce
                e_Segment = Conv2Str(dr(14)).ToUpper
                ' Only validity codes 0, 1, 3 and 6 are accepted. The good-till date in column 15
                ' is parsed only when the result is GTD.
                If e_Segment <> "0" AndAlso e_Segment <> "1" AndAlso e_Segment <> "3" AndAlso e_Segment <> "6" Then
                    Valid_N.Msg &= "Error on line " & i + 1 & ". Validity contains invalid data of " & e_Segment & " which is not recognized" & vbCrLf
                Else : Validity = CType(CInt(e_Segment), eTimeInForce)
                End If

                If Validity = eTimeInForce.GTD Then
                    e_Segment = Conv2Str(dr(15))
                    Try
                        Conv2Date(e_Segment)
                    Catch exp As Exception
                        Valid_N.Msg &= "Error on Line " & i + 1 & ". Good Till Date contains invalid date" & vbCrLf
                        InvalOth = True
                    End Try
                End If

                e_Segment = Conv2Str(dr(16))
                ' Unlike most columns above, the product type text is compared without trimming.
                If e_Segment <> "1" AndAlso e_Segment <> "2" Then
                    Valid_N.Msg &= "Error on Line " & i + 1 & ". Product Type contains invalid data of " & e_Segment & " which is not recognized" & vbCrLf
                End If

            Next
            ' This is the only place Valid is set.
            Valid_N.Valid = (Valid_N.Msg = String.Empty)

        Catch ex As Exception : ErrorLog(ex)
        End Try

    End Function

#End Region

#Region " DT2OrdReq_N "

    ''' <summary>
    ''' Builds one request per row, at the same index as the row; an empty table gives an empty
    ''' array. If a row throws, the error is logged and that row and every later one keep default
    ''' values in the returned array.
    ''' </summary>
    Private Function DT2OrdReq_N(ByVal dt As DataTable) As GalneVex.Custom.OrderRequest()
        Dim tOrdReq(dt.Rows.Count - 1) As GalneVex.Custom.OrderRequest

        Try
            Dim i As Integer
            For i = 0 To dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(i)
                Dim Token As UInt32 = Conv2UInt(dr(1))

                Dim Symbol As String = Conv2Str(dr(2))
                Dim Expiry As String = Conv2Str(dr(4))
                Dim Strike As String = Conv2Str(dr(6))
                Dim OptType As String = Conv2Str(dr(5))

                ' A zero token is resolved through the scrip master from the raw symbol fields,
                ' the same lookup Valid_N makes.
                If Token = 0 Then Token = g_objScripMaster.GetToken(Symbol, OptType, Expiry, Strike)

                Dim sBuySell As String = Conv2Str(dr(7)).Trim.ToUpper
                tOrdReq(i).Segment = Conv2Int(dr(0))

                If sBuySell = "1" OrElse sBuySell = "B" Then
                    tOrdReq(i).OrderType = GalneVex.Custom.eOrderType.Buy
                End If
                If sBuySell = "2" OrElse sBuySell = "S" Then
                    tOrdReq(i).OrderType = GalneVex.Custom.eOrderType.Sell
                End If
                ' Symbol takes the scrip master's name for the resolved token, and ScripName keeps
                ' the symbol as typed in the row.
                tOrdReq(i).Symbol = g_objScripMaster.GetName(Token)
                tOrdReq(i).ScripName = Symbol
                tOrdReq(i).Token = Token
                If tOrdReq(i).Segment = Custom.ExchSegment.NSEFO Then
                    tOrdReq(i).ExpiryDate = Expiry
                    tOrdReq(i).InstType = eInstType.Futures
                    If OptType = "CE" Then tOrdReq(i).InstType = eInstType.Calls
                    If OptType = "PE" Then tOrdReq(i).InstType = eInstType.Puts

                    Dim sType As String = Conv2Str(dr(6)).ToUpper
                    If sType.EndsWith("IDX") Then tOrdReq(i).UnderlyingType = Custom.eUnderlyingType.Index
                    If sType.EndsWith("STK") Then tOrdReq(i).UnderlyingType = Custom.eUnderlyingType.Stock
                ElseIf tOrdReq(i).Segment = Custom.ExchSegment.NSECash Then
                    tOrdReq(i).Series = Conv2Str(dr(3))
                End If

                tOrdReq(i).MarketLot = g_objScripMaster.GetMarketLot(Token)
                If tOrdReq(i).Segment = Custom.ExchSegment.NSEFO Then
                    ' For NSEFO the sheet quantity is in units and is stored as lots; for example,
                    ' 150 with a market lot of 50 gives 3. Other segments keep the quantity as
                    ' typed.
                    tOrdReq(i).Qty = Conv2Int(dr(8)) / tOrdReq(i).MarketLot
                    tOrdReq(i).QtyType = eQtyType.MktLot
                    If gblPref.QtyType(Custom.ExchSegment.NSEFO) Then tOrdReq(i).QtyType = eQtyType.MktLot
                Else : tOrdReq(i).Qty = Conv2Int(dr(8))
                End If

                ' Pending quantity starts equal to the full quantity.
                tOrdReq(i).PendQty = tOrdReq(i).Qty

                If tOrdReq(i).Segment <> Custom.ExchSegment.NSEFO Then tOrdReq(i).DiscQty = Conv2Int(dr(9))

                tOrdReq(i).LimitPrice = Conv2Sng(dr(10))
                tOrdReq(i).TriggerPrice = Conv2Sng(dr(11))
                ' A limit price of zero marks a market order, and any positive trigger marks a
                ' stop-loss order.
                tOrdReq(i).AtMarket = (tOrdReq(i).LimitPrice = 0)
                tOrdReq(i).StopLoss = (tOrdReq(i).TriggerPrice > 0)

                'Proclient
                tOrdReq(i).ProCli = CType(Conv2Int(dr(12)), eProCli)
                'ClientCode
                If tOrdReq(i).ProCli = eProCli.Client Then tOrdReq(i).ClientCode = Conv2Str(dr(13)) Else tOrdReq(i).ClientCode = String.Empty
                ' The requester code is always the logged-in user, not a column of the row.
                tOrdReq(i).OrderRequesterCode = gblVar.UserID
                'Validity
                tOrdReq(i).TimeInForce = CType(CInt(dr(14)), eTimeInForce)
                ' ValidityDate is filled only for GTD orders and is left at its default otherwise.
                If tOrdReq(i).TimeInForce = eTimeInForce.GTD Then tOrdReq(i).ValidityDate = dr(15)
                'Product Type
                tOrdReq(i).ProdType = CType(Conv2Int(dr(16)), eProdType)
                ' The NNF field is chosen per segment through GetNNFField.
                tOrdReq(i).NNFField = GetNNFField(tOrdReq(i).Segment)
            Next
        Catch ex As Exception : ErrorLog(ex)
        End Try
        ' The array is returned even after a caught exception, so callers receive every element
        ' including defaulted ones.
        Return tOrdReq
    End Function

#End Region

#Region " PopDB "

    ''' <summary>
    ''' When m_bEditing is set, the grid row at m_RowID is overwritten and the flag is cleared, so
    ''' the next call adds a new row. The whole request is kept in UserData alongside the display
    ''' columns.
    ''' </summary>
    Private Sub PopDB(ByVal stOrdReq As GalneVex.Custom.OrderRequest)
        Try
            Dim dr As DataRow
            If m_bEditing Then
                dr = gdvBulkOrd.GetDataRow(m_RowID)
                m_bEditing = False
            Else
                dr = m_dtOrders.Rows.Add
            End If
            ' Enum values are stored by name here, whereas Valid_N and DT2OrdReq_N read numeric
            ' codes from their table.
            dr("Segment") = stOrdReq.Segment.ToString
            dr("Token") = stOrdReq.Token
            dr("Symbol") = stOrdReq.Symbol
            dr("Series") = stOrdReq.Series
            ' Cash rows get an empty option type and leave Expiry and StrikePrice unset. All other
            ' segments fill all three.
            If stOrdReq.Segment = Custom.ExchSegment.NSECash OrElse stOrdReq.Segment = Custom.ExchSegment.BSECash Then
                dr("OptType") = String.Empty
            Else
                dr("Expiry") = stOrdReq.ExpiryDate
                dr("OptType") = stOrdReq.InstType
                dr("StrikePrice") = stOrdReq.StrikePrice
            End If
            dr("BuySell") = stOrdReq.OrderType.ToString
            dr("Quantity") = stOrdReq.Qty
            dr("DiscQty") = stOrdReq.DiscQty
            dr("Price") = stOrdReq.LimitPrice
            dr("TriggerPr") = stOrdReq.TriggerPrice
            dr("ProCli") = stOrdReq.ProCli.ToString
            dr("ClientCode") = stOrdReq.ClientCode
            dr("Validity") = stOrdReq.TimeInForce.ToString
            dr("GTDt") = stOrdReq.ValidityDate
            dr("ProdType") = stOrdReq.ProdType.ToString
            dr("UserData") = stOrdReq
        Catch ex As Exception : ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " SendOrder2RC "

    ''' <summary>
    ''' Steps run in a fixed order: a new local order ID is taken and stored globally, the request
    ''' is stamped and added to the order book, and only then is it sent. Because of that order, the
    ''' failure path can update an entry that already exists.
    ''' </summary>
    Private Sub SendOrder2RC(ByVal OrdReq As GalneVex.Custom.OrderRequest)
        Try

            gblVar.LocalOrderID = IncrLOI()
            OrdReq.LocalOrderID = gblVar.LocalOrderID
            OrdReq.LocalOrderTime = GetDate()
            OrdReq.ReqType = eRequestType.Place
            OrdReq.AppID = Custom.eAppID.Neutrino
            OrdReq.Status = "Sent to Broker"
            ' Concatenating with an empty string turns a Nothing terminal ID into an empty string.
            OrdReq.TerminalID = gblVar.UserInfo(OrdReq.Segment).TerminalID & ""

            Add2OrdBook(OrdReq)

            ' On a failed send, dr_OrderBook starts as Nothing and is passed to
            ' FailedToSendToBroker, whose result is shown as a pending confirmation. The same row
            ' variable is then handed to UpdConf.
            Dim bSent As Boolean = RequestPlaceOrder(OrdReq)
            If Not bSent Then
                OrdReq.Status = "Failed to Send to Broker"
                Dim dr_OrderBook As DataRow = Nothing
                g_objMDINeutrino.ShowConfMsg(g_objOrderBook.FailedToSendToBroker(OrdReq, dr_OrderBook), eConfMsgType.Pending, 0, True)
                UpdConf(dr_OrderBook)
            End If

            ' The order book window is refreshed only when it exists and has not been disposed,
            ' with its Token set to this order's token first.
            If g_objFrmOrdBook IsNot Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then
                g_objFrmOrdBook.Token = OrdReq.Token
                g_objFrmOrdBook.ShowOrders()
            End If
        Catch ex As Exception : ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
