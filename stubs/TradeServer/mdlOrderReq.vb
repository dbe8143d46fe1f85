' Stand-in for the broker's further order replies, as a part of clsOrders: the orders and trades
' of one exchange order ID.
Imports ClassLibrary
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Partial Public Class clsOrders
    ''' <summary>The order of the exchange order ID the terminal names, then its trades, as one
    ''' table (the columns frmOrdTrdByEOI lays out), in the compressed chunks of a table.</summary>
    Public Sub SendOrdTrdByEOI(ByVal oConn As clsConn, ByVal byBody() As Byte)
        Dim sEOI As String = CType(Bytes2Struct(byBody, GetType(EOI)), EOI).ExchOrderID
        Dim dt As New DataTable("OrdTrdByEOI")
        For Each sCol As String In New String() {"Type", "ClientCode", "BrokerOrderID", "ExchOrderID", "ExchTradeID", "Segment", "Symbol", "BS", "Qty", "Rate", "TrgrPr", "PendQty", "TrdQty", "AvgTrdPrice", "Order_Trade Time", "Status", "AtMkt", "WithSL", "ProdType", "Msg", "Token"}
            dt.Columns.Add(sCol, If(sCol = "Order_Trade Time", GetType(Date), If(sCol = "Rate" OrElse sCol = "TrgrPr" OrElse sCol = "AvgTrdPrice", GetType(Single), GetType(String))))
        Next
        SyncLock m_oLock
            For Each o As clsOrder In m_alOrders
                Dim st As OrderRequest = o.Req
                If st.ExchOrderID.ToString <> sEOI OrElse Not SameClient(st.ClientCode, oConn.UserID) Then Continue For
                Dim aTrades() As TradeConf = m_alTrades.Where(Function(t) t.ExchOrderID = st.ExchOrderID).ToArray
                Dim sngAvg As Single = If(aTrades.Length = 0, 0, CSng(aTrades.Sum(Function(t) t.TrdQty * t.TrdPrice) / aTrades.Sum(Function(t) t.TrdQty)))
                Dim sSymbol As String = g_objMarket.GetScrip(st.Token).Symbol
                dt.Rows.Add("Order", st.ClientCode, st.BrokerOrderID, st.ExchOrderID, "", st.Segment.ToString, sSymbol, If(st.OrderType = eOrderType.Buy, "B", "S"), st.Qty, If(st.AtMarket, 0, st.LimitPrice), st.TriggerPrice,
                            st.PendQty, st.TrdQty, sngAvg, If(st.LastModifiedTime > st.ExchOrderTime, st.LastModifiedTime, st.ExchOrderTime), st.Status, If(st.AtMarket, "Y", "N"), If(st.StopLoss, "Y", "N"), st.ProdType.ToString, st.Msg, st.Token)
                For Each t As TradeConf In aTrades
                    dt.Rows.Add("Trade", t.ClientCode, t.BrokerOrderID, t.ExchOrderID, t.ExchTradeID, t.Segment.ToString, sSymbol, If(t.OrderType = eOrderType.Buy, "B", "S"), t.OrderQty, t.TrdPrice, 0,
                                t.PendQty, t.TrdQty, t.TrdPrice, t.ExchTradeTime, t.Status, If(t.AtMarket, "Y", "N"), If(t.WithSL, "Y", "N"), t.ProdType.ToString, "", t.Token)
                Next
            Next
        End SyncLock
        For Each stChunk As ByteData In New clsSendRecvDT().dt2byteData(dt, True)
            oConn.Send(MessageCodes.REQ_OT_EOI, stChunk)
        Next
    End Sub
End Class
