' Stand-in for the broker's order path behind the interactive server: each order is received by
' the broker (which gives it its broker order ID), checked by RMS, sent to the exchange and
' confirmed there; it trades in full once the stand-in's quote crosses its price. Modify and cancel
' act on the open order. The day's orders, trades and spread orders make up the books.
Imports GalneVex.Custom

Partial Public Class clsOrders
    Private Class clsOrder
        Public Req As OrderRequest
        Public IsOpen As Boolean
    End Class

    Private m_oLock As New Object
    Private m_alOrders As New List(Of clsOrder)
    Private m_alTrades As New List(Of TradeConf)
    Private m_alSpdOrders As New List(Of SPDOrderRequest)
    Private m_uBrokerOrderID As ULong = CULng(Now.ToString("yyMMdd")) * 1000000UL
    Private m_uExchOrderID As ULong = 1100000000000000UL + CULng(Now.ToString("yyMMdd")) * 1000000UL
    Private m_iTradeID As Integer = 0

    Private Function NextBrokerOrderID() As ULong
        m_uBrokerOrderID += 1UL
        Return m_uBrokerOrderID
    End Function

    Private Function NextExchOrderID() As ULong
        m_uExchOrderID += 1UL
        Return m_uExchOrderID
    End Function

    Public Sub OnOrderRequest(ByVal oConn As clsConn, ByVal stReq As OrderRequest, Optional ByVal bByBroker As Boolean = False)
        SyncLock m_oLock
            If stReq.ExerciseOrd Then
                OnExercise(oConn, stReq)
                Return
            End If
            Dim sReqType As String = stReq.ReqType.ToString
            Dim oOrder As clsOrder = Nothing
            If stReq.ReqType <> eRequestType.Place Then oOrder = FindOrder(stReq.OldBrokerOrderID, stReq.BrokerOrderID, stReq.ExchOrderID)
            Dim aCodes() As MessageCodes
            Select Case stReq.ReqType
                Case eRequestType.Modify
                    aCodes = New MessageCodes() {MessageCodes.ModifyOrderConf, MessageCodes.SendModifyOrder}
                Case eRequestType.Cancel
                    aCodes = New MessageCodes() {MessageCodes.CancelOrderConf, MessageCodes.SendCancelOrder}
                Case Else
                    aCodes = New MessageCodes() {MessageCodes.NewOrderConf, MessageCodes.SendNewOrder}
            End Select

            ' Received by broker: the request gets its broker order ID.
            If oOrder IsNot Nothing Then stReq.OldBrokerOrderID = oOrder.Req.BrokerOrderID
            stReq.BrokerOrderID = NextBrokerOrderID()
            stReq.BrokerOrderTime = Now
            ' An order the broker places itself (a bracket leg) is told first, as another's order is.
            If bByBroker Then oConn.Send(MessageCodes.NewOrder, stReq)
            oConn.Send(aCodes(0), ToOrderConf(stReq, 0, ""))

            ' RMS
            Dim sErr As String = CheckOrder(oConn, stReq, oOrder)
            If sErr <> "" Then
                Log(oConn.Name & " " & sReqType & " rejected: " & sErr)
                oConn.Send(MessageCodes.ErrorMessage, ToOrderConf(stReq, 2, sErr))
                If stReq.ReqType = eRequestType.Place Then
                    stReq.Status = "Rejected by Broker"
                    stReq.Msg = sErr
                    m_alOrders.Add(New clsOrder With {.Req = stReq})
                End If
                Return
            End If
            oConn.Send(aCodes(1), ToOrderConf(stReq, 0, ""))
            oConn.Send(MessageCodes.SentToExch, ToOrderConf(stReq, 0, ""))

            ' Exchange confirmation: the open order takes the request's terms.
            If oOrder Is Nothing Then
                oOrder = New clsOrder With {.Req = stReq, .IsOpen = True}
                oOrder.Req.ExchOrderID = NextExchOrderID()
                oOrder.Req.ExchOrderTime = Now
                oOrder.Req.Status = "Placed"
                m_alOrders.Add(oOrder)
            Else
                Dim stOrd As OrderRequest = oOrder.Req
                stOrd.ReqType = stReq.ReqType
                stOrd.BrokerOrderID = stReq.BrokerOrderID
                stOrd.BrokerOrderTime = stReq.BrokerOrderTime
                stOrd.OldBrokerOrderID = stReq.OldBrokerOrderID
                stOrd.LocalOrderID = stReq.LocalOrderID
                If stReq.ReqType = eRequestType.Modify Then
                    stOrd.Qty = stReq.Qty
                    stOrd.DiscQty = stReq.DiscQty
                    stOrd.LimitPrice = stReq.LimitPrice
                    stOrd.AtMarket = stReq.AtMarket
                    stOrd.StopLoss = stReq.StopLoss
                    stOrd.TriggerPrice = stReq.TriggerPrice
                    stOrd.Status = "Modified"
                Else
                    stOrd.Status = "Cancelled"
                    oOrder.IsOpen = False
                End If
                stOrd.LastModifiedTime = Now
                oOrder.Req = stOrd
            End If
            Dim stOrder As OrderRequest = oOrder.Req
            stOrder.PendQty = If(oOrder.IsOpen, stOrder.Qty - stOrder.TrdQty, 0)
            oOrder.Req = stOrder
            oConn.Send(MessageCodes.RMSRCON_ORDER_PLACED, ToExchConf(oOrder.Req))
            Log(oConn.Name & " " & sReqType & " " & oOrder.Req.BrokerOrderID & " " & oOrder.Req.Status)
            If oOrder.IsOpen Then TryFill(oOrder, oConn)
            ' An IOC order that did not trade at once is cancelled by the exchange, told as a cancel.
            If oOrder.IsOpen AndAlso oOrder.Req.IOC Then
                Dim stCancel As OrderRequest = oOrder.Req
                stCancel.ReqType = eRequestType.Cancel
                OnOrderRequest(oConn, stCancel)
            End If
        End SyncLock
    End Sub

    Private Function FindOrder(ByVal ParamArray aIDs() As ULong) As clsOrder
        For Each uID As ULong In aIDs
            If uID = 0 Then Continue For
            For Each o As clsOrder In m_alOrders
                If o.Req.BrokerOrderID = uID OrElse o.Req.ExchOrderID = uID Then Return o
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>The broker's checks: the client (the user's own, or for a user who is no client
    ''' any client his reports cover), the scrip, the quantity (in lots, as the terminal's
    ''' books read it) and a limit price on the tick and inside the day's band (clsMarket.Band).</summary>
    Private Function CheckOrder(ByVal oConn As clsConn, ByVal stReq As OrderRequest, ByVal oOrder As clsOrder) As String
        If Not Clients(oConn.UserID).Exists(Function(s) SameClient(s, stReq.ClientCode)) Then Return "Client " & stReq.ClientCode & " is not mapped to " & oConn.UserID
        If stReq.ReqType <> eRequestType.Place AndAlso (oOrder Is Nothing OrElse Not oOrder.IsOpen) Then Return "Order not found or no longer open"
        If stReq.ReqType = eRequestType.Cancel Then Return ""
        Dim oScrip As clsMarket.clsScrip = g_objMarket.GetScrip(stReq.Token)
        If oScrip Is Nothing Then Return "Scrip " & stReq.Token & " not found"
        If stReq.Qty <= 0 Then Return "Quantity should be greater than zero"
        If Not stReq.AtMarket Then
            Dim sngLow As Single = g_objMarket.Band(oScrip)(0), sngHigh As Single = g_objMarket.Band(oScrip)(1)
            If stReq.LimitPrice <= 0 Then Return "Price should be greater than zero"
            If Math.Abs(oScrip.RoundToTick(stReq.LimitPrice) - stReq.LimitPrice) > 0.001 Then Return "Price should be in multiples of tick size " & oScrip.TickSize
            If stReq.LimitPrice < sngLow OrElse stReq.LimitPrice > sngHigh Then Return "Price outside the day's band " & sngLow & " - " & sngHigh
        End If
        Return ""
    End Function

    ''' <summary>Trades every open order whose price the quote now crosses.</summary>
    Public Sub MatchOpenOrders()
        SyncLock m_oLock
            For Each o As clsOrder In m_alOrders.ToArray
                If o.IsOpen Then TryFill(o, GetRCConn(o.Req.ClientCode))
            Next
            For i As Integer = 0 To m_alSpdOrders.Count - 1
                If m_alSpdOrders(i).PendQty > 0 Then TrySpdFill(i, GetRCConn(m_alSpdOrders(i).ClientCode))
            Next
            CheckOCOs()
            SendMktCalls()
        End SyncLock
    End Sub

    ''' <summary>A market order trades at once at the touch; a limit buy at or above the offer, a
    ''' limit sell at or below the bid; a stop loss only after the last price reaches its trigger.
    ''' The trigger is told to the terminal (SLTrigger) and the order goes on as the terminal's book
    ''' records it: StopLoss Triggered, without stop loss, trigger 0.</summary>
    Private Sub TryFill(ByVal oOrder As clsOrder, ByVal oConn As clsConn)
        Dim stOrd As OrderRequest = oOrder.Req
        Dim oScrip As clsMarket.clsScrip = g_objMarket.GetScrip(stOrd.Token)
        Dim bBuy As Boolean = stOrd.OrderType = eOrderType.Buy
        If stOrd.StopLoss AndAlso Not stOrd.SLTriggered Then
            If (bBuy AndAlso oScrip.Last < stOrd.TriggerPrice) OrElse (Not bBuy AndAlso oScrip.Last > stOrd.TriggerPrice) Then Return
            stOrd.SLTriggered = True
            stOrd.StopLoss = False
            stOrd.TriggerPrice = 0
            stOrd.Status = "StopLoss Triggered"
            oOrder.Req = stOrd
            Log("StopLoss triggered " & stOrd.BrokerOrderID & " at " & oScrip.Last)
            SendTrade(oConn, ToTradeConf(stOrd, stOrd.LimitPrice, 0), MessageCodes.SLTrigger)
        End If
        Dim sngPrice As Single = g_objMarket.GetFillPrice(oScrip, bBuy, stOrd.AtMarket, stOrd.LimitPrice)
        If sngPrice = 0 Then
            oOrder.Req = stOrd
            Return
        End If
        m_iTradeID += 1
        Dim iTrdQty As Integer = stOrd.Qty - stOrd.TrdQty
        stOrd.TrdQty = stOrd.Qty
        stOrd.PendQty = 0
        stOrd.Status = "Fully Executed"
        stOrd.LastTradedTime = Now
        oOrder.Req = stOrd
        oOrder.IsOpen = False

        Dim st As TradeConf = ToTradeConf(stOrd, sngPrice, iTrdQty)
        st.ExchTradeID = m_iTradeID
        m_alTrades.Add(st)
        Log("Trade " & m_iTradeID & ": " & stOrd.ClientCode & " " & stOrd.OrderType.ToString & " " & iTrdQty * oScrip.MktLot & " " & oScrip.Symbol & " @ " & sngPrice)
        SendTrade(oConn, st)
    End Sub

    ''' <summary>A trade (or, under SLTrigger, a stop loss's trigger) goes to the connection given
    ''' and, when another user (a super user acting for a client) placed the order, to that user's
    ''' connection too.</summary>
    Private Sub SendTrade(ByVal oConn As clsConn, ByVal st As TradeConf, Optional ByVal MsgCd As MessageCodes = MessageCodes.TrdConf)
        For Each oTo As clsConn In New clsConn() {oConn, GetRCConn(st.OrderRequesterCode)}.Distinct
            If oTo IsNot Nothing Then oTo.Send(MsgCd, st)
        Next
    End Sub

    ''' <summary>The order's trade (or trigger) as the terminal is told of it, at the price and traded
    ''' quantity given.</summary>
    Private Function ToTradeConf(ByVal stOrd As OrderRequest, ByVal sngPrice As Single, ByVal iTrdQty As Integer) As TradeConf
        Dim st As New TradeConf
        st.ReqType = stOrd.ReqType
        st.Segment = stOrd.Segment
        st.OrderType = stOrd.OrderType
        st.Token = stOrd.Token
        st.OrderQty = stOrd.Qty
        st.TrdQty = iTrdQty
        st.PendQty = stOrd.Qty - stOrd.TrdQty
        st.TrdPrice = sngPrice
        st.ClientCode = stOrd.ClientCode
        st.OrderRequesterCode = stOrd.OrderRequesterCode
        st.Owner = stOrd.Owner
        st.StratID = stOrd.StratID
        st.BrokerOrderID = stOrd.BrokerOrderID
        st.ExchOrderID = stOrd.ExchOrderID
        st.ExchTradeTime = Now
        st.OrdUpdTime = Now
        st.AtMarket = stOrd.AtMarket
        st.WithSL = stOrd.StopLoss
        st.ProdType = stOrd.ProdType
        st.ClientType = stOrd.ClientType
        st.Status = stOrd.Status
        Return st
    End Function

    Private Function ToOrderConf(ByVal stReq As OrderRequest, ByVal iStatus As Short, ByVal sMsg As String) As OrderConf
        Dim st As New OrderConf
        st.ReqType = stReq.ReqType
        st.Segment = stReq.Segment
        st.OrderType = stReq.OrderType
        st.Token = stReq.Token
        st.ClientCode = stReq.ClientCode
        st.OrderRequesterCode = stReq.OrderRequesterCode
        st.Owner = stReq.Owner
        st.LocalOrderID = stReq.LocalOrderID
        st.BrokerOrderID = stReq.BrokerOrderID
        st.BrokerOrderTime = stReq.BrokerOrderTime
        st.LocalStratID = stReq.LocalStratID
        st.StratID = stReq.StratID
        st.Status = iStatus
        st.QtyType = stReq.QtyType
        st.Qty = stReq.Qty
        st.MarketLot = stReq.MarketLot
        st.Price = stReq.LimitPrice
        st.Msg = sMsg
        st.ProdType = stReq.ProdType
        st.AppID = stReq.AppID
        st.ClientType = stReq.ClientType
        Return st
    End Function

    Private Function ToExchConf(ByVal stOrd As OrderRequest) As ExchConf
        Dim st As New ExchConf
        st.ReqType = stOrd.ReqType
        st.Segment = stOrd.Segment
        st.OrderType = stOrd.OrderType
        st.Token = stOrd.Token
        st.QtyType = stOrd.QtyType
        st.Qty = stOrd.Qty
        st.DiscQty = stOrd.DiscQty
        st.MarketLot = stOrd.MarketLot
        st.Price = If(stOrd.AtMarket, 0, stOrd.LimitPrice)
        st.TriggerPrice = stOrd.TriggerPrice
        st.ClientCode = stOrd.ClientCode
        st.OrderRequesterCode = stOrd.OrderRequesterCode
        st.Owner = stOrd.Owner
        st.StratID = stOrd.StratID
        st.BrokerOrderID = stOrd.BrokerOrderID
        st.ExchOrderID = stOrd.ExchOrderID
        st.ExchOrderTime = Now
        st.Msg = stOrd.Status
        st.TimeInForce = stOrd.TimeInForce
        st.ValidityDate = stOrd.ValidityDate
        st.TrdQty = stOrd.TrdQty
        st.ProdType = stOrd.ProdType
        st.ClientType = stOrd.ClientType
        Return st
    End Function

#Region "Spread orders"
    ''' <summary>A spread order goes through the same steps and is confirmed by the exchange; it
    ''' trades once the spread crosses (TrySpdFill).</summary>
    Public Sub OnSpdOrderRequest(ByVal oConn As clsConn, ByVal stReq As SPDOrderRequest)
        SyncLock m_oLock
            Dim aCodes() As MessageCodes
            Select Case stReq.ReqType
                Case eRequestType.Modify
                    aCodes = New MessageCodes() {MessageCodes.SPDOrderModifyRecdByBroker, MessageCodes.SpdOrderModifyRMS}
                Case eRequestType.Cancel
                    aCodes = New MessageCodes() {MessageCodes.SPDOrderCancelRecdByBroker, MessageCodes.SPDOrderCancelRMS}
                Case Else
                    aCodes = New MessageCodes() {MessageCodes.SPDOrderPlaceRecdByBroker, MessageCodes.SpdOrderPlaceRMS}
            End Select
            Dim iIndex As Integer = -1
            For i As Integer = 0 To m_alSpdOrders.Count - 1
                If stReq.ReqType <> eRequestType.Place AndAlso m_alSpdOrders(i).Status <> "Cancelled" AndAlso m_alSpdOrders(i).PendQty > 0 AndAlso
                    (m_alSpdOrders(i).BrokerOrderID = stReq.OldBrokerOrderID OrElse m_alSpdOrders(i).BrokerOrderID = stReq.BrokerOrderID) Then iIndex = i
            Next
            If iIndex >= 0 Then
                stReq.OldBrokerOrderID = m_alSpdOrders(iIndex).BrokerOrderID
                stReq.ExchOrderID = m_alSpdOrders(iIndex).ExchOrderID
            End If
            stReq.BrokerOrderID = NextBrokerOrderID()
            stReq.BrokerOrderTime = Now
            oConn.Send(aCodes(0), ToSpdConf(stReq, 0, ""))

            Dim sErr As String = ""
            Dim oLeg1 As clsMarket.clsScrip = g_objMarket.GetScrip(stReq.Leg1Inst.Token), oLeg2 As clsMarket.clsScrip = g_objMarket.GetScrip(stReq.Leg2Inst.Token)
            If Not Clients(oConn.UserID).Exists(Function(s) SameClient(s, stReq.ClientCode)) Then
                sErr = "Client " & stReq.ClientCode & " is not mapped to " & oConn.UserID
            ElseIf stReq.ReqType <> eRequestType.Place AndAlso iIndex < 0 Then
                sErr = "Spread order not found or no longer open"
            ElseIf oLeg1 Is Nothing OrElse oLeg2 Is Nothing OrElse oLeg1.Token = oLeg2.Token Then
                sErr = "Spread legs not found"
            ElseIf stReq.ReqType <> eRequestType.Cancel AndAlso stReq.Qty <= 0 Then
                sErr = "Quantity should be greater than zero"
            End If
            If sErr <> "" Then
                oConn.Send(MessageCodes.SpdOrderError, ToSpdConf(stReq, 2, sErr))
                Return
            End If
            oConn.Send(aCodes(1), ToSpdConf(stReq, 0, ""))
            oConn.Send(MessageCodes.SPDSentToExch, ToSpdConf(stReq, 0, ""))

            If stReq.ExchOrderID = 0 Then stReq.ExchOrderID = NextExchOrderID()
            stReq.ExchOrderTime = Now
            stReq.Status = If(stReq.ReqType = eRequestType.Cancel, "Cancelled", If(stReq.ReqType = eRequestType.Modify, "Modified", "Placed"))
            stReq.PendQty = If(stReq.ReqType = eRequestType.Cancel, 0, stReq.Qty)
            If iIndex >= 0 Then
                If stReq.ReqType = eRequestType.Cancel Then
                    Dim stOld As SPDOrderRequest = m_alSpdOrders(iIndex)
                    stOld.Status = "Cancelled"
                    stOld.PendQty = 0
                    stOld.BrokerOrderID = stReq.BrokerOrderID
                    stReq = stOld
                End If
                m_alSpdOrders(iIndex) = stReq
            Else
                m_alSpdOrders.Add(stReq)
            End If

            Dim stConf As SPDExchConf = SpdConfFields(New SPDExchConf, stReq, stReq.Status)
            stConf.DiscQty = stReq.DiscQty
            stConf.ExchOrderID = stReq.ExchOrderID
            stConf.ExchOrderTime = Now
            stConf.TimeInForce = stReq.TimeInForce
            stConf.ValidityDate = stReq.ValidityDate
            oConn.Send(MessageCodes.SpdExchConf, stConf)
            Log(oConn.Name & " spread " & stReq.ReqType.ToString & " " & stReq.BrokerOrderID & " " & stReq.Status)
            If stReq.PendQty > 0 Then TrySpdFill(If(iIndex >= 0, iIndex, m_alSpdOrders.Count - 1), oConn)
        End SyncLock
    End Sub

    ''' <summary>A spread order whose first leg buys trades once the spread's offer (far offer less
    ''' near bid, as the spread watch shows it) is at or below its price, one whose first leg sells
    ''' once the spread's bid is at or above it; a market spread at once. Each leg trades in full at
    ''' its touch, one trade each under the spread's exchange order ID.</summary>
    Private Sub TrySpdFill(ByVal iIndex As Integer, ByVal oConn As clsConn)
        Dim stOrd As SPDOrderRequest = m_alSpdOrders(iIndex)
        Dim oLeg1 As clsMarket.clsScrip = g_objMarket.GetScrip(stOrd.Leg1Inst.Token), oLeg2 As clsMarket.clsScrip = g_objMarket.GetScrip(stOrd.Leg2Inst.Token)
        Dim stSpd As SpdMW = If(oLeg1.Expiry <= oLeg2.Expiry, g_objMarket.GetSpdMW(oLeg1, oLeg2), g_objMarket.GetSpdMW(oLeg2, oLeg1))
        Dim bBuy As Boolean = stOrd.Leg1Inst.OrderType = eOrderType.Buy
        If Not stOrd.AtMarket AndAlso If(bBuy, stSpd.OffRate > stOrd.LimitPrice, stSpd.BidRate < stOrd.LimitPrice) Then Return
        Dim iTrdQty As Integer = stOrd.PendQty
        stOrd.TrdQty += iTrdQty
        stOrd.PendQty = 0
        stOrd.Status = "Fully Executed"
        stOrd.LastTradedTime = Now
        m_alSpdOrders(iIndex) = stOrd
        For Each stLeg As InstrumentInfo In New InstrumentInfo() {stOrd.Leg1Inst, stOrd.Leg2Inst}
            Dim oScrip As clsMarket.clsScrip = g_objMarket.GetScrip(stLeg.Token)
            m_iTradeID += 1
            Dim st As New TradeConf
            st.ReqType = eRequestType.Place
            st.Segment = stOrd.Segment
            st.OrderType = stLeg.OrderType
            st.Token = stLeg.Token
            st.OrderQty = stOrd.Qty
            st.TrdQty = iTrdQty
            st.TrdPrice = g_objMarket.GetFillPrice(oScrip, stLeg.OrderType = eOrderType.Buy, True, 0)
            st.ClientCode = stOrd.ClientCode
            st.OrderRequesterCode = stOrd.OrderRequesterCode
            st.BrokerOrderID = stOrd.BrokerOrderID
            st.ExchOrderID = stOrd.ExchOrderID
            st.ExchTradeID = m_iTradeID
            st.ExchTradeTime = Now
            st.OrdUpdTime = Now
            st.ProdType = stOrd.ProdType
            st.ClientType = stOrd.ClientType
            st.Status = "Fully Executed"
            m_alTrades.Add(st)
            Log("Trade " & m_iTradeID & " (spread " & stOrd.BrokerOrderID & "): " & stOrd.ClientCode & " " & stLeg.OrderType.ToString & " " & iTrdQty * oScrip.MktLot & " " & oScrip.Symbol & " @ " & st.TrdPrice)
            SendTrade(oConn, st)
        Next
    End Sub

    Private Function ToSpdConf(ByVal stReq As SPDOrderRequest, ByVal iStatus As Short, ByVal sMsg As String) As SpdOrderConf
        Dim st As SpdOrderConf = SpdConfFields(New SpdOrderConf, stReq, sMsg)
        st.LocalOrderID = stReq.LocalOrderID
        st.BrokerOrderTime = stReq.BrokerOrderTime
        st.LocalStratID = stReq.LocalStratID
        st.Status = iStatus
        Return st
    End Function

    ''' <summary>The fields a spread's order confirmation and its exchange confirmation take alike
    ''' from the request, set late-bound on st (a boxed SpdOrderConf or SPDExchConf); the segment
    ''' before the price it scales.</summary>
    Private Function SpdConfFields(ByVal st As Object, ByVal stReq As SPDOrderRequest, ByVal sMsg As String) As Object
        st.ReqType = stReq.ReqType
        st.Segment = stReq.Segment
        st.Leg1OrderType = stReq.Leg1Inst.OrderType
        st.Leg2OrderType = stReq.Leg2Inst.OrderType
        st.Leg1Token = stReq.Leg1Inst.Token
        st.Leg2Token = stReq.Leg2Inst.Token
        st.ClientCode = stReq.ClientCode
        st.OrderRequesterCode = stReq.OrderRequesterCode
        st.BrokerOrderID = stReq.BrokerOrderID
        st.StratID = stReq.StratID
        st.QtyType = stReq.QtyType
        st.Qty = stReq.Qty
        st.MarketLot = stReq.MarketLot
        st.Price = stReq.LimitPrice
        st.Msg = sMsg
        st.ClientType = stReq.ClientType
        Return st
    End Function
#End Region

#Region "Books"
    Public Sub SendOrderBook(ByVal oConn As clsConn, ByVal sClientCode As String)
        oConn.SendPages(MessageCodes.OrderReport, GetOrders(sClientCode), OrdersReportRes.cNOOFRECS, Function(a, b) New OrdersReportRes With {.Data = a, .DownloadComplete = b})
    End Sub

    Public Sub SendTradeBook(ByVal oConn As clsConn, ByVal sClientCode As String)
        oConn.SendPages(MessageCodes.TradeReport, GetTrades(sClientCode), TradesReportRes.cNOOFRECS, Function(a, b) New TradesReportRes With {.Data = a, .DownloadComplete = b})
    End Sub

    Public Sub SendSpdOrderBook(ByVal oConn As clsConn, ByVal sClientCode As String)
        Dim al As List(Of SPDOrderRequest)
        SyncLock m_oLock
            al = m_alSpdOrders.Where(Function(st) SameClient(st.ClientCode, sClientCode)).ToList
        End SyncLock
        oConn.SendPages(MessageCodes.SpdOrderReport, al, SPDOrdersReportRes.cNOOFRECS, Function(a, b) New SPDOrdersReportRes With {.Data = a, .DownloadComplete = b})
    End Sub
#End Region
End Class
