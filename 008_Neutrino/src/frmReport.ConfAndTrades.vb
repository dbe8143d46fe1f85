' Applies live order and trade events to the report form's grids. Public entry points check
' InvokeRequired and re-invoke themselves on the form's thread, then run the grid work there. The
' report type in m_RepType decides which grids are touched: GrossExp and NETExp use cfgOrders,
' MDSWise uses cfgSpdOrders, and GrossExp and MDSWise also append each trade to cfgTrades. After a
' row is changed or added, the grid is sorted newest first by time, the row's visibility is
' recomputed with ShowRow, and UpdateFilter is called. Exceptions are logged and not rethrown.
#Region "Imports"

Imports System.Windows.Forms
Imports GalneVex.Custom
Imports DevExpress.XtraGrid.Views.Base
Imports ClassLibrary
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports GalneVex
Imports Neutrino.mdlCommon1
Imports C1.C1Excel

#End Region

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Sets the product type shown on an order row in cfgOrders and attaches the row's UserData
    ''' from the same DataRow; it does nothing for other report types or when no row has the
    ''' DataRow's broker order id.
    ''' </summary>
    Public Sub UpdProdType(ByVal dr As DataRow)
        Try
            ' When called from a background thread, the same method is re-entered through Invoke
            ' with the same DataRow, so the grid work below only runs on the form's thread.
            If Me.InvokeRequired = True Then
                Dim dg As New dgUpdProdType(AddressOf UpdProdType)
                Me.Invoke(dg, New Object() {dr})
            Else
                If m_RepType = eRepType.GrossExp OrElse m_RepType = eRepType.NETExp Then
                    Dim cfg As C1FlexGrid = cfgOrders
                    ' Finds the row by broker order id, searching from the first non-fixed row; -1
                    ' means the order is not in the grid and the update is dropped.
                    Dim iRow As Integer = cfg.FindRow(ClassLibrary.mdlCommon.Conv2Int64(dr(cBrokerOrderID)), cfg.Rows.Fixed, cfg.Cols(cBrokerOrderID).Index, True)
                    If iRow <> -1 Then
                        Dim rw As Row = cfg.Rows(iRow)
                        ' The numeric ProdType is cast to eProdType and stored as the enum name,
                        ' not as a number.
                        rw.Item(cProdType) = CType(ClassLibrary.mdlCommon.Conv2Int16(dr("ProdType")), eProdType).ToString
                        rw.UserData = dr("UserData")
                    End If
                    cfg = Nothing
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes an existing spread order row in cfgSpdOrders from a DataRow; it only acts in
    ''' MDSWise mode and never adds a row. It does not check InvokeRequired itself.
    ''' </summary>
    Private Sub UpdConfSpd(ByVal dr As DataRow)
        Try
            If m_RepType = eRepType.MDSWise Then
                Dim cfg As C1FlexGrid = cfgSpdOrders
                Dim iRow As Integer = -1
                Dim lOrdNo As Long = ClassLibrary.mdlCommon.Conv2Lng(ClassLibrary.mdlCommon.Conv2Str(dr("ExchOrderID")))
                Dim sExchID As String = ClassLibrary.mdlCommon.Conv2Str(dr("ExchOrderID"))
                ' The exchange order id is only searched when it converts to a nonzero number, so
                ' orders the exchange has not yet numbered fall through to the other keys.
                If ClassLibrary.mdlCommon.Conv2Lng(dr("ExchOrderID")) <> 0 Then
                    iRow = cfg.FindRow(dr("ExchOrderID").ToString, cfg.Rows.Fixed, cfg.Cols(cExchangeOrderID).Index, True)
                End If
                ' Fallback order of lookups: exchange order id, then broker order id, then local
                ' order id when that is nonzero. The first match wins.
                If iRow = -1 Then
                    iRow = cfg.FindRow(ClassLibrary.mdlCommon.Conv2Lng(dr(cBrokerOrderID)), cfg.Rows.Fixed, cfg.Cols(cBrokerOrderID).Index, True)
                End If
                If iRow = -1 AndAlso ClassLibrary.mdlCommon.Conv2Int(dr(cLocalOrderID)) <> 0 Then
                    iRow = cfg.FindRow(ClassLibrary.mdlCommon.Conv2Int(dr(cLocalOrderID)), cfg.Rows.Fixed, cfg.Cols(cLocalOrderID).Index, True)
                End If
                If iRow <> -1 Then
                    Dim rw As Row = cfg.Rows(iRow)
                    Dim ExchSegment As ExchSegment = GetSegment(dr("Exch").ToString, dr("ExchType").ToString)
                    ' The market lot of leg 1 is passed to GetQty for every quantity column, so
                    ' all quantities on the row share one lot size.
                    Dim iQty As Integer = g_objScripMaster.GetMarketLot(ClassLibrary.mdlCommon.Conv2UInt(dr("leg1ScripCode")))
                    rw.Item(cQty) = GetQty(ClassLibrary.mdlCommon.Conv2Int(dr("OrderQty")), gblPref.QtyType(ExchSegment), iQty)
                    rw.Item(cPendingQty) = GetQty(ClassLibrary.mdlCommon.Conv2Int(dr("PendQty")), gblPref.QtyType(ExchSegment), iQty)
                    rw.Item(cDisclosedQty) = GetQty(ClassLibrary.mdlCommon.Conv2Int(dr(cDisclosedQty)), gblPref.QtyType(ExchSegment), iQty)
                    rw.Item(cTradedQty) = GetQty(ClassLibrary.mdlCommon.Conv2Int(dr("TradedQty")), gblPref.QtyType(ExchSegment), iQty)
                    Display(cfgSpdOrders, iRow, cfgSpdOrders.Cols.IndexOf(cRate), ClassLibrary.mdlCommon.Conv2Dbl(dr(cRate)), ExchSegment, False)
                    ' When the stop loss has fired (flag "Y"), the trigger rate column is set to 0
                    ' instead of the stored trigger rate.
                    If dr(cSLTriggered).ToString = "Y" Then
                        Display(cfgSpdOrders, iRow, cfgSpdOrders.Cols.IndexOf(cTriggerRate), 0, ExchSegment, False)
                    Else
                        Display(cfgSpdOrders, iRow, cfgSpdOrders.Cols.IndexOf(cTriggerRate), ClassLibrary.mdlCommon.Conv2Sng(dr("TriggerRate")), ExchSegment, False)
                    End If
                    Dim ord_status As String = ClassLibrary.mdlCommon.Conv2Str(dr(cStatus))
                    ' With the StatusAsPend preference, every open state (placed, modified, partly
                    ' executed, stop loss triggered) is shown as "Pending". Any other status is
                    ' shown as received.
                    If gblPref.StatusAsPend = True AndAlso (ord_status = "Placed" OrElse ord_status = "Modified" OrElse ord_status = "Partly Executed" OrElse ord_status = "Placed" OrElse ord_status = "StopLoss Triggered") Then
                        rw.Item(cStatus) = "Pending"
                    Else
                        rw.Item(cStatus) = ord_status
                    End If
                    rw.Item(cREASON) = dr("Reason").ToString
                    rw.Item(cBrokerOrderID) = ClassLibrary.mdlCommon.Conv2ULng(dr(cBrokerOrderID))
                    rw.Item(cExchangeOrderID) = dr("ExchOrderID").ToString
                    ' Exchange time is only overwritten when the source has one, so a null keeps
                    ' the earlier value in the cell.
                    If IsDBNull(dr("LastExchTime")) = False Then rw.Item(cExchTime) = Conv2Date(dr("LastExchTime"))
                    rw.Item(cTerminalid) = dr("TerminalID")
                    rw.Item(cWithSL) = dr(cWithSL)
                    rw.Item(cOrdReqCode) = dr("OrderReqCode")
                    rw.Item(cSLTriggered) = dr(cSLTriggered)
                    rw.Item(cAtMarket) = dr("ATMkt").ToString
                    Dim timeinforce As eTimeInForce = CType(ClassLibrary.mdlCommon.Conv2Int16(dr("TimeInForce")), eTimeInForce)
                    rw.Item(cTimeinForce) = timeinforce.ToString
                    ' A validity date is kept only for Day orders. For other time-in-force values
                    ' the cell is cleared.
                    If timeinforce = eTimeInForce.Day Then
                        rw.Item(cVALIDITY) = dr("ValidityDate")
                    Else
                        rw.Item(cVALIDITY) = Nothing
                    End If
                    rw.UserData = dr("userdata")
                    ' Sorting by exchange time descending can move the row. rw still refers to the
                    ' same Row object, so the updates below still reach it.
                    cfgSpdOrders.Sort(SortFlags.Descending, cfgSpdOrders.Cols(cExchTime).Index)
                    rw.Visible = ShowRow(rw, "SPDORDER")
                    cfgSpdOrders.ShowCell(cfgSpdOrders.RowSel, 0)
                    UpdateFilter(rw, cfgSpdOrders)
                End If
                cfg = Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the stop-loss-triggered flag and UserData onto the cfgOrders row with the matching
    ''' exchange order id; it is ignored outside GrossExp and NETExp.
    ''' </summary>
    Public Sub UpdSLTrgrd(ByVal dr As DataRow)
        Try
            If Me.InvokeRequired = True Then
                Dim dg As New dgUpdSLTrgrd(AddressOf UpdSLTrgrd)
                Me.Invoke(dg, New Object() {dr})
            Else
                If m_RepType = eRepType.GrossExp OrElse m_RepType = eRepType.NETExp Then
                    Dim cfg As C1FlexGrid = cfgOrders
                    ' The exchange order id is matched as text against the exchange order id
                    ' column.
                    Dim iRow As Integer = cfg.FindRow(dr("ExchOrderID").ToString, cfg.Rows.Fixed, cfg.Cols(cExchangeOrderID).Index, True)
                    If iRow <> -1 Then
                        Dim rw As Row = cfg.Rows(iRow)
                        rw.Item(cSLTriggered) = dr(cSLTriggered).ToString
                        rw.UserData = dr("UserData")
                    End If
                    cfg = Nothing
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Post:   Return true if record display in trade book report type is added.
    ''' </summary>
    Public Function AddTrade(ByVal TrdPkt As TradeConf, Optional ByVal bSpdOrd As Boolean = False) As Boolean
        ' Returns True once the trade is applied, or when the form is already disposed. It returns
        ' False for any other exception. iLnNo records roughly how far the method got, so the
        ' error log can place a failure.
        Dim iLnNo As Integer = 0
        Dim iTempLnNo As Integer = 0
        Try
            ' Invoke returns the UI-thread call's result as Object, and it is returned unchanged
            ' as this call's result.
            If Me.InvokeRequired = True Then
                Dim dg As New dgAddTrade(AddressOf AddTrade)
                Return Me.Invoke(dg, New Object() {TrdPkt, bSpdOrd})
            End If

            iLnNo += 1
            Dim pTrdOrdID As ULong
            Dim bByMkt, bSL As Boolean
            Dim strStatus As String = String.Empty
            ' Spread trades are looked up in the spread order book, and only cfgSpdOrders is
            ' updated. Other trades go to the normal order book and cfgOrders.
            If bSpdOrd = True Then
                ' Fills pTrdOrdID, bByMkt, bSL and strStatus for the exchange order id. These are
                ' used for the order row and later for the new trade row.
                g_objSpdOrderBook.GetOrderDet(TrdPkt.ExchOrderID.ToString, pTrdOrdID, bByMkt, bSL, strStatus)
                If m_RepType = eRepType.MDSWise Then
                    Dim iRow As Integer = -1
                    With cfgSpdOrders
                        .Redraw = False
                        iRow = .FindRow(CLng(pTrdOrdID), .Rows.Fixed, .Cols(cBrokerOrderID).Index, True)
                        If iRow <> -1 Then
                            Dim rw As Row = .Rows(iRow)
                            Dim iQty As Integer = g_objScripMaster.GetMarketLot(TrdPkt.Token)
                            ' Only fills on leg 1 change the spread row's quantities. Traded qty
                            ' is added to the current cell value, while pending qty is replaced.
                            If TrdPkt.Token = ClassLibrary.mdlCommon.Conv2UInt(rw.Item(cLeg1Token)) Then
                                rw.Item(cTradedQty) = ClassLibrary.mdlCommon.Conv2Int(rw.Item(cTradedQty)) + GetQty(TrdPkt.TrdQty, gblPref.QtyType(TrdPkt.Segment), iQty)
                                rw.Item(cPendingQty) = GetQty(TrdPkt.PendQty, gblPref.QtyType(TrdPkt.Segment), iQty)
                            End If
                            ' Cancelled and exchange-killed orders keep their book status whatever
                            ' the fill. For others, the status comes from the quantities.
                            If strStatus <> "Cancelled" AndAlso strStatus <> "Killed by Exchange" Then
                                ' Example: qty 10, traded 10 and pending 0 gives "Fully Executed".
                                ' Traded 6 with pending 0 gives "Partly Executed", or "Pending"
                                ' under StatusAsPend.
                                If TrdPkt.PendQty <= 0 AndAlso ClassLibrary.mdlCommon.Conv2Int(rw.Item(cQty)) <= ClassLibrary.mdlCommon.Conv2Int(rw.Item(cTradedQty)) Then
                                    rw.Item(cStatus) = "Fully Executed"
                                Else
                                    If gblPref.StatusAsPend Then
                                        rw.Item(cStatus) = "Pending"
                                    Else
                                        rw.Item(cStatus) = "Partly Executed"
                                    End If
                                End If
                            Else
                                rw.Item(cStatus) = strStatus
                            End If
                            rw.Item(cExchTime) = TrdPkt.ExchTradeTime
                            Dim ord_req As OrderRequest = g_objSpdOrderBook.GetOrdReq(pTrdOrdID)
                            If IsNothing(ord_req) = False Then rw.UserData = ord_req
                            cfgSpdOrders.Sort(SortFlags.Descending, cfgSpdOrders.Cols(cExchTime).Index)
                            rw.Visible = ShowRow(rw, "SPDORDER")
                            UpdateFilter(rw, cfgSpdOrders)
                        End If
                        .Redraw = True
                    End With
                End If
            Else
                Dim strIMOrdID As String = String.Empty
                ' NSECash and SPc trades are keyed by IMOrderID, and no status is requested, so
                ' strStatus stays empty and the status is derived from quantities below.
                If TrdPkt.Segment = ExchSegment.NSECash OrElse TrdPkt.Segment = ExchSegment.SPc Then
                    iLnNo = 2
                    strIMOrdID = TrdPkt.IMOrderID
                    g_objOrderBook.GetOrderDet(strIMOrdID, pTrdOrdID, bByMkt, bSL, "")
                Else
                    iLnNo = 3
                    strIMOrdID = TrdPkt.ExchOrderID.ToString
                    g_objOrderBook.GetOrderDet(strIMOrdID, pTrdOrdID, bByMkt, bSL, strStatus)
                End If
                Dim OrdReq As OrderRequest = g_objOrderBook.GetOrdReq(pTrdOrdID)
                iLnNo += 1
                iLnNo = 7
                If m_RepType = eRepType.GrossExp OrElse m_RepType = eRepType.NETExp Then
                    iLnNo += 1
                    With cfgOrders
                        .Redraw = False
                        iLnNo += 1
                        ' Finds the order row by broker order id first. If none matches, it falls
                        ' back to the order id used for the book lookup.
                        Dim iRow As Integer = .FindRow(CLng(pTrdOrdID), .Rows.Fixed, .Cols(cBrokerOrderID).Index, True)
                        iLnNo += 1
                        If iRow = -1 Then
                            iRow = .FindRow(strIMOrdID, .Rows.Fixed, .Cols(cExchangeOrderID).Index, True)
                            iLnNo += 1
                        End If
                        If iRow <> -1 Then
                            iLnNo = 15
                            Dim rw As Row = .Rows(iRow)
                            iLnNo += 1
                            Dim iQty As Integer = g_objScripMaster.GetMarketLot(TrdPkt.Token)
                            iLnNo += 1
                            ' For normal orders, traded and pending quantities come as totals from
                            ' the order request, not from this trade packet.
                            Dim iTrdQty As Integer = GetQty(OrdReq.TrdQty, gblPref.QtyType(TrdPkt.Segment), iQty)
                            iLnNo += 1
                            Dim iPendQty As Integer = GetQty(OrdReq.PendQty, gblPref.QtyType(TrdPkt.Segment), iQty)
                            iLnNo += 1
                            ' The average rate must be computed before cTradedQty is overwritten.
                            ' It uses the old traded qty, the old average, and only the new part
                            ' (total minus old, for example 10 - 4 = 6) at this trade's price.
                            If .Cols.Contains(cAvgTradedRate) Then rw.Item(cAvgTradedRate) = GetAvgTrdRate(Conv2Int(rw.Item(cTradedQty)), Conv2Sng(rw.Item(cAvgTradedRate)), iTrdQty - Conv2Int(rw.Item(cTradedQty)), TrdPkt.TrdPrice)
                            rw.Item(cTradedQty) = iTrdQty
                            rw.Item(cPendingQty) = iPendQty
                            If strStatus <> "Cancelled" AndAlso strStatus <> "Killed by Exchange" Then
                                If TrdPkt.PendQty <= 0 AndAlso ClassLibrary.mdlCommon.Conv2Int(rw.Item(cQty)) <= ClassLibrary.mdlCommon.Conv2Int(rw.Item(cTradedQty)) Then
                                    rw.Item(cStatus) = "Fully Executed"
                                Else
                                    If gblPref.StatusAsPend Then
                                        rw.Item(cStatus) = "Pending"
                                    Else
                                        rw.Item(cStatus) = "Partly Executed"
                                    End If
                                End If
                            Else
                                If gblPref.StatusAsPend = True AndAlso (strStatus = "Placed" OrElse strStatus = "Modified" OrElse strStatus = "Partly Executed" OrElse strStatus = "Placed" OrElse strStatus = "StopLoss Triggered") Then
                                    rw.Item(cStatus) = "Pending"
                                Else
                                    rw.Item(cStatus) = strStatus
                                End If
                            End If
                            iLnNo = 30
                            rw.Item(cExchTime) = TrdPkt.ExchTradeTime
                            iLnNo += 1
                            ' UserData is replaced only when the order book returned a request.
                            ' Otherwise the earlier object stays on the row.
                            If Not IsNothing(OrdReq) Then rw.UserData = OrdReq
                            iLnNo += 1
                            ' Sorting happens before visibility and filter are applied, and uses
                            ' the exchange time just written, so the row moves to the top.
                            cfgOrders.Sort(SortFlags.Descending, cfgOrders.Cols(cExchTime).Index)
                            iLnNo += 1
                            rw.Visible = ShowRow(rw, "ORDER")
                            iLnNo += 1
                            UpdateFilter(rw, cfgOrders)
                            iLnNo += 1
                        End If
                        .Redraw = True
                        iLnNo += 1
                    End With
                End If
            End If
            ' NETExp never adds trade rows, so AddTrade only updates order rows there.
            If m_RepType = eRepType.GrossExp OrElse m_RepType = eRepType.MDSWise Then
                Dim rwNew As Row = cfgTrades.Rows.Add()
                Dim iNewRow As Integer = rwNew.Index
                rwNew.Item(cClientCode) = TrdPkt.ClientCode
                ' Client name is filled only when the client is known and the grid has a
                ' ClientName column. Otherwise the cell stays empty.
                If g_htClients.ContainsKey(TrdPkt.ClientCode) AndAlso cfgTrades.Cols.Contains("ClientName") Then rwNew.Item("ClientName") = g_htClients(TrdPkt.ClientCode)
                rwNew.Item(cSegment) = GetSegmentName(GetExch(TrdPkt.Segment), GetExchType(TrdPkt.Segment), g_sSegmentFormat)
                rwNew.Item(cToken) = TrdPkt.Token
                Dim con_det As ContDetails = g_objScripMaster.GetContDetails(TrdPkt.Token)
                rwNew.Item(cName) = con_det.Name
                rwNew.Item(cSYMBOL) = con_det.Symbol
                rwNew.Item(cEXPIRY) = con_det.Expiry
                rwNew.Item(cINSTTYPE) = con_det.CPType
                rwNew.Item(cSTRIKEPRICE) = con_det.StrikePrice
                If TrdPkt.OrderType = eOrderType.Buy Then
                    rwNew.Item(cBuySell) = "B"
                Else
                    rwNew.Item(cBuySell) = "S"
                End If
                ' The row colour follows the "B" or "S" just written. Any order type other than
                ' Buy is shown as "S".
                SetBackColor(cfgTrades, rwNew.Item(cBuySell).ToString, rwNew.Index, eAppID.Terminal)
                Dim iQty As Integer = con_det.MktLot
                rwNew.Item(cQty) = GetQty(TrdPkt.TrdQty, gblPref.QtyType(TrdPkt.Segment), iQty)
                Display(cfgTrades, iNewRow, cfgTrades.Cols.IndexOf(cRate), TrdPkt.TrdPrice, TrdPkt.Segment, False)
                ' Same split as the order lookup above: NSECash and SPc trades show the IM order
                ' and trade ids, and other segments show the exchange ids.
                If TrdPkt.Segment = ExchSegment.NSECash OrElse TrdPkt.Segment = ExchSegment.SPc Then
                    rwNew.Item(cExchangeOrderID) = TrdPkt.IMOrderID
                    rwNew.Item(cExchTradeID) = TrdPkt.IMTradeID
                Else
                    rwNew.Item(cExchangeOrderID) = TrdPkt.ExchOrderID
                    rwNew.Item(cExchTradeID) = TrdPkt.ExchTradeID
                End If
                rwNew.Item(cTradeTime) = TrdPkt.ExchTradeTime
                ' pTrdOrdID, bByMkt and bSL come from the order book lookup above, so they stay at
                ' their defaults when the order was not found.
                rwNew.Item(cBrokerOrderID) = pTrdOrdID
                If bByMkt = True Then
                    rwNew.Item(cAtMarket) = "Y"
                Else
                    rwNew.Item(cAtMarket) = "N"
                End If
                If bSL = True Then
                    rwNew.Item(cWithSL) = "Y"
                Else
                    rwNew.Item(cWithSL) = "N"
                End If
                rwNew.Item(cOrdReqCode) = TrdPkt.OrderRequesterCode
                ' The whole trade packet is kept on the row, unlike order rows, which hold an
                ' order request.
                rwNew.UserData = TrdPkt
                cfgTrades.Sort(SortFlags.Descending, cfgTrades.Cols(cTradeTime).Index)
                rwNew.Visible = ShowRow(rwNew, "TRADE")
                ' The segment text is passed to popSegment with each trade, so segments that only
                ' appear in live trades are included too.
                popSegment(rwNew.Item(cSegment))
                UpdateFilter(rwNew, cfgTrades)
                ShowTurnover()
                ' The count excludes fixed header rows. For example, 1 fixed row and 26 rows gives
                ' "25 Trades".
                lblCount.Text = (cfgTrades.Rows.Count - cfgTrades.Rows.Fixed).ToString + " Trades"
            End If
            Return True
        Catch ex As Exception
            ' The log message carries the progress marker iLnNo, so the failing step can be
            ' located.
            ErrorLogNew(ex, "iLnNo=" & iLnNo)
            ' A disposed form is treated as success, so callers do not see a failure from a closed
            ' report. Any other error falls through and returns False.
            If ex.Message.Contains("Cannot access a disposed object") Then Return True
        End Try

    End Function

End Class
