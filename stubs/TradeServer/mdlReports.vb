' Stand-in for the broker's reports, RMS and admin answers: margin statement and breakup, margin
' summaries, holdings, order activity, query books, combined report, bad orders, the margin and
' limit updates (update margin, ad hoc limit upload), and the exchange and HO messages at login.
' Each answer is computed from the users, the books of clsOrders and the quotes of clsMarket. Every
' account opens with the same ledger balance; updates change its ad hoc margin, multiplier and limits.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom
Imports GalneVex.mdlAdmin
Imports GalneVex.mdlHawkeye

Public Module mdlReports
    Public Const cOPENINGLEDGER As Double = 500000

    Public Class clsAccount
        Public LedBal As Double = cOPENINGLEDGER
        Public Adhoc, MgrMgn, PendOrdLimit As Double
        Public MgnMult As Single = 1
        Public Limits As New Hashtable
    End Class

    ''' <summary>What the books give for one client: per token the bought and sold quantity (shares) and
    ''' value, and the margins of open positions and pending orders by segment kind.</summary>
    Private Class clsPosn
        Public BuyQty, SellQty As Integer
        Public BuyVal, SellVal, MBOP, MBPO As Double
        Public Scrip As clsMarket.clsScrip
        Public ReadOnly Property NetQty As Integer
            Get
                Return BuyQty - SellQty
            End Get
        End Property
        Public ReadOnly Property PL As Double
            Get
                Return SellVal - BuyVal + NetQty * Scrip.Last
            End Get
        End Property
    End Class

    Private m_htAccounts As Hashtable = Hashtable.Synchronized(New Hashtable(StringComparer.OrdinalIgnoreCase))
    Private m_htUploads As Hashtable = Hashtable.Synchronized(New Hashtable)
    Private m_htHOMsgs As Hashtable = Hashtable.Synchronized(New Hashtable(StringComparer.OrdinalIgnoreCase))

    Public Function Account(ByVal sClient As String) As clsAccount
        SyncLock m_htAccounts.SyncRoot
            If Not m_htAccounts.ContainsKey(sClient.Trim) Then m_htAccounts(sClient.Trim) = New clsAccount
            Return CType(m_htAccounts(sClient.Trim), clsAccount)
        End SyncLock
    End Function

    ''' <summary>The margin rate of a segment: cash 20%, F&O 15%, others 10%.</summary>
    Private Function MgnRate(ByVal Seg As ExchSegment) As Double
        Return If(Seg = ExchSegment.NSECash, 0.2, If(Seg = ExchSegment.NSEFO, 0.15, 0.1))
    End Function

    ''' <summary>A client sees himself; any other user (proprietary, super, branch) every client of users.txt.</summary>
    Public Function Clients(ByVal sUserID As String) As List(Of String)
        Dim al As New List(Of String) From {GetUser(sUserID).UserID}
        If GetUser(sUserID).ClientType = 1 Then Return al
        For Each oUser As clsUser In AllUsers()
            If oUser.ClientType = 1 AndAlso Not al.Contains(oUser.UserID) Then al.Add(oUser.UserID)
        Next
        Return al
    End Function

    Private Function Allowed(ByVal oConn As clsConn, ByVal sClient As String) As Boolean
        Return Clients(oConn.UserID).Exists(Function(s) SameClient(s, sClient))
    End Function

    Private Function Positions(ByVal sClient As String) As Dictionary(Of UInteger, clsPosn)
        Dim ht As New Dictionary(Of UInteger, clsPosn)
        Dim fnPosn = Function(uToken As UInteger) As clsPosn
                         If Not ht.ContainsKey(uToken) Then ht(uToken) = New clsPosn With {.Scrip = g_objMarket.GetScrip(uToken)}
                         Return ht(uToken)
                     End Function
        For Each st As TradeConf In g_objOrders.GetTrades(sClient)
            Dim o As clsPosn = fnPosn(st.Token)
            If st.OrderType = eOrderType.Buy Then
                o.BuyQty += st.TrdQty * o.Scrip.MktLot : o.BuyVal += st.TrdQty * o.Scrip.MktLot * CDbl(st.TrdPrice)
            Else
                o.SellQty += st.TrdQty * o.Scrip.MktLot : o.SellVal += st.TrdQty * o.Scrip.MktLot * CDbl(st.TrdPrice)
            End If
        Next
        For Each o As clsPosn In ht.Values
            o.MBOP = Math.Abs(o.NetQty) * o.Scrip.Last * MgnRate(o.Scrip.Segment)
        Next
        For Each st As OrderRequest In g_objOrders.GetOrders(sClient)
            If st.PendQty <= 0 OrElse st.Status.StartsWith("Rejected") Then Continue For
            Dim o As clsPosn = fnPosn(st.Token)
            o.MBPO += st.PendQty * o.Scrip.MktLot * If(st.AtMarket, o.Scrip.Last, st.LimitPrice) * MgnRate(o.Scrip.Segment)
        Next
        Return ht
    End Function

    ''' <summary>The statement of one client, as the margin report carries it.</summary>
    Public Function MarginInfo(ByVal sClient As String, ByVal Seg As ExchSegment) As MarginInfoResponse
        Dim oAcc As clsAccount = Account(sClient)
        Dim st As New MarginInfoResponse
        st.ClientCode = sClient
        st.Seg = Seg
        st.LedBal = oAcc.LedBal
        st.Adhoc = oAcc.Adhoc + oAcc.MgrMgn
        st.MgnMult = oAcc.MgnMult
        st.ExpMult = oAcc.MgnMult
        For Each o As clsPosn In Positions(sClient).Values
            st.PL += o.PL
            Select Case o.Scrip.Segment
                Case ExchSegment.NSECash
                    st.MBOPCash += o.MBOP : st.MBPOCash += o.MBPO
                Case ExchSegment.NSEFO
                    st.MBOPFno += o.MBOP : st.MBPOFno += o.MBPO
                Case Else
                    st.MBOPOth += o.MBOP : st.MBPOOth += o.MBPO
            End Select
        Next
        st.ActMgn = st.UtilMgn
        st.AvlbMgn = st.InitMgn - st.UtilMgn
        Return st
    End Function

    Public Sub OnMessage(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)
        Select Case MsgCd
            Case MessageCodes.REQ_MARGIN
                Dim stReq As MgnReq = CType(Bytes2Struct(byBody, GetType(MgnReq)), MgnReq)
                If Allowed(oConn, stReq.ClientCode) Then oConn.Send(MessageCodes.MarginReport, MarginInfo(stReq.ClientCode, stReq.Seg))
            Case MessageCodes.REQ_MARGIN_DETAILS
                SendMgnDet(oConn, ClientOf(byBody))
            Case MessageCodes.REQ_HOLDING
                SendHoldings(oConn, CType(Bytes2Struct(byBody, GetType(HoldingRequest)), HoldingRequest).ClientCode)
            Case MessageCodes.ACTIVITY
                Dim sClient As String = CType(Bytes2Struct(byBody, GetType(OrdersTradesReportRequest)), OrdersTradesReportRequest).ClientCode
                If Allowed(oConn, sClient) Then oConn.SendTable(MessageCodes.ActivityReport, ActivityTable(sClient))
            Case MessageCodes.QRY_BOOKS
                SendQryBook(oConn, CType(Bytes2Struct(byBody, GetType(QryBooks)), QryBooks))
            Case MessageCodes.ProcessComboReport
                SendCombRep(oConn)
            Case MessageCodes.BadOrders
                oConn.SendTable(MessageCodes.BadOrders, BadOrdersTable(oConn))
            Case MessageCodes.REQ_CLIENT_MARGIN_DETAILS
                SendMarginDetails(oConn, ClientOf(byBody))
            Case MessageCodes.REQ_LIMITS
                Dim sClient As String = ClientOf(byBody)
                If Not Allowed(oConn, sClient) Then Return
                For Each Seg As ExchSegment In g_objMarket.Segments
                    oConn.Send(MessageCodes.ReqLimit, Limits(sClient, Seg))
                Next
            Case MessageCodes.REQ_MAX_PEND_LIMIT
                Dim sClient As String = ClientOf(byBody)
                If Not Allowed(oConn, sClient) Then Return
                Dim st As New ClientDetails
                st.ClientCode = GetUser(sClient).UserID
                st.ClientName = GetUser(sClient).Name
                st.PendOrdLimit = Account(sClient).PendOrdLimit
                oConn.Send(MessageCodes.PendOrderLimit, st)
            Case MessageCodes.REQ_MODIFY_MARGIN
                Dim stUpd As UpdateMargin = CType(Bytes2Struct(byBody, GetType(UpdateMargin)), UpdateMargin)
                If CanUpdate(oConn, stUpd.ClientCode, MessageCodes.SAOReqmodmrgn) Then
                    Account(stUpd.ClientCode).Adhoc = stUpd.Adhoc
                    Account(stUpd.ClientCode).MgrMgn = stUpd.MgrMgn
                    Updated(oConn, stUpd.ClientCode, MessageCodes.SAOReqmodmrgn, "Ad hoc " & stUpd.Adhoc.ToString("0.00") & ", manager margin " & stUpd.MgrMgn.ToString("0.00"))
                End If
            Case MessageCodes.UPD_LIMITS, MessageCodes.UPD_PEND_ORD_LIMIT
                Dim stData As ClientData = CType(Bytes2Struct(byBody, GetType(ClientData)), ClientData)
                Dim sClient As String = stData.CD.ClientCode
                If Not CanUpdate(oConn, sClient, MessageCodes.SAobjReturnMsg) Then Return
                If MsgCd = MessageCodes.UPD_PEND_ORD_LIMIT Then
                    Account(sClient).PendOrdLimit = stData.CD.PendOrdLimit
                    Updated(oConn, sClient, MessageCodes.UPD_PEND_ORD_LIMIT, "Pending order limit of " & sClient & " is " & stData.CD.PendOrdLimit.ToString("0.00"))
                Else
                    For Each stLD As LimitDetails In stData.LD
                        If stLD.ClientCode <> "" Then Account(sClient).Limits(CType(stLD.Segment, ExchSegment)) = stLD
                    Next
                    Updated(oConn, sClient, MessageCodes.SAobjReturnMsg, "Limits saved")
                End If
            Case MessageCodes.AdHocLimit
                TakeAdhocUpload(oConn, CType(Bytes2Struct(byBody, GetType(ByteData)), ByteData))
        End Select
    End Sub

    Private Function ClientOf(ByVal byBody() As Byte) As String
        Return CType(Bytes2Struct(byBody, GetType(ClientCode)), ClientCode).ClientCode
    End Function

    Private Sub SendMgnDet(ByVal oConn As clsConn, ByVal sClient As String)
        If Not Allowed(oConn, sClient) Then Return
        Dim al As New List(Of MgnDetScripWise)
        For Each o As clsPosn In Positions(sClient).Values
            Dim st As New MgnDetScripWise
            st.Token = o.Scrip.Token
            st.Symbol = o.Scrip.Symbol
            Select Case o.Scrip.Segment
                Case ExchSegment.NSECash
                    st.MBOPCash = o.MBOP : st.MBPOCash = o.MBPO
                Case ExchSegment.NSEFO
                    st.MBOPFno = o.MBOP : st.MBPOFno = o.MBPO
                Case Else
                    st.MBOPOth = o.MBOP : st.MBPOOth = o.MBPO
            End Select
            st.ActMgn = o.MBOP + o.MBPO
            al.Add(st)
        Next
        oConn.SendPages(MessageCodes.MgnDetReport, al, MarginInfoDetail.cNOOFRECS, Function(a, b) New MarginInfoDetail With {.ClientCode = sClient, .Data = a, .DownloadComplete = b})
    End Sub

    ''' <summary>Holdings are the cash scrips bought or sold for delivery today: the stand-in
    ''' carries nothing from earlier days, so the beginning-of-day quantity is none.</summary>
    Private Sub SendHoldings(ByVal oConn As clsConn, ByVal sClient As String)
        If Not Allowed(oConn, sClient) Then Return
        Dim htHold As New Dictionary(Of UInteger, HoldingData)
        For Each st As TradeConf In g_objOrders.GetTrades(sClient)
            If st.Segment <> ExchSegment.NSECash OrElse st.ProdType <> eProdType.Delivery Then Continue For
            Dim stH As HoldingData = If(htHold.ContainsKey(st.Token), htHold(st.Token), New HoldingData With {.NSECode = st.Token})
            If st.OrderType = eOrderType.Buy Then stH.BuyMargin += st.TrdQty Else stH.SoldInNSE += st.TrdQty
            htHold(st.Token) = stH
        Next
        oConn.SendPages(MessageCodes.HoldingReport, htHold.Values.ToList, HoldingResponse.cNOOFRECS, Function(a, b) New HoldingResponse With {.ClientCode = sClient, .Data = a, .DownloadComplete = b})
    End Sub

    ''' <summary>One row per order in its latest state and one per trade, quantities in shares (lots
    ''' times the lot size) as the terminal's books show them.</summary>
    Private Function ActivityTable(ByVal sClient As String) As DataTable
        Dim dt As New DataTable("Activity")
        For Each sCol As String In New String() {"ClientCode", "Segment", "Symbol", "Series", "Expiry", "Strike", "OptType", "BS", "Qty", "DiscQty", "PendQty", "TrdQty",
                                                 "Rate", "SLTriggerRate", "AtMarket", "WithSL", "ProdType", "Status", "Remarks", "BrokerOrderID", "ExchOrderID", "TradeID",
                                                 "TradePrice", "BrokerOrderTime", "ExchOrderTime", "ValidityDate", "TimeInForce", "OrderRequesterCode", "Token", "MktLot", "App", "LocalOrderID", "LastModifiedTime"}
            dt.Columns.Add(sCol, If(sCol.EndsWith("Time") OrElse sCol = "ValidityDate", GetType(Date), If(sCol.EndsWith("Rate") OrElse sCol.EndsWith("Price") OrElse sCol = "Strike", GetType(Double), GetType(String))))
        Next
        For Each st As OrderRequest In g_objOrders.GetOrders(sClient)
            Dim o As clsMarket.clsScrip = g_objMarket.GetScrip(st.Token)
            dt.Rows.Add(st.ClientCode, st.Segment.ToString, o.Symbol, o.Series, If(o.Expiry = Date.MinValue, "", o.Expiry.ToString("ddMMMyy")), o.Strike, o.CPType, If(st.OrderType = eOrderType.Buy, "B", "S"),
                        st.Qty * o.MktLot, st.DiscQty * o.MktLot, st.PendQty * o.MktLot, st.TrdQty * o.MktLot, st.LimitPrice, st.TriggerPrice, If(st.AtMarket, "Y", "N"), If(st.StopLoss, "Y", "N"), st.ProdType.ToString, st.Status, st.Msg,
                        st.BrokerOrderID, st.ExchOrderID, "", 0, st.BrokerOrderTime, If(st.ExchOrderID = 0, CObj(DBNull.Value), st.ExchOrderTime), If(st._ValidityDate = 0, CObj(DBNull.Value), st.ValidityDate),
                        st.TimeInForce.ToString, st.OrderRequesterCode, st.Token, o.MktLot, st.AppID.ToString, st.LocalOrderID, If(st.LastModifiedTime.Year < 2000, CObj(DBNull.Value), st.LastModifiedTime))
        Next
        For Each st As TradeConf In g_objOrders.GetTrades(sClient)
            Dim o As clsMarket.clsScrip = g_objMarket.GetScrip(st.Token)
            dt.Rows.Add(st.ClientCode, st.Segment.ToString, o.Symbol, o.Series, If(o.Expiry = Date.MinValue, "", o.Expiry.ToString("ddMMMyy")), o.Strike, o.CPType, If(st.OrderType = eOrderType.Buy, "B", "S"),
                        st.OrderQty * o.MktLot, 0, st.PendQty * o.MktLot, st.TrdQty * o.MktLot, st.TrdPrice, 0, If(st.AtMarket, "Y", "N"), If(st.WithSL, "Y", "N"), st.ProdType.ToString, "Traded", "",
                        st.BrokerOrderID, st.ExchOrderID, st.ExchTradeID, st.TrdPrice, DBNull.Value, st.ExchTradeTime, DBNull.Value,
                        "", st.OrderRequesterCode, st.Token, o.MktLot, "", "", st.OrdUpdTime)
        Next
        Return dt
    End Function

    ''' <summary>The order book, trade book or net position (built by the terminal from the
    ''' trades) of one client in one segment and product (an order placed with none counts as any).</summary>
    Private Sub SendQryBook(ByVal oConn As clsConn, ByVal stQB As QryBooks)
        If Not Allowed(oConn, stQB.ClientCode) Then Return
        Dim fnSeg = Function(Seg As ExchSegment, Prod As eProdType) (stQB.Seg = ExchSegment.All OrElse Seg = stQB.Seg) AndAlso (Prod = stQB.ProdType OrElse Prod = eProdType.None)
        If stQB.Rep = eRepType.OrderBook Then
            Dim al As List(Of OrderRequest) = g_objOrders.GetOrders(stQB.ClientCode).Where(Function(st) fnSeg(st.Segment, st.ProdType)).ToList
            oConn.SendPages(MessageCodes.QryOrdBk, al, OrdersReportRes.cNOOFRECS, Function(a, b) New OrdersReportRes With {.Data = a, .DownloadComplete = b})
        Else
            Dim al As List(Of TradeConf) = g_objOrders.GetTrades(stQB.ClientCode).Where(Function(st) fnSeg(st.Segment, st.ProdType)).ToList
            oConn.SendPages(If(stQB.Rep = eRepType.TradeBook, MessageCodes.QryTrdBk, MessageCodes.QryNetPosn), al, TradesReportRes.cNOOFRECS,
                            Function(a, b) New TradesReportRes With {.Data = a, .DownloadComplete = b})
        End If
    End Sub

    ''' <summary>A row per client the user sees, in pages of 40.</summary>
    Private Sub SendCombRep(ByVal oConn As clsConn)
        Dim al As New List(Of NFNOSegment)
        For Each sClient As String In Clients(oConn.UserID)
            Dim stM As MarginInfoResponse = MarginInfo(sClient, ExchSegment.All)
            Dim st As New NFNOSegment
            st.BranchName = "Head Office" : st.BranchCode = "HO" : st.FamilyCode = sClient : st.GroupCode = "" : st.RMCode = ""
            st.ClientCode = sClient : st.ClientName = GetUser(sClient).Name : st.Category = "" : st.SalesPerson = ""
            st.CashLedBal = stM.LedBal : st.Ledger = stM.LedBal
            For Each o As clsPosn In Positions(sClient).Values
                If o.Scrip.Segment = ExchSegment.NSECash Then st.CashMTM += o.PL Else st.FNOM2M += o.PL
            Next
            st.TotMTM = stM.PL
            st.Exposure = stM.MBOPCash + stM.MBPOCash
            st.Span = stM.MBOPFno + stM.MBPOFno
            st.TotalReq = stM.UtilMgn
            st.FinalLedgerBal = stM.LedBal + stM.PL
            st.BODRMSLmt = stM.InitMgn
            st.IncrDecMargin = stM.Adhoc
            st.FNOM2MbkdPL = stM.AvlbMgn
            st.ActRisk = stM.AvlbMgn
            al.Add(st)
        Next
        Dim i As Integer = 0
        Do
            Dim stRes As New NFNOSegResponse
            stRes.NFNOSegment = New NFNOSegment(NFNOSegResponse.cNoOfRecs - 1) {}
            stRes.NoOfRecs = CShort(Math.Min(NFNOSegResponse.cNoOfRecs, al.Count - i))
            al.CopyTo(i, stRes.NFNOSegment, 0, stRes.NoOfRecs)
            i += stRes.NoOfRecs
            stRes.TotRecs = al.Count
            stRes.LastPkt = i >= al.Count
            oConn.Send(MessageCodes.ProcessComboReport, stRes)
        Loop While i < al.Count
    End Sub

    ''' <summary>The orders the stand-in rejected, of the clients the user sees.</summary>
    Private Function BadOrdersTable(ByVal oConn As clsConn) As DataTable
        Dim dt As New DataTable("BadOrders")
        For Each sCol As String In New String() {"ClientCode", "OrdReqCode", "App", "ScripCode", "ScripName", "Segment", "Category", "BS", "Qty", "AtMkt", "Rate", "WithSL",
                                                 "TrgrPr", "SLTrgrd", "TrdQty", "AvgTrdPrice", "BrokerOrderID", "ExchOrderID", "LastExchTime", "Status", "Remarks", "PendQty", "ProdType"}
            dt.Columns.Add(sCol, If(sCol = "LastExchTime", GetType(Date), If(sCol = "Rate" OrElse sCol = "TrgrPr" OrElse sCol = "AvgTrdPrice", GetType(Double), GetType(String))))
        Next
        For Each sClient As String In Clients(oConn.UserID)
            For Each st As OrderRequest In g_objOrders.GetOrders(sClient)
                If Not st.Status.StartsWith("Rejected") Then Continue For
                Dim o As clsMarket.clsScrip = g_objMarket.GetScrip(st.Token)
                dt.Rows.Add(st.ClientCode, st.OrderRequesterCode, st.AppID.ToString, st.Token, If(o Is Nothing, "", o.Symbol & " " & o.Series), GetExch(st.Segment) & GetExchType(st.Segment), "",
                            If(st.OrderType = eOrderType.Sell, "S", "B"), st.Qty, If(st.AtMarket, "Y", "N"), st.LimitPrice, If(st.StopLoss, "Y", "N"),
                            st.TriggerPrice, "N", st.TrdQty, 0, st.BrokerOrderID, st.ExchOrderID, st.BrokerOrderTime, st.Status, st.Msg, st.PendQty, CInt(st.ProdType))
            Next
        Next
        Return dt
    End Function

    Private Sub SendMarginDetails(ByVal oConn As clsConn, ByVal sClient As String)
        If Not Allowed(oConn, sClient) Then Return
        Dim stM As MarginInfoResponse = MarginInfo(sClient, ExchSegment.All)
        Dim st As New MarginDetails
        st.ClientCode = GetUser(sClient).UserID
        st.LedBal = stM.LedBal
        st.Adhoc = Account(sClient).Adhoc
        st.MgrMgn = Account(sClient).MgrMgn
        st.MBOP = stM.MBOP
        st.MBPO = stM.MBPO
        st.InitMgn = stM.InitMgn
        st.AvlbMgn = stM.AvlbMgn
        st.ExpMult = stM.MgnMult
        st.PL = stM.PL
        oConn.Send(MessageCodes.MarginDetails, st)
    End Sub

    ''' <summary>The limits kept for a segment, else ones drawn from the client's margin.</summary>
    Private Function Limits(ByVal sClient As String, ByVal Seg As ExchSegment) As LimitDetails
        If Account(sClient).Limits.ContainsKey(Seg) Then Return CType(Account(sClient).Limits(Seg), LimitDetails)
        Dim dInit As Double = MarginInfo(sClient, Seg).InitMgn
        Return New LimitDetails With {.ClientCode = GetUser(sClient).UserID, .Segment = Seg, .TransLimit = dInit, .BuyLimit = dInit / MgnRate(Seg),
                                      .SellLimit = dInit / MgnRate(Seg), .ExpLimit = dInit / MgnRate(Seg), .TOverLimit = 10 * dInit / MgnRate(Seg), .CreatedBy = "STANDIN"}
    End Function

    ''' <summary>A client cannot change margins or limits; the others can, for the clients they see.</summary>
    Private Function CanUpdate(ByVal oConn As clsConn, ByVal sClient As String, ByVal MsgCd As MessageCodes) As Boolean
        If GetUser(oConn.UserID).ClientType <> 1 AndAlso Allowed(oConn, sClient) Then Return True
        oConn.Send(MessageCodes.RetMsg, New ReturnMsg With {.MsgCd = MsgCd, .ClientCode = sClient, .ActionBy = oConn.UserID, .Success = False,
                                                             .Msg = oConn.UserID & " may not update " & sClient})
        Return False
    End Function

    ''' <summary>Acknowledges an update, and tells the client on his HO pane.</summary>
    Private Sub Updated(ByVal oConn As clsConn, ByVal sClient As String, ByVal MsgCd As MessageCodes, ByVal sMsg As String)
        Log(oConn.Name & " " & MsgCd.ToString & " " & sClient & ": " & sMsg)
        oConn.Send(MessageCodes.RetMsg, New ReturnMsg With {.MsgCd = MsgCd, .ClientCode = sClient, .ActionBy = oConn.UserID, .Success = True, .Msg = sMsg})
        Dim oClientConn As clsConn = GetRCConn(sClient)
        If oClientConn IsNot Nothing Then SendHOMsg(oClientConn, sMsg & " (by " & oConn.UserID & ")")
    End Sub

    ''' <summary>The upload is a table of ClientCode, Adhoc and MgnMult in chunks; rows without an
    ''' ad hoc amount (the uploader's own row) are skipped.</summary>
    Private Sub TakeAdhocUpload(ByVal oConn As clsConn, ByVal stChunk As ByteData)
        If Not m_htUploads.ContainsKey(oConn) Then m_htUploads(oConn) = New clsSendRecvDT
        Dim oRecv As clsSendRecvDT = CType(m_htUploads(oConn), clsSendRecvDT)
        oRecv.Add(stChunk)
        If Not oRecv.SendComp Then Return
        Dim dt As DataTable = oRecv.GetDT(True)
        m_htUploads.Remove(oConn)
        Dim alDone As New List(Of String), alRefused As New List(Of String)
        For Each dr As DataRow In dt.Rows
            If IsDBNull(dr("Adhoc")) Then Continue For
            Dim sClient As String = dr("ClientCode").ToString.Trim
            If GetUser(sClient) Is Nothing OrElse GetUser(oConn.UserID).ClientType = 1 OrElse Not Allowed(oConn, sClient) Then
                alRefused.Add(sClient)
                Continue For
            End If
            Account(sClient).Adhoc = CDbl(dr("Adhoc"))
            If Not IsDBNull(dr("MgnMult")) AndAlso CSng(dr("MgnMult")) > 0 Then Account(sClient).MgnMult = CSng(dr("MgnMult"))
            alDone.Add(sClient)
        Next
        Dim sMsg As String = "Ad hoc limit applied to " & alDone.Count & " client(s)" & If(alDone.Count > 0, ": " & String.Join(", ", alDone), "") &
                             If(alRefused.Count > 0, "; refused for " & String.Join(", ", alRefused), "")
        Log(oConn.Name & " " & sMsg)
        oConn.Send(MessageCodes.RetMsg, New ReturnMsg With {.MsgCd = MessageCodes.AdHocLimit, .ClientCode = oConn.UserID, .ActionBy = oConn.UserID, .Success = alDone.Count > 0, .Msg = sMsg})
    End Sub

#Region "At login and while connected"
    ''' <summary>At login: each segment's market status as an exchange message; then the margin
    ''' summaries every few seconds while connected.</summary>
    Public Sub OnLogin(ByVal oConn As clsConn)
        Threading.ThreadPool.QueueUserWorkItem(
            Sub()
                Try
                    Threading.Thread.Sleep(3000)
                    For Each Seg As ExchSegment In g_objMarket.Segments
                        Dim st As New ExchMsgs
                        st.Segment = Seg
                        st.Msg = GetExch(Seg) & GetExchType(Seg) & ": the normal market has opened for trading"
                        st.MsgDT = Now
                        oConn.Send(MessageCodes.ExchMsgs, st)
                    Next
                    Do While oConn.IsOpen
                        Dim dt As DataTable = MgnSummTable(oConn)
                        oConn.SendTable(MessageCodes.MgnSumm1, dt)
                        ' High alert: the clients that have used 60% or more of their deposit.
                        Dim dtHA As DataTable = dt.Clone
                        For Each dr As DataRow In dt.Rows
                            If CDbl(dr("DepositUsed")) >= 0.6 * CDbl(dr("Deposit")) * CDbl(dr("ExpMult")) Then dtHA.ImportRow(dr)
                        Next
                        oConn.SendTable(MessageCodes.HAMgnSumm1, dtHA)
                        Threading.Thread.Sleep(5000)
                    Loop
                Catch ex As Exception
                    Log(oConn.Name & " margin summaries: " & ex.Message)
                End Try
            End Sub)
    End Sub

    ''' <summary>A live HO message on the interactive connection; kept for the list the terminal
    ''' asks the broadcast server for when it connects.</summary>
    Private Sub SendHOMsg(ByVal oConn As clsConn, ByVal sMsg As String)
        Dim st As New HOMsgsStruct With {.MsgDT = SecondsFrom1980(Now), .CallMsg = sMsg}
        SyncLock m_htHOMsgs.SyncRoot
            If Not m_htHOMsgs.ContainsKey(oConn.UserID) Then m_htHOMsgs(oConn.UserID) = New List(Of HOMsgsStruct)
            CType(m_htHOMsgs(oConn.UserID), List(Of HOMsgsStruct)).Add(st)
        End SyncLock
        oConn.Send(MessageCodes.NewHOMsg, st)
    End Sub

    ''' <summary>The HO messages of the day (broadcast server): the user's margin now, then those kept.</summary>
    Public Sub SendHOMsgs(ByVal oConn As clsConn)
        Dim al As New List(Of HOMsgsStruct) From {New HOMsgsStruct With {.MsgDT = SecondsFrom1980(Now),
            .CallMsg = "Margin available to " & oConn.UserID & ": " & MarginInfo(oConn.UserID, ExchSegment.All).AvlbMgn.ToString("#,##0.00")}}
        SyncLock m_htHOMsgs.SyncRoot
            If m_htHOMsgs.ContainsKey(oConn.UserID) Then al.InsertRange(0, CType(m_htHOMsgs(oConn.UserID), List(Of HOMsgsStruct)))
        End SyncLock
        Log(oConn.Name & " HO messages: " & al.Count)
        For i As Integer = 0 To al.Count - 1
            oConn.Send(CType(391, MessageCodes), New AllHOMsgsResponse With {.Msgs = New HOMsgsStruct() {al(i)}, .DownloadComplete = (i = al.Count - 1)})
        Next
    End Sub

    Private Function MgnSummTable(ByVal oConn As clsConn) As DataTable
        Dim dt As New DataTable("MgnSumm")
        For Each sCol As String In New String() {"ClientCode", "Deposit", "ExpMult", "DepositUsed", "ActMgn", "BkdPL", "MTMPL", "LedBal", "AutoSqOff", "SysSqOff"}
            dt.Columns.Add(sCol, If(sCol = "ClientCode" OrElse sCol = "SysSqOff", GetType(String), GetType(Double)))
        Next
        For Each sClient As String In Clients(oConn.UserID)
            Dim st As MarginInfoResponse = MarginInfo(sClient, ExchSegment.All)
            Dim dBkd As Double = 0
            For Each o As clsPosn In Positions(sClient).Values
                dBkd += Math.Min(o.BuyQty, o.SellQty) * (If(o.SellQty > 0, o.SellVal / o.SellQty, 0) - If(o.BuyQty > 0, o.BuyVal / o.BuyQty, 0))
            Next
            dt.Rows.Add(GetUser(sClient).UserID, st.LedBal + st.Adhoc, st.MgnMult, st.UtilMgn, st.ActMgn, Math.Round(dBkd, 2), Math.Round(st.PL - dBkd, 2), st.LedBal, 0, "N")
        Next
        Return dt
    End Function
#End Region
End Module

Partial Public Class clsOrders
    ''' <summary>The client's orders of the day as their requests (latest state, rejected ones too).</summary>
    Public Function GetOrders(ByVal sClient As String) As List(Of OrderRequest)
        SyncLock m_oLock
            Return m_alOrders.Select(Function(o) o.Req).Where(Function(st) SameClient(st.ClientCode, sClient)).ToList
        End SyncLock
    End Function

    Public Function GetTrades(ByVal sClient As String) As List(Of TradeConf)
        SyncLock m_oLock
            Return m_alTrades.Where(Function(st) SameClient(st.ClientCode, sClient)).ToList
        End SyncLock
    End Function
End Class
