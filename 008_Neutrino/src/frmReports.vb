' Applies incoming spread-order requests and order confirmations to the report form's grids,
' choosing the grid from the current report type held in m_RepType. AddSpdOrder adds a row for a
' placement, or finds the existing row by the old broker order ID for any other request type, and
' fills it from the packet. UpdConf finds the row that a confirmation DataRow belongs to and
' refreshes its quantities, rates, status and times, then recounts the visible orders; for spread
' reports it passes the DataRow to UpdConfSpd. Both methods re-post themselves to the UI thread
' when called from another thread. Every quantity shown goes through GetQty with the segment's
' quantity-type preference and the instrument's market lot.
Imports Microsoft.Office.Interop.Excel
Imports Neutrino.Custom
Imports System.Net.Mail
Imports C1.Win.C1FlexGrid
Imports ClassLibrary
Imports GalneVex.Custom
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Add Spread Order "
    ''' <summary>
    ''' Adds a row to the spread-order grid, or the exercise book, or updates an existing one,
    ''' depending on which report the form is showing.
    ''' </summary>
    Sub AddSpdOrder(ByVal OrdPkt As GalneVex.Custom.SPDOrderRequest)
        Try
            ' When called off the UI thread, the same packet is passed back through Invoke, so all
            ' grid work runs on the form's thread and the caller waits for it to finish.
            If Me.InvokeRequired = True Then
                Dim d As New dgAddSpdOrder(AddressOf AddSpdOrder)
                Me.Invoke(d, New Object() {OrdPkt})
            Else
                ' Only the spread-order and exercise-book reports use the packet; for any other
                ' report type it is ignored.
                If m_RepType = eRepType.SpdOrder Then
                    ' Keeps the previously selected row so it can be reselected when the new
                    ' row is filtered out.
                    Dim i As Integer = cfgSpdOrders.Row
                    ' The cursor row can be -1 or out of range, so the saved selection is Nothing
                    ' in that case instead of throwing.
                    Dim selRow As Row = If(i >= 0 AndAlso i < cfgSpdOrders.Rows.Count, cfgSpdOrders.Rows(i), Nothing)
                    Dim RowNo As Integer = 0 'Use to store the row location of the found row.
                    Dim r As Row

                    With cfgSpdOrders
                        If OrdPkt.ReqType = GalneVex.Custom.eRequestType.Place Then
                            r = .Rows.Add()
                        Else
                            ' For a request that is not a placement, the row is looked up by the
                            ' old broker order ID in the broker order ID column, starting at the
                            ' first non-fixed row; if no row matches, the packet is dropped
                            ' without an error.
                            Dim Index As Integer = .FindRow(OrdPkt.OldBrokerOrderID.ToString, .Rows.Fixed, .Cols.Item(cBrokerOrderID).Index, False, True, True)
                            If Index <> -1 Then
                                r = .Rows.Item(Index)
                            Else
                                'Order Not found then exit sub  
                                Exit Sub
                            End If
                        End If
                        ' The grid cursor is moved to the target row before its cells are filled.
                        .Row = r.Index
                        RowNo = r.Index
                    End With

                    ' The market lot comes from leg 1's token and is used to convert every
                    ' quantity in the row.
                    Dim lMktLot As Integer = g_objScripMaster.GetMarketLot(OrdPkt.Leg1Inst.Token)
                    Dim seg As GalneVex.Custom.ExchSegment = OrdPkt.Segment
                    ' Identity columns (client, segment, legs, sides, IDs) are written only on
                    ' placement, so a later modification keeps them and refreshes only the
                    ' quantities and order attributes below.
                    If OrdPkt.ReqType = GalneVex.Custom.eRequestType.Place Then
                        r(cClientCode) = OrdPkt.ClientCode
                        If g_htClients.ContainsKey(OrdPkt.ClientCode) AndAlso cfgSpdOrders.Cols.Contains("ClientName") Then r("ClientName") = g_htClients.Item(OrdPkt.ClientCode)
                        r(cSegment) = GalneVex.Custom.GetSegmentName(GalneVex.Custom.GetExch(OrdPkt.Segment), GalneVex.Custom.GetExchType(OrdPkt.Segment), g_sSegmentFormat)
                        r(cLeg1Token) = CInt(OrdPkt.Leg1Inst.Token)
                        r(cLeg2Token) = CInt(OrdPkt.Leg2Inst.Token)
                        r(cLeg1Name) = g_objScripMaster.GetSymbol(OrdPkt.Leg1Inst.Token, "L")
                        r(cLeg2Name) = g_objScripMaster.GetSymbol(OrdPkt.Leg2Inst.Token, "L")
                        If OrdPkt.Leg1Inst.OrderType = GalneVex.Custom.eOrderType.Buy Then
                            r(cLeg1BuySell) = "B"
                        Else
                            r(cLeg1BuySell) = "S"
                        End If
                        If OrdPkt.Leg2Inst.OrderType = GalneVex.Custom.eOrderType.Buy Then
                            r(cLeg2BuySell) = "B"
                        Else
                            r(cLeg2BuySell) = "S"
                        End If
                        ' A new order starts with nothing traded and no exchange order ID; these
                        ' are filled in when the order is confirmed.
                        r(cTradedQty) = 0
                        r(cAvgTradedRate) = 0
                        r(cPendingQty) = GetQty(OrdPkt.Qty, gblPref.QtyType(seg), lMktLot)
                        r(cDisclosedQty) = GetQty(OrdPkt.DiscQty, gblPref.QtyType(seg), lMktLot)
                        r(cBrokerOrderID) = OrdPkt.BrokerOrderID
                        r(cExchangeOrderID) = 0
                        ' GetDate.Date keeps only the day, so a new row sorts by that date in the
                        ' descending exchange-time sort below.
                        r(cExchTime) = GetDate.Date
                    Else
                        r(cPendingQty) = GetQty(OrdPkt.Qty, gblPref.QtyType(seg), lMktLot)
                        r(cDisclosedQty) = GetQty(OrdPkt.DiscQty, gblPref.QtyType(seg), lMktLot)
                    End If

                    r(cQty) = GetQty(OrdPkt.Qty, gblPref.QtyType(seg), lMktLot)
                    r(cRate) = OrdPkt.LimitPrice
                    If OrdPkt.AtMarket = True Then
                        r(cAtMarket) = "Y"
                    Else
                        r(cAtMarket) = "N"
                    End If
                    If OrdPkt.StopLoss = True Then
                        r(cWithSL) = "Y"
                    Else
                        r(cWithSL) = "N"
                    End If
                    ' The stop-loss triggered flag is reset to "N" on every send, including
                    ' modifications.
                    r(cSLTriggered) = "N"
                    r(cOrdReqCode) = OrdPkt.OrderRequesterCode
                    r(cLocalOrderID) = OrdPkt.LocalOrderID
                    r(cStatus) = "Sent to Broker"
                    r(cLocalOrderID) = OrdPkt.LocalOrderID
                    If OrdPkt.Segment = ExchSegment.NSECash OrElse OrdPkt.Segment = ExchSegment.BSECash Then
                        r(cProdType) = OrdPkt.ProdType
                    End If
                    r(cPreOpen) = GalneVex.mdlCommon.Conv2YN(OrdPkt.PreOpen)
                    r(cTimeinForce) = OrdPkt.TimeInForce.ToString
                    r(cProdType) = OrdPkt.ProdType.ToString
                    ' A validity date only applies to Day orders; any other time-in-force clears
                    ' the cell.
                    If OrdPkt.TimeInForce = eTimeInForce.Day Then
                        r(cVALIDITY) = OrdPkt.ValidityDate
                    Else
                        r(cVALIDITY) = Nothing
                    End If
                    ' The packet is kept on the row so other code can read the full request from
                    ' the grid later.
                    r.UserData = OrdPkt
                    ' ShowRow applies the "SPDORDER" view rules to decide whether the row appears.
                    r.Visible = ShowRow(r, "SPDORDER")
                    popSegment(r(cSegment))
                    ' Sorting after the row is filled moves it into place by exchange time, which
                    ' can change row indexes.
                    cfgSpdOrders.Sort(SortFlags.Descending, cfgSpdOrders.Cols.Item(cExchTime).Index)
                    UpdateFilter(r, cfgSpdOrders)
                    ' Indexes are read again after the sort, so the selection follows the new row
                    ' when it is visible; otherwise it goes back to the row selected before, or to
                    ' the old index number if no valid row was selected.
                    If r.Visible = True Then
                        cfgSpdOrders.Row = r.Index
                    Else
                        cfgSpdOrders.Row = If(selRow IsNot Nothing, selRow.Index, i)
                    End If
                ElseIf m_RepType = eRepType.ExerciseBook Then
                    ' The exercise book uses the same rule: add a row on placement, otherwise find
                    ' it by the old broker order ID or stop.
                    With cfgExerBook
                        Dim r As Row
                        If OrdPkt.ReqType = GalneVex.Custom.eRequestType.Place Then
                            r = .Rows.Add
                        Else
                            Dim RowIndex As Integer = .FindRow(OrdPkt.OldBrokerOrderID.ToString, .Rows.Fixed, .Cols.Item(cBrokerOrderID).Index, False, True, True)
                            If RowIndex <> -1 Then
                                r = .Rows.Item(RowIndex)
                            Else
                                'Order Not found then exit sub
                                Exit Sub
                            End If
                        End If

                        ' On placement, the broker and exchange order IDs start at 0 until a
                        ' confirmation fills them.
                        If OrdPkt.ReqType = GalneVex.Custom.eRequestType.Place Then
                            r(cSegment) = GalneVex.Custom.GetSegmentName(GalneVex.Custom.GetExch(OrdPkt.Segment), GalneVex.Custom.GetExchType(OrdPkt.Segment), g_sSegmentFormat)
                            r(cToken) = CInt(OrdPkt.Leg1Inst.Token)
                            r(cName) = g_objScripMaster.GetSymbol(OrdPkt.Leg1Inst.Token, "L")
                            r(cBrokerOrderID) = 0
                            r(cExchangeOrderID) = 0
                        End If
                        ' Quantity, requester, local ID and status are refreshed for both
                        ' placements and other requests.
                        Dim MktLot As Integer = g_objScripMaster.GetMarketLot(OrdPkt.Leg1Inst.Token)
                        r(cQty) = GetQty(OrdPkt.Qty, gblPref.QtyType(OrdPkt.Segment), MktLot)
                        r(cOrdReqCode) = OrdPkt.OrderRequesterCode
                        r(cLocalOrderID) = OrdPkt.LocalOrderID
                        r(cStatus) = "Sent to Broker"
                        r.UserData = OrdPkt
                    End With
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, so a bad packet cannot end the caller's
            ' processing loop.
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns False after a normal update, and True only when the error shows the form has already
    ''' been disposed, so the caller can tell that the form is gone.
    ''' </summary>
    Function UpdConf(ByVal dr As DataRow) As Boolean
        Try
            ' Invoke returns the result of the UI-thread call, which is passed back to the caller.
            If Me.InvokeRequired Then
                Dim d As New dgUpdConf(AddressOf UpdConf)
                Return Me.Invoke(d, New Object() {dr})
            Else
                If m_RepType <> eRepType.ExerciseBook Then
                    If m_RepType = eRepType.PreOpen OrElse m_RepType = eRepType.Order Then
                        With cfgOrders
                            Dim RowIndex As Integer = -1, ExchOrdID As String = Conv2Str(dr("ExchOrderID")), ExchOrderID As Int64 = Conv2Lng(Conv2Str(dr("ExchOrderID")))
                            ' An exchange order ID of 0 means the order has not reached the
                            ' exchange yet, so that search is skipped. The lookup then falls back
                            ' to the broker order ID, and to the local order ID only if that ID is
                            ' non-zero. For example, a confirmation with ExchOrderID 0 and broker
                            ' order ID 5 is matched by the broker order ID search.
                            If Conv2Lng(dr("ExchOrderID")) <> 0 Then RowIndex = .FindRow(dr("ExchOrderID").ToString, .Rows.Fixed, .Cols.Item(cExchangeOrderID).Index, True)
                            If RowIndex = -1 Then
                                RowIndex = .FindRow(Conv2Lng(dr(cBrokerOrderID)), .Rows.Fixed, .Cols.Item(cBrokerOrderID).Index, True)
                            End If
                            If RowIndex = -1 AndAlso Conv2Int(dr(cLocalOrderID)) <> 0 Then
                                RowIndex = .FindRow(Conv2Int(dr(cLocalOrderID)), .Rows.Fixed, .Cols.Item(cLocalOrderID).Index, True)
                            End If
                            ' A confirmation that matches no row is ignored.
                            If RowIndex <> -1 Then
                                Dim rw As Row = .Rows.Item(RowIndex)
                                Dim Seg As GalneVex.Custom.ExchSegment = GalneVex.Custom.GetSegment(dr("Exch").ToString, dr("ExchType").ToString)
                                Dim MktLot As Integer = g_objScripMaster.GetMarketLot(Conv2UInt(dr("ScripCode")))
                                rw(cQty) = GetQty(Conv2Int(dr("OrderQty")), gblPref.QtyType(Seg), MktLot)
                                rw(cPendingQty) = GetQty(Conv2Int(dr("PendQty")), gblPref.QtyType(Seg), MktLot)
                                rw(cDisclosedQty) = GetQty(Conv2Int(dr(cDisclosedQty)), gblPref.QtyType(Seg), MktLot)
                                ' Display writes the rate formatted for the segment instead of
                                ' assigning the raw number.
                                Display(cfgOrders, RowIndex, .Cols.IndexOf(cRate), Conv2Dbl(dr(cRate)), Seg, False)

                                ' Once the stop-loss has triggered, the trigger rate is shown as
                                ' 0.
                                If dr(cSLTriggered).ToString = "Y" Then
                                    Display(cfgOrders, RowIndex, .Cols.IndexOf(cTriggerRate), 0.0, Seg, False)
                                Else
                                    Display(cfgOrders, RowIndex, .Cols.IndexOf(cTriggerRate), Conv2Sng(dr("TriggerRate")), Seg, False)
                                End If

                                ' The displayed status comes from GetOrdStatus using the raw
                                ' status together with the order, pending and traded quantities.
                                rw(cStatus) = GetOrdStatus(Conv2Str(dr(cStatus)), Conv2Int(dr("OrderQty")), Conv2Int(dr("PendQty")), Conv2Int(dr(cTradedQty)))
                                rw(cREASON) = dr("Reason").ToString
                                rw(cBrokerOrderID) = Conv2ULng(dr(cBrokerOrderID))
                                rw(cExchangeOrderID) = dr("ExchOrderID").ToString
                                ' A null LastExchTime leaves the existing time in place.
                                If Not IsDBNull(dr("LastExchTime")) Then rw(cExchTime) = Conv2Date(dr("LastExchTime"))
                                rw(cTerminalid) = dr("TerminalID")
                                rw(cWithSL) = dr(cWithSL)
                                rw(cOrdReqCode) = dr("OrderReqCode")
                                rw(cSLTriggered) = dr(cSLTriggered)
                                rw(cAtMarket) = dr("ATMkt").ToString
                                ' The stored time-in-force number is converted to the enum, so its
                                ' name is what appears in the grid.
                                Dim lgTimeInForce As GalneVex.Custom.eTimeInForce = Conv2Int16(dr("TimeInForce"))
                                rw(cTimeinForce) = lgTimeInForce.ToString
                                If lgTimeInForce = eTimeInForce.Day Then
                                    rw(cVALIDITY) = dr("ValidityDate")
                                Else
                                    rw(cVALIDITY) = Nothing
                                End If
                                rw.UserData = dr("UserData")
                                ' The grid is sorted again because the new exchange time can
                                ' change where the row belongs.
                                cfgOrders.Sort(SortFlags.Descending, cfgOrders.Cols.Item(cExchTime).Index)
                                rw.Visible = ShowRow(rw, "ORDER")
                                ' The cursor row is scrolled to column 0 so the first column stays
                                ' in view when columns are frozen.
                                cfgOrders.ShowCell(cfgOrders.RowSel, 0)   ''To show first column in case frozen column set
                                UpdateFilter(rw, cfgOrders)
                                ' Only visible non-fixed rows are counted, so the label reflects
                                ' the current filter.
                                Dim TotalCount As Integer = 0
                                Dim i As Integer
                                For i = cfgOrders.Rows.Fixed To cfgOrders.Rows.Count - 1
                                    If cfgOrders.Rows(i).Visible Then TotalCount += 1
                                Next
                                ShowOrdSumm()
                                lblCount.Text = TotalCount & " Orders"
                            End If
                        End With
                    End If
                ElseIf m_RepType = eRepType.ExerciseBook Then
                    With cfgExerBook
                        Dim Row As Row
                        ' Exercise-book rows are matched only by local order ID.
                        Dim rwIndex As Integer = .FindRow(Conv2Int(dr(cLocalOrderID)), .Rows.Fixed, .Cols.Item(cLocalOrderID).Index, True)
                        If rwIndex <> -1 Then
                            Row = .Rows.Item(rwIndex)
                            Dim lMktLot As Integer = g_objScripMaster.GetMarketLot(Conv2UInt(dr("ScripCode")))
                            Dim Seg As GalneVex.Custom.ExchSegment = GalneVex.Custom.GetSegment(dr("Exch").ToString, dr("ExchType").ToString)
                            Row(cQty) = GetQty(CInt(dr("OrderQty")), gblPref.QtyType(Seg), lMktLot)
                            Dim Stat As String = Conv2Str(dr(cStatus))
                            ' With the StatusAsPend preference on, live statuses are shown as
                            ' "Pending". For example, "Partly Executed" becomes "Pending", while
                            ' any status not in the list, such as "Executed", is shown as
                            ' received.
                            If gblPref.StatusAsPend = True Then
                                If Stat = "Placed" OrElse Stat = "Modified" OrElse Stat = "Partly Executed" OrElse _
                                    Stat = "Placed" OrElse Stat = "StopLoss Triggered" Then
                                    Row(cStatus) = "Pending"
                                Else
                                    Row(cStatus) = Stat
                                End If
                            Else
                                Row(cStatus) = Stat
                            End If
                            Row(cBrokerOrderID) = Conv2ULng(dr(cBrokerOrderID))
                            Row(cExchangeOrderID) = dr("ExchOrderID").ToString
                            If Not IsDBNull(dr("LastExchTime")) Then Row(cExchTime) = Conv2Date(dr("LastExchTime"))
                            Row(cTerminalid) = dr("TerminalID")
                            Row.UserData = dr("userdata")
                        End If
                    End With
                End If
                ' A spread-order report skips both branches above and is updated here by
                ' UpdConfSpd.
                If m_RepType = eRepType.SpdOrder Then
                    UpdConfSpd(dr)
                End If
            End If
            ' vbFalse converts to the Boolean False, meaning the form handled the update normally.
            Return vbFalse
        Catch ex As Exception
            ErrorLog(ex)
            ' Other errors fall through and return the function's default, False.
            If ex.Message.Contains("Cannot access a disposed object") Then Return vbTrue
        End Try
    End Function
End Class
