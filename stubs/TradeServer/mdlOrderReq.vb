' Stand-in for the broker's further order replies, as a part of clsOrders: the orders and trades
' of one exchange order ID; a product change of a position or of chosen trades; bracket (OCO)
' orders; market calls (notifications) made from the stand-in's cash scrips; exercise of options
' expiring today.
Imports ClassLibrary
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Partial Public Class clsOrders
    ''' <summary>The order of the exchange order ID the terminal names, then its trades, as one
    ''' table (the columns frmOrdTrdByEOI lays out, quantities in shares), in the compressed chunks
    ''' of a table.</summary>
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
                Dim sSymbol As String = g_objMarket.GetScrip(st.Token).Symbol, iLot As Integer = g_objMarket.GetScrip(st.Token).MktLot
                dt.Rows.Add("Order", st.ClientCode, st.BrokerOrderID, st.ExchOrderID, "", st.Segment.ToString, sSymbol, If(st.OrderType = eOrderType.Buy, "B", "S"), st.Qty * iLot, If(st.AtMarket, 0, st.LimitPrice), st.TriggerPrice,
                            st.PendQty * iLot, st.TrdQty * iLot, sngAvg, If(st.LastModifiedTime > st.ExchOrderTime, st.LastModifiedTime, st.ExchOrderTime), st.Status, If(st.AtMarket, "Y", "N"), If(st.StopLoss, "Y", "N"), st.ProdType.ToString, st.Msg, st.Token)
                For Each t As TradeConf In aTrades
                    dt.Rows.Add("Trade", t.ClientCode, t.BrokerOrderID, t.ExchOrderID, t.ExchTradeID, t.Segment.ToString, sSymbol, If(t.OrderType = eOrderType.Buy, "B", "S"), t.OrderQty * iLot, t.TrdPrice, 0,
                                t.PendQty * iLot, t.TrdQty * iLot, t.TrdPrice, t.ExchTradeTime, t.Status, If(t.AtMarket, "Y", "N"), If(t.WithSL, "Y", "N"), t.ProdType.ToString, "", t.Token)
                Next
            Next
        End SyncLock
        oConn.SendTable(MessageCodes.REQ_OT_EOI, dt)
    End Sub

    ''' <summary>Moves the client's trades in the token (the ones named, else all of the position not
    ''' yet in the new product) and their orders to the other product, intraday or delivery, and confirms the
    ''' change once, naming its last order; the terminal then fetches its books again.</summary>
    Public Sub ChangeProduct(ByVal oConn As clsConn, ByVal byBody() As Byte)
        Dim stReq As ChgProdType = CType(Bytes2Struct(byBody, GetType(ChgProdType)), ChgProdType)
        Dim NewProd As eProdType = If(stReq.ProdType = eProdType.Delivery, eProdType.IntraDay, eProdType.Delivery)
        Dim aTrdIDs() As Integer = If(stReq.ExchTrdIDs, New Integer() {}).Take(Math.Max(0, CInt(stReq.NoOfTrdIDs))).Where(Function(i) i <> 0).ToArray
        Dim lOrders As New List(Of ULong), stConf As New ChgProdTypeConf
        SyncLock m_oLock
            For i As Integer = 0 To m_alTrades.Count - 1
                Dim st As TradeConf = m_alTrades(i)
                If st.Token <> stReq.Token OrElse Not SameClient(st.ClientCode, oConn.UserID) Then Continue For
                If If(aTrdIDs.Length > 0, Not aTrdIDs.Contains(st.ExchTradeID), st.ProdType = NewProd) Then Continue For
                st.ProdType = NewProd
                m_alTrades(i) = st
                If Not lOrders.Contains(st.ExchOrderID) Then lOrders.Add(st.ExchOrderID)
            Next
            For Each o As clsOrder In m_alOrders
                If Not lOrders.Contains(o.Req.ExchOrderID) Then Continue For
                Dim stOrd As OrderRequest = o.Req
                stOrd.ProdType = NewProd
                o.Req = stOrd
                stConf.BrokerOrderID = stOrd.BrokerOrderID
                stConf.ExchOrderID = stOrd.ExchOrderID
                stConf.ProdType = NewProd
                stConf.Msg = "Product changed to " & NewProd.ToString
            Next
            If lOrders.Count > 0 Then oConn.Send(MessageCodes.ChgProdTypeConf, stConf)
        End SyncLock
        Log(oConn.Name & " product change " & stReq.Token & " to " & NewProd.ToString & ": " & lOrders.Count & " order(s)")
    End Sub

#Region "Bracket (OCO) orders"
    Private Class clsOCO
        Public Req As OCOOrder
        Public Entry, TP, SL As clsOrder
        Public ClientCode As String
    End Class
    Private m_alOCOs As New List(Of clsOCO)

    ''' <summary>The entry goes as a plain order; its legs follow once it trades (CheckOCOs).</summary>
    Public Sub OnOCORequest(ByVal oConn As clsConn, ByVal byBody() As Byte)
        Dim stOCO As OCOOrder = CType(Bytes2Struct(byBody, GetType(OCOOrder)), OCOOrder)
        SyncLock m_oLock
            Dim iCount As Integer = m_alOrders.Count
            OnOrderRequest(oConn, stOCO.Entry)
            If m_alOrders.Count = iCount OrElse m_alOrders(iCount).Req.Status = "Rejected by Broker" Then Return
            m_alOCOs.Add(New clsOCO With {.Req = stOCO, .Entry = m_alOrders(iCount), .ClientCode = stOCO.Entry.ClientCode})
            CheckOCOs()
        End SyncLock
    End Sub

    ''' <summary>A traded entry gets its take-profit leg (a limit order) and its stop-loss leg (a stop
    ''' loss at market), both on the other side, at the leg's absolute price or its ticks from the
    ''' entry's trade price; when one leg trades the other is cancelled.</summary>
    Private Sub CheckOCOs()
        For Each o As clsOCO In m_alOCOs
            Dim oConn As clsConn = GetRCConn(o.ClientCode)
            If oConn Is Nothing Then Continue For
            If o.TP Is Nothing AndAlso o.Entry.Req.Status = "Fully Executed" Then
                Dim sngEntry As Single = m_alTrades.Last(Function(t) t.BrokerOrderID = o.Entry.Req.BrokerOrderID).TrdPrice
                Dim sngTick As Single = g_objMarket.GetScrip(o.Entry.Req.Token).TickSize
                Dim iSide As Integer = If(o.Entry.Req.OrderType = eOrderType.Buy, 1, -1)
                o.TP = PlaceLeg(oConn, o.Entry.Req, If(o.Req.TP.AbsTicks = eAbsTicks.Ticks, sngEntry + iSide * o.Req.TP.Ticks * sngTick, o.Req.TP.AbsVal), False)
                o.SL = PlaceLeg(oConn, o.Entry.Req, If(o.Req.SL.AbsTicks = eAbsTicks.Ticks, sngEntry - iSide * o.Req.SL.Ticks * sngTick, o.Req.SL.AbsVal), True)
            End If
            If o.TP Is Nothing OrElse o.SL Is Nothing Then Continue For
            For Each aLegs As clsOrder() In New clsOrder()() {New clsOrder() {o.TP, o.SL}, New clsOrder() {o.SL, o.TP}}
                If aLegs(0).Req.Status = "Fully Executed" AndAlso aLegs(1).IsOpen Then
                    Dim stCancel As OrderRequest = aLegs(1).Req
                    stCancel.ReqType = eRequestType.Cancel
                    OnOrderRequest(oConn, stCancel)
                End If
            Next
        Next
    End Sub

    Private Function PlaceLeg(ByVal oConn As clsConn, ByVal stEntry As OrderRequest, ByVal sngPrice As Single, ByVal bStopLoss As Boolean) As clsOrder
        Dim st As OrderRequest = stEntry
        st.ReqType = eRequestType.Place
        st.OrderType = If(stEntry.OrderType = eOrderType.Buy, eOrderType.Sell, eOrderType.Buy)
        st.LimitPrice = g_objMarket.GetScrip(st.Token).RoundToTick(sngPrice)
        st.AtMarket = bStopLoss
        st.StopLoss = bStopLoss
        st.TriggerPrice = If(bStopLoss, st.LimitPrice, 0)
        st.TrdQty = 0
        st.PendQty = st.Qty
        st.Status = "Sent to Broker"
        st.LocalOrderID = 0
        st.ExchOrderID = 0
        Dim iCount As Integer = m_alOrders.Count
        OnOrderRequest(oConn, st, True)
        Log(oConn.Name & " OCO " & stEntry.BrokerOrderID & (If(bStopLoss, " stop loss", " take profit")) & " @ " & st.LimitPrice)
        Return m_alOrders(iCount)
    End Function
#End Region

#Region "Market calls"
    Private m_alCalls As New List(Of MktCall)
    Private m_alCalledConns As New List(Of clsConn)
    Private m_iCallTicks As Integer

    ''' <summary>Every 90 ticks (and at the first) a call on the next cash scrip, buy and sell in
    ''' turn, at its last price with a target 2% and a stop loss 1% away; a user logged in gets
    ''' the day's calls as a list, later calls one by one.</summary>
    Private Sub SendMktCalls()
        Dim lNew As New List(Of MktCall)
        If m_iCallTicks Mod 90 = 0 Then
            Dim lScrips As List(Of clsMarket.clsScrip) = g_objMarket.GetScrips(ExchSegment.NSECash)
            Dim oScrip As clsMarket.clsScrip = lScrips(m_alCalls.Count Mod lScrips.Count)
            Dim bBuy As Boolean = m_alCalls.Count Mod 2 = 0, iSide As Integer = If(bBuy, 1, -1)
            Dim st As New MktCall With {.CallID = m_alCalls.Count + 1, .CallDtTm = Now, .CallType = eCallType.Create, .BuySell = If(bBuy, eOrderType.Buy, eOrderType.Sell), .Token = oScrip.Token}
            st.Msg = String.Format("{0} {1} at {2:0.00}, target {3:0.00}, stop loss {4:0.00}", If(bBuy, "BUY", "SELL"), oScrip.Symbol, oScrip.Last,
                                   oScrip.RoundToTick(oScrip.Last * (1 + 0.02F * iSide)), oScrip.RoundToTick(oScrip.Last * (1 - 0.01F * iSide)))
            m_alCalls.Add(st)
            lNew.Add(st)
        End If
        m_iCallTicks += 1
        For Each oConn As clsConn In GetConns("RC")
            If oConn.UserID = "" Then Continue For
            If m_alCalledConns.Contains(oConn) Then
                For Each st As MktCall In lNew
                    oConn.Send(MessageCodes.MktCall, st)
                Next
            Else
                m_alCalledConns.Add(oConn)
                oConn.SendPages(MessageCodes.MktCalls, m_alCalls, MktCalls.cNOOFRECS, Function(a, b) New MktCalls With {.Data = a, .NoOfRecs = CByte(a.Count(Function(c) c.CallID <> 0)), .TotRecs = CShort(m_alCalls.Count), .SendComp = b})
            End If
        Next
    End Sub
#End Region

#Region "Exercise"
    ''' <summary>An exercise request of a long option expiring today goes through broker, RMS and
    ''' exchange as an order of the terminal's exercise book (ExPL; the stand-in keeps only its trade); it is exercised at once against the
    ''' underlying's price (its nearest future's last): the lots are sold at their intrinsic value,
    ''' which closes the position.</summary>
    Private Sub OnExercise(ByVal oConn As clsConn, ByVal stReq As OrderRequest)
        stReq.BrokerOrderID = NextBrokerOrderID()
        stReq.BrokerOrderTime = Now
        Dim oScrip As clsMarket.clsScrip = g_objMarket.GetScrip(stReq.Token)
        Dim iLong As Integer = m_alTrades.Where(Function(t) t.Token = stReq.Token AndAlso SameClient(t.ClientCode, oConn.UserID)).Sum(Function(t) If(t.OrderType = eOrderType.Buy, t.TrdQty, -t.TrdQty))
        Dim sErr As String = ""
        If oScrip Is Nothing OrElse oScrip.CPType = "XX" OrElse oScrip.Expiry <> Today Then
            sErr = "Only options expiring today can be exercised"
        ElseIf stReq.Qty <= 0 OrElse stReq.Qty > iLong Then
            sErr = "Exercise quantity is more than the long position (" & iLong & " lots)"
        End If
        For Each MsgCd As MessageCodes In If(sErr = "", New MessageCodes() {MessageCodes.NewOrderConf, MessageCodes.SendNewOrder, MessageCodes.SentToExch}, New MessageCodes() {MessageCodes.NewOrderConf, MessageCodes.ErrorMessage})
            Dim stConf As OrderConf = ToOrderConf(stReq, If(MsgCd = MessageCodes.ErrorMessage, 2S, 0S), If(MsgCd = MessageCodes.ErrorMessage, sErr, ""))
            stConf.ExPL = True
            stConf.ExerciseOrd = True
            oConn.Send(MsgCd, stConf)
        Next
        If sErr <> "" Then
            Log(oConn.Name & " exercise rejected: " & sErr)
            Return
        End If
        stReq.ExchOrderID = NextExchOrderID()
        stReq.ExchOrderTime = Now
        stReq.Status = "Placed"
        Dim stExch As ExchConf = ToExchConf(stReq)
        stExch.ExPL = True
        oConn.Send(MessageCodes.RMSRCON_ORDER_PLACED, stExch)

        Dim oUnder As clsMarket.clsScrip = g_objMarket.GetScrips(oScrip.Segment).Where(Function(o) o.Symbol = oScrip.Symbol AndAlso o.CPType = "XX").OrderBy(Function(o) o.Expiry).First
        Dim sngValue As Single = Math.Max(0, If(oScrip.CPType = "CE", oUnder.Last - oScrip.Strike, oScrip.Strike - oUnder.Last))
        m_iTradeID += 1
        Dim st As New TradeConf
        st.ReqType = eRequestType.Place
        st.Segment = stReq.Segment
        st.OrderType = eOrderType.Sell
        st.Token = stReq.Token
        st.OrderQty = stReq.Qty
        st.TrdQty = stReq.Qty
        st.TrdPrice = oScrip.RoundToTick(sngValue)
        st.ClientCode = stReq.ClientCode
        st.OrderRequesterCode = stReq.OrderRequesterCode
        st.BrokerOrderID = stReq.BrokerOrderID
        st.ExchOrderID = stReq.ExchOrderID
        st.ExchTradeID = m_iTradeID
        st.ExchTradeTime = Now
        st.OrdUpdTime = Now
        st.ProdType = stReq.ProdType
        st.ClientType = stReq.ClientType
        st.Status = "Exercised"
        m_alTrades.Add(st)
        Log("Exercise " & stReq.BrokerOrderID & ": " & stReq.ClientCode & " " & stReq.Qty * oScrip.MktLot & " " & oScrip.Symbol & " " & oScrip.Strike & oScrip.CPType & " against " & oUnder.Last & " @ " & st.TrdPrice)
        oConn.Send(MessageCodes.TrdConf, st)
    End Sub
#End Region
End Class
