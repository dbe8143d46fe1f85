' Stand-in for the broker's market statistics, all worked out from the scrips of clsMarket:
' indices (a price-weighted ratio of their cash constituents to their previous closes) and the
' index groups, advance/decline counts, top gainers, losers and most traded, market close
' statistics, SPAN and exposure margins, the pivot data, and events raised by the ticks.
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Public Module mdlMarketStats
    ' Index code, name and its NSE cash constituents (empty: every cash scrip); the previous closes are
    ' scrips.csv's (IdxClose).
    Private ReadOnly m_aIndices As Object(,) = {{eIndices.NIFTY50, "NIFTY 50", ""},
        {eIndices.NIFTYBANK, "NIFTY BANK", "HDFCBANK,SBIN"}, {eIndices.NIFTYIT, "NIFTY IT", "TCS,INFY"}}
    ' SPAN and exposure rates of the contract value, index and stock underlyings.
    Private Const cSPAN_IDX As Single = 0.12F, cSPAN_STK As Single = 0.18F, cEXP_IDX As Single = 0.03F, cEXP_STK As Single = 0.05F
    Private m_htIdxRange As New Hashtable    ' index code -> {high, low}
    Private m_htPrev As New Hashtable        ' token -> the MktWatch of the previous tick
    Private m_htEventTokens As New Hashtable ' connection -> tokens whose events it asked for
    Private m_hsFullBatch As New HashSet(Of clsConn) ' connections whose last request batch was full (100)

    ''' <summary>Broadcast requests (one-line Case entries in mdlBC.OnMessage).</summary>
    Public Sub OnBC(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)
        Select Case MsgCd
            Case MessageCodes.REQ_INDICES
                SendIndices(oConn)
            Case MessageCodes.TopGainerRequest, MessageCodes.TopLoserRequest
                Dim Seg As ExchSegment = CType(Bytes2Struct(byBody, GetType(TopGainerLoserRequest)), TopGainerLoserRequest).Segment
                Dim iSign As Integer = If(MsgCd = MessageCodes.TopGainerRequest, 1, -1)
                Dim l As List(Of MktWatch) = Quotes(Seg).Where(Function(q) Math.Sign(q.LastRate - q.PClose) = iSign).
                    OrderByDescending(Function(q) iSign * (q.LastRate - q.PClose) / q.PClose).ToList
                Dim st As New TopGainerLoserResponse With {.Segment = Seg}
                ReDim st.TopGainerLoser(TopGainerLoserResponse.cNOOFRECS - 1)
                For i As Integer = 0 To Math.Min(l.Count, st.TopGainerLoser.Length) - 1
                    st.TopGainerLoser(i) = New stTopGainerLoser With {.Token = l(i).Token, .PrevClose = l(i).PClose, .LastRate = l(i).LastRate}
                Next
                oConn.Send(If(iSign = 1, MessageCodes.TopGnr, MessageCodes.TopLsr), st)
            Case MessageCodes.REQ_TOP_FIVE
                Dim Seg As ExchSegment = CType(Bytes2Struct(byBody, GetType(TopTradedRequest)), TopTradedRequest).Segment
                Dim l As List(Of MktWatch) = Quotes(Seg).Where(Function(q) q.TotalQty > 0).OrderByDescending(Function(q) q.TotalQty * CDbl(q.AvgRate)).ToList
                Dim st As New TopTradedResponse With {.Segment = Seg}
                ReDim st.TopTraded(TopTradedResponse.cNOOFRECS - 1)
                For i As Integer = 0 To Math.Min(l.Count, st.TopTraded.Length) - 1
                    st.TopTraded(i) = New stTopTraded With {.Token = l(i).Token, .TradedValue = l(i).TotalQty * CDbl(l(i).AvgRate)}
                Next
                oConn.Send(MessageCodes.TopTrd, st)
            Case MessageCodes.REQ_PIVOT_WATCH
                ' Pivots from each scrip's previous day: the high and low of its last daily bar and its close.
                Dim stReq As PivotWatchReq = CType(Bytes2Struct(byBody, GetType(PivotWatchReq)), PivotWatchReq)
                Dim st As New PivotWatch With {.SendComp = stReq.SendComp, .AppSocID = stReq.AppSocID}
                ReDim st.Data(PivotWatch.cNOOFRECS - 1)
                For i As Integer = 0 To Math.Min(stReq.NoOfScrips, stReq.ScripCode.Length) - 1
                    Dim o As clsMarket.clsScrip = g_objMarket.GetScrip(stReq.ScripCode(i))
                    If o Is Nothing Then Continue For
                    Dim q As MktWatch = g_objMarket.GetMktWatch(o)
                    st.Data(st.NoOfRecs) = New PivotWatchDet With {.Segment = o.Segment, .Token = o.Token, .LastRate = q.LastRate, .PrevClose = q.PClose, .PrevHigh = o.Bars(o.Bars.Count - 1).High, .PrevLow = o.Bars(o.Bars.Count - 1).Low}
                    st.NoOfRecs += 1S
                Next
                oConn.Send(MessageCodes.PivotWatch, st)
            Case MessageCodes.REQ_MKT_WATCH_LIST
                Dim stReq As MktWatchRequest = CType(Bytes2Struct(byBody, GetType(MktWatchRequest)), MktWatchRequest)
                ' A request (another group) replaces the tokens; it comes in batches of 100, so a batch
                ' after a full one adds to them.
                SyncLock m_htEventTokens
                    If m_htEventTokens(oConn) Is Nothing OrElse Not m_hsFullBatch.Contains(oConn) Then m_htEventTokens(oConn) = New HashSet(Of UInteger)
                    CType(m_htEventTokens(oConn), HashSet(Of UInteger)).UnionWith(stReq.ScripCode.Take(stReq.NoOfScrips))
                    If stReq.NoOfScrips = 100 Then m_hsFullBatch.Add(oConn) Else m_hsFullBatch.Remove(oConn)
                End SyncLock
        End Select
    End Sub

    ''' <summary>Interactive requests (one-line Case entries in mdlRC.OnMessage).</summary>
    Public Sub OnRC(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)
        Select Case MsgCd
            Case MessageCodes.REQ_GROUPS
                ' The index groups: their codes are the index codes; names travel space-padded.
                Dim st As New GroupsResp With {.NoOfRecs = CShort(m_aIndices.GetLength(0)), .TotRecs = m_aIndices.GetLength(0), .SendComplete = True}
                ReDim st.Groups(GroupsResp.cNOOFRECS - 1)
                For i As Integer = 0 To m_aIndices.GetLength(0) - 1
                    st.Groups(i) = New GroupsRespDetails With {.GroupCode = CShort(m_aIndices(i, 0)), .GroupName = CStr(m_aIndices(i, 1)).PadRight(30), .GroupSize = CShort(Constituents(i).Count)}
                Next
                oConn.Send(MessageCodes.GroupList, st)
            Case MessageCodes.REQ_GROUP_TOKENS
                Dim iCode As Long = CType(Bytes2Struct(byBody, GetType(GroupTokensReq)), GroupTokensReq).GroupCode
                For i As Integer = 0 To m_aIndices.GetLength(0) - 1
                    If CShort(m_aIndices(i, 0)) <> iCode Then Continue For
                    Dim aTokens() As UInteger = Constituents(i).Select(Function(o) o.Token).ToArray
                    Dim st As New GroupTokensRespLite With {.NoOfRecs = CShort(aTokens.Length), .TotRecs = aTokens.Length, .SendComplete = True, .GroupCode = iCode, .GroupName = CStr(m_aIndices(i, 1)).PadRight(30)}
                    ReDim st.Tokens(GroupTokensRespLite.cNOOFRECS - 1)
                    aTokens.CopyTo(st.Tokens, 0)
                    oConn.Send(MessageCodes.GroupTokenList, st)
                Next
            Case MessageCodes.MKT_CLOSE_STATS
                ' The session's statistics of every commodity (MCXComm) scrip, as its quote stands.
                Dim iSession As Short = CType(Bytes2Struct(byBody, GetType(ReqMktCloseStatsMM)), ReqMktCloseStatsMM).iSession
                Dim lRows As List(Of MKTCLOSESTATISTICS) = Quotes(ExchSegment.MCXComm).Select(Function(q) New MKTCLOSESTATISTICS With {
                    .ScripCode = q.Token, .OpenPrice = q.OpenRate, .HighPrice = q.High, .LowPrice = q.Low, .ClosePrice = q.LastRate,
                    .TotalQuantityTraded = CInt(q.TotalQty), .TotalValueTraded = q.TotalQty * CDbl(q.AvgRate), .PreviousDaysClosePrice = q.PClose,
                    .HighestPriceEver = g_objMarket.GetBars(g_objMarket.GetScrip(q.Token)).Max(Function(b) b.High), .LowestPriceEver = g_objMarket.GetBars(g_objMarket.GetScrip(q.Token)).Min(Function(b) b.Low), .LastUpdateTime = SecondsFrom1980(Now), .AverageTradedPrice = q.AvgRate,
                    .DateofMarketStatistics = SecondsFrom1980(Today), .SessionID = iSession}).ToList
                oConn.SendPages(MessageCodes.MktCloseStats, lRows, MktCloseStatsMM.cNOOFRECS,
                    Function(a, b) New MktCloseStatsMM With {.Data = a, .DownloadComplete = b})
            Case MessageCodes.SPAN_EXP_MGN
                SendSPAN(oConn, CType(Bytes2Struct(byBody, GetType(SPANExpMgnReq)), SPANExpMgnReq))
        End Select
    End Sub

    ''' <summary>The contracts of the symbol and instrument expiring on or after the date asked:
    ''' SPAN and exposure margin of a lot at the contract's price (an option's short side at its
    ''' strike; buying an option needs only its premium).</summary>
    Private Sub SendSPAN(ByVal oConn As clsConn, ByVal stReq As SPANExpMgnReq)
        Dim sCPType As String = If(CStr(Choose(stReq.InstType + 2, "", "XX", "CE", "PE")), "none")
        Dim lRows As New List(Of SPANExpMgnData)
        For Each o As clsMarket.clsScrip In g_objMarket.GetScrips(stReq.Seg)
            If o.Symbol <> stReq.Symbol OrElse o.Expiry < stReq.ExpiryDate.Date OrElse (sCPType <> "" AndAlso o.CPType <> sCPType) Then Continue For
            Dim bIdx As Boolean = o.UnderlyingType = "I"
            ' The SPAN and exposure margins here are fixed shares of a lot's value (12% and 3% for
            ' index underlyings, 18% and 5% for stocks). Exchange SPAN margins are instead worked
            ' out from risk arrays over price and volatility scenarios across a portfolio, so
            ' these figures will not match an exchange's.
            Dim sngSPAN As Single = If(bIdx, cSPAN_IDX, cSPAN_STK), sngExp As Single = If(bIdx, cEXP_IDX, cEXP_STK)
            Dim sngLong As Single = If(o.CPType = "XX", g_objMarket.GetMktWatch(o).LastRate, 0) * o.MktLot
            Dim sngShort As Single = If(o.CPType = "XX", sngLong, o.Strike * o.MktLot)
            lRows.Add(New SPANExpMgnData With {.Token = o.Token, .MktLot = o.MktLot, .SPANMgnPer = sngSPAN * 100, .TotalMgnPer = (sngSPAN + sngExp) * 100,
                .SPANMgnLong = sngLong * sngSPAN, .ExpMgnLong = sngLong * sngExp, .SPANMgnShort = sngShort * sngSPAN, .ExpMgnShort = sngShort * sngExp})
        Next
        oConn.SendPages(MessageCodes.SPANExpMgn, lRows, SPANExpMgnResp.cNOOFRECS,
            Function(a, b) New SPANExpMgnResp With {.Data = a, .Symbol = stReq.Symbol, .DownloadComplete = b})
    End Sub

    ''' <summary>Every tick: the indices and the advance/decline counts to every logged-in
    ''' connection, and the events of the tick to those that asked for them.</summary>
    Public Sub Publish(ByVal aConns() As clsConn)
        Dim lADS As List(Of ADST) = g_objMarket.Segments.Select(Function(Seg) Breadth(Seg)).ToList
        Dim lEvents As List(Of xDARTEvent) = TickEvents()
        For Each oConn As clsConn In aConns
            If oConn.UserID = "" Then Continue For
            SendIndices(oConn)
            For Each stADS As ADST In lADS
                oConn.Send(MessageCodes.ADS_F, stADS)
            Next
            Dim hsTokens As HashSet(Of UInteger)
            SyncLock m_htEventTokens
                hsTokens = CType(m_htEventTokens(oConn), HashSet(Of UInteger))
                If hsTokens IsNot Nothing Then hsTokens = New HashSet(Of UInteger)(hsTokens)
            End SyncLock
            If hsTokens Is Nothing Then Continue For
            For Each stEvent As xDARTEvent In lEvents.Where(Function(ev) hsTokens.Contains(ev.Token))
                oConn.Send(MessageCodes.xDARTEvent, stEvent)
            Next
        Next
    End Sub

    Private Function Quotes(ByVal Seg As ExchSegment) As List(Of MktWatch)
        Return g_objMarket.GetScrips(Seg).Select(Function(o) g_objMarket.GetMktWatch(o)).ToList
    End Function

    Private Function IdxClose(ByVal i As Integer) As Single
        Return CSng(g_objMarket.IndexCloses(CUInt(CInt(m_aIndices(i, 0)) + 199999)))
    End Function

    Private Function Constituents(ByVal i As Integer) As List(Of clsMarket.clsScrip)
        Dim sSymbols As String = "," & CStr(m_aIndices(i, 2)) & ","
        Return g_objMarket.GetScrips(ExchSegment.NSECash).Where(Function(o) sSymbols = ",," OrElse sSymbols.Contains("," & o.Symbol & ",")).ToList
    End Function

    Private Sub SendIndices(ByVal oConn As clsConn)
        For i As Integer = 0 To m_aIndices.GetLength(0) - 1
            Dim l As List(Of MktWatch) = Constituents(i).Select(Function(o) g_objMarket.GetMktWatch(o)).ToList
            If l.Count = 0 Then Continue For
            Dim sngClose As Single = IdxClose(i)
            ' The index value here is the previous close scaled by the sum of the constituents'
            ' last prices over the sum of their previous closes, which is a price-weighted ratio.
            ' NSE's NIFTY indices are weighted by free-float market capitalisation, so this value
            ' follows only these few scrips and will drift from the published index.
            Dim sngValue As Single = CSng(Math.Round(sngClose * l.Sum(Function(q) CDbl(q.LastRate)) / l.Sum(Function(q) CDbl(q.PClose)), 2))
            Dim lBars As List(Of EOD_Data) = IndexBars(CUInt(CInt(m_aIndices(i, 0)) + 199999))
            Dim aRange() As Single
            SyncLock m_htIdxRange
                aRange = If(CType(m_htIdxRange(i), Single()), New Single() {sngClose, sngClose})
                aRange = New Single() {Math.Max(aRange(0), sngValue), Math.Min(aRange(1), sngValue)}
                m_htIdxRange(i) = aRange
            End SyncLock
            Dim st As New Index With {.IndexName = CStr(m_aIndices(i, 1)), .IndexCode = CType(m_aIndices(i, 0), eIndices), .IndexValue = sngValue,
                .OpeningIndex = CSng(Math.Round(sngClose * l.Sum(Function(q) CDbl(q.OpenRate)) / l.Sum(Function(q) CDbl(q.PClose)), 2)), .ClosingIndex = sngClose, .HighIndexValue = aRange(0), .LowIndexValue = aRange(1),
                .PercentChange = (sngValue / sngClose - 1) * 100, .YearlyHigh = Math.Max(aRange(0), lBars.Max(Function(b) b.High)), .YearlyLow = Math.Min(aRange(1), lBars.Min(Function(b) b.Low)),
                .NoOfUpmoves = l.Where(Function(q) q.LastRate > q.PClose).Count, .NoOfDownmoves = l.Where(Function(q) q.LastRate < q.PClose).Count}
            oConn.Send(MessageCodes.Index, st)
        Next
    End Sub

    ''' <summary>The daily bars of an index (token: its code + 199999, as the terminal numbers
    ''' them), each price worked out from its constituents' as SendIndices works out the value;
    ''' none for another token.</summary>
    Public Function IndexBars(ByVal uToken As UInteger) As List(Of EOD_Data)
        Dim l As New List(Of EOD_Data)
        For i As Integer = 0 To m_aIndices.GetLength(0) - 1
            If CInt(m_aIndices(i, 0)) + 199999 <> uToken Then Continue For
            Dim lScrips As List(Of clsMarket.clsScrip) = Constituents(i)
            If lScrips.Count = 0 Then Exit For
            Dim dblBase As Double = IdxClose(i) / lScrips.Sum(Function(o) CDbl(o.PrevClose))
            Dim lBars As List(Of List(Of EOD_Data)) = lScrips.Select(Function(o) g_objMarket.GetBars(o)).ToList
            Dim fnSum As Func(Of Integer, Func(Of EOD_Data, Single), Single) = Function(d, fn) CSng(Math.Round(dblBase * lBars.Sum(Function(b) CDbl(fn(b(d)))), 2))
            For d As Integer = 0 To lBars(0).Count - 1
                Dim st As New EOD_Data
                st.TradeDt = lBars(0)(d).TradeDt
                st.Open = fnSum(d, Function(b) b.Open)
                st.High = fnSum(d, Function(b) b.High)
                st.Low = fnSum(d, Function(b) b.Low)
                st.Close = fnSum(d, Function(b) b.Close)
                st.Qty = CUInt(lBars.Sum(Function(b) CDbl(b(d).Qty)))
                l.Add(st)
            Next
        Next
        Return l
    End Function

    Private Function Breadth(ByVal Seg As ExchSegment) As ADST
        Dim l As List(Of MktWatch) = Quotes(Seg)
        Return New ADST With {.Segment = Seg, .CPType = "", .ADSName = GetSegmentName(Seg), .Adv = l.Where(Function(q) q.LastRate > q.PClose).Count,
            .Dec = l.Where(Function(q) q.LastRate < q.PClose).Count, .Same = l.Where(Function(q) q.LastRate = q.PClose).Count,
            .Turnover = l.Sum(Function(q) q.TotalQty * CDbl(q.AvgRate)), .TurnoverWithStPr = l.Sum(Function(q) q.TotalQty * CDbl(q.AvgRate))}
    End Function

    ''' <summary>What each scrip's last tick did: a new high or low of the day, or its price
    ''' crossing the day's average price (the VWAP).</summary>
    Private Function TickEvents() As List(Of xDARTEvent)
        Dim lEvents As New List(Of xDARTEvent)
        For Each Seg As ExchSegment In g_objMarket.Segments
            For Each q As MktWatch In Quotes(Seg)
                Dim oPrev As Object = m_htPrev(q.Token)
                m_htPrev(q.Token) = q
                If oPrev Is Nothing Then Continue For
                Dim p As MktWatch = CType(oPrev, MktWatch)
                Dim fnAddEvent As Action(Of eEvents, Double, eEventType) = Sub(ev, dblVal, evType) lEvents.Add(New xDARTEvent With {.Event = ev, .Segment = q.Segment,
                    .Token = q.Token, .EventVal1 = dblVal, .LastRate = q.LastRate, .DateTime = Now, .EventType = evType, .PChg = (q.LastRate / q.PClose - 1) * 100})
                If q.High > p.High Then fnAddEvent(eEvents.DayHigh, q.High, eEventType.Bull)
                If q.Low < p.Low Then fnAddEvent(eEvents.DayLow, q.Low, eEventType.Bear)
                If p.LastRate <= p.AvgRate AndAlso q.LastRate > q.AvgRate Then fnAddEvent(eEvents.CrossAboveVWAP, q.AvgRate, eEventType.Bull)
                If p.LastRate >= p.AvgRate AndAlso q.LastRate < q.AvgRate Then fnAddEvent(eEvents.CrossBelowVWAP, q.AvgRate, eEventType.Bear)
            Next
        Next
        Return lEvents
    End Function
End Module
