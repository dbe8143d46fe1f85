' Stand-in for the exchange feed behind the broker's broadcast server: the scrips of scrips.csv,
' each quoted by a random walk that starts from its previous close (a fixed seed repeats it); an
' option is priced from its underlying future's quote (Black-Scholes, never below its intrinsic value).
' A quote stays inside the day's band: previous close ±20%, for an option its price across its future's band.
' It keeps every tick it makes and a year of earlier daily bars, walked back from the previous close.
Imports System.IO
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Public Class clsMarket
    Public Class clsScrip
        Public Segment As ExchSegment
        Public Token As UInteger
        Public Symbol, Series, CPType, ISIN, Name, UnderlyingType As String
        Public Expiry As Date
        Public Strike, TickSize, PrevClose As Single
        Public MktLot As Integer
        ' The quote: last trade, best bid and offer, day's range and volume.
        Public Last, Bid, Ask, Open, High, Low As Single
        Public LastQty, TotalQty, BidQty, AskQty As UInteger
        ' The day's traded value (the average price is this over TotalQty) and an option's underlying future.
        Public Turnover As Double
        Public Underlying As clsScrip
        Public TickNo As Integer
        Public Updated As Date
        ' The day's ticks (as the quote stood after each) and the earlier days' bars, oldest first.
        Public Ticks As New List(Of Tick_Data)
        Public Bars As New List(Of EOD_Data)

        Public Function RoundToTick(ByVal sngPrice As Single) As Single
            Return CSng(Math.Round(Math.Round(sngPrice / TickSize) * TickSize, 4))
        End Function
    End Class

    Private m_htScrips As New Hashtable
    ' The options' rate and volatility, as the option calculator's defaults.
    Private Const cRATE As Double = 0.1, cVOL As Double = 0.2
    ''' <summary>Index token (its code + 199999) -> previous close: the rows of segment Index.</summary>
    Public ReadOnly IndexCloses As New Hashtable
    Private m_oRnd As Random
    Private m_oLock As New Object
    Public ReadOnly FileDate As Date

    Public Sub New(ByVal sFile As String, ByVal iSeed As Integer)
        m_oRnd = If(iSeed >= 0, New Random(iSeed), New Random)
        Dim oHistRnd As Random = If(iSeed >= 0, New Random(iSeed), New Random)
        FileDate = File.GetLastWriteTime(sFile)
        Dim aCols() As String = Nothing
        For Each sLine As String In File.ReadAllLines(sFile)
            If sLine.Trim = "" OrElse sLine.TrimStart.StartsWith("#") Then Continue For
            Dim s() As String = sLine.Split(","c)
            If aCols Is Nothing Then
                aCols = s
                Continue For
            End If
            Dim f As Func(Of String, String) = Function(sCol) s(Array.IndexOf(aCols, sCol)).Trim
            If f("Segment") = "Index" Then
                IndexCloses(CUInt(f("Token"))) = CSng(Val(f("PrevClose")))
                Continue For
            End If
            Dim o As New clsScrip
            o.Segment = CType([Enum].Parse(GetType(ExchSegment), f("Segment")), ExchSegment)
            o.Token = CUInt(f("Token"))
            o.Symbol = f("Symbol")
            o.Series = f("Series")
            o.Expiry = GetExpiry(f("Expiry"))
            o.CPType = f("CPType")
            o.Strike = CSng(Val(f("Strike")))
            o.MktLot = CInt(f("Lot"))
            o.TickSize = CSng(Val(f("Tick")))
            o.PrevClose = CSng(Val(f("PrevClose")))
            o.ISIN = f("ISIN")
            o.Name = f("Name")
            o.UnderlyingType = f("UnderlyingType")
            o.Last = o.PrevClose
            o.Open = o.PrevClose
            o.High = o.PrevClose
            o.Low = o.PrevClose
            SetTouchline(o)
            MakeBars(o, oHistRnd)
            m_htScrips(o.Token) = o
        Next
        For Each o As clsScrip In m_htScrips.Values
            If o.CPType = "CE" OrElse o.CPType = "PE" Then o.Underlying = m_htScrips.Values.Cast(Of clsScrip).FirstOrDefault(Function(u) u.Segment = o.Segment AndAlso u.Symbol = o.Symbol AndAlso u.CPType = "XX" AndAlso u.Expiry = o.Expiry)
        Next
    End Sub

    ''' <summary>250 trading days before today: each close walks back at most 2% from the next
    ''' day's, ending at the previous close; each day opens near the close before it.</summary>
    Private Sub MakeBars(ByVal o As clsScrip, ByVal oRnd As Random)
        Dim dt As Date = Today, sngClose As Single = o.PrevClose
        For i As Integer = 1 To 250
            Do
                dt = dt.AddDays(-1)
            Loop While dt.DayOfWeek = DayOfWeek.Saturday OrElse dt.DayOfWeek = DayOfWeek.Sunday
            Dim sngOpen As Single = o.RoundToTick(CSng(sngClose * (1 + (oRnd.NextDouble * 2 - 1) * 0.02)))
            Dim st As New EOD_Data
            st.TradeDt = dt
            st.Close = sngClose
            st.Open = sngOpen
            st.High = o.RoundToTick(CSng(Math.Max(sngOpen, sngClose) * (1 + oRnd.NextDouble * 0.01)))
            st.Low = o.RoundToTick(CSng(Math.Min(sngOpen, sngClose) * (1 - oRnd.NextDouble * 0.01)))
            st.Qty = CUInt(o.MktLot * oRnd.Next(1000, 5000))
            o.Bars.Insert(0, st)
            sngClose = o.RoundToTick(CSng(sngOpen * (1 + (oRnd.NextDouble * 2 - 1) * 0.005)))
        Next
    End Sub

    ''' <summary>A date, D0 (today), or M1/M2/M3: the last Thursday of this month and the next two, counted from
    ''' the first month whose expiry has not passed.</summary>
    Private Function GetExpiry(ByVal sExpiry As String) As Date
        If sExpiry = "" Then Return Nothing
        If sExpiry.ToUpper = "D0" Then Return Today
        If Not sExpiry.ToUpper.StartsWith("M") Then Return Date.Parse(sExpiry)
        Dim dtMonth As New Date(Today.Year, Today.Month, 1)
        If LastThursday(dtMonth) < Today Then dtMonth = dtMonth.AddMonths(1)
        Return LastThursday(dtMonth.AddMonths(CInt(sExpiry.Substring(1)) - 1))
    End Function

    Private Function LastThursday(ByVal dtMonth As Date) As Date
        Dim dt As Date = dtMonth.AddMonths(1).AddDays(-1)
        While dt.DayOfWeek <> DayOfWeek.Thursday
            dt = dt.AddDays(-1)
        End While
        Return dt
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return m_htScrips.Count
        End Get
    End Property

    Public Function GetScrip(ByVal uToken As UInteger) As clsScrip
        Return CType(m_htScrips(uToken), clsScrip)
    End Function

    Public Function GetScrips(ByVal Seg As ExchSegment) As List(Of clsScrip)
        Dim l As New List(Of clsScrip)
        For Each o As clsScrip In m_htScrips.Values
            If o.Segment = Seg Then l.Add(o)
        Next
        l.Sort(Function(a, b) a.Token.CompareTo(b.Token))
        Return l
    End Function

    Public Function Segments() As List(Of ExchSegment)
        Dim l As New List(Of ExchSegment)
        For Each o As clsScrip In m_htScrips.Values
            If Not l.Contains(o.Segment) Then l.Add(o.Segment)
        Next
        Return l
    End Function

    ''' <summary>Moves every scrip one step: at most 0.2% of the price either way, a trade of a few
    ''' lots at the new price, and a spread of one to three ticks around it.</summary>
    Public Sub Tick()
        SyncLock m_oLock
            ' Options after their underlyings, so that they follow this tick's price.
            For Each o As clsScrip In m_htScrips.Values.Cast(Of clsScrip).OrderBy(Function(x) x.Underlying IsNot Nothing)
                Dim sngStep As Single = CSng((m_oRnd.NextDouble * 2 - 1) * 0.002 * o.Last)
                o.Last = If(o.Underlying Is Nothing, Math.Min(Band(o)(1), Math.Max(Band(o)(0), o.RoundToTick(o.Last + sngStep))), OptionPrice(o, o.Underlying.Last))
                o.High = Math.Max(o.High, o.Last)
                o.Low = Math.Min(o.Low, o.Last)
                o.LastQty = CUInt(o.MktLot * m_oRnd.Next(1, 10))
                o.TotalQty += o.LastQty
                o.Turnover += CDbl(o.Last) * o.LastQty
                SetTouchline(o)
                o.Ticks.Add(GetTick(o))
            Next
        End SyncLock
    End Sub

    ''' <summary>The day's band, low and high: previous close ±20%; for an option, its prices at the
    ''' ends of its underlying's band.</summary>
    Public Function Band(ByVal o As clsScrip) As Single()
        If o.Underlying Is Nothing Then Return New Single() {o.RoundToTick(o.PrevClose * 0.8F), o.RoundToTick(o.PrevClose * 1.2F)}
        Dim aBand() As Single = Band(o.Underlying), sngLow As Single = OptionPrice(o, aBand(0)), sngHigh As Single = OptionPrice(o, aBand(1))
        Return New Single() {Math.Min(sngLow, sngHigh), Math.Max(sngLow, sngHigh)}
    End Function

    ''' <summary>Black-Scholes on the underlying's price S to the expiry day, as the option calculator
    ''' counts days; not below the intrinsic value (so on its expiry day an option is worth that).</summary>
    Private Function OptionPrice(ByVal o As clsScrip, ByVal S As Double) As Single
        Dim K As Double = o.Strike, T As Double = (o.Expiry - Today).TotalDays / 365
        Dim iSign As Integer = If(o.CPType = "CE", 1, -1)
        Dim dblValue As Double = Math.Max(0, iSign * (S - K))
        If T > 0 Then
            Dim d1 As Double = (Math.Log(S / K) + (cRATE + cVOL * cVOL / 2) * T) / (cVOL * Math.Sqrt(T))
            dblValue = Math.Max(dblValue, iSign * (S * CND(iSign * d1) - K * Math.Exp(-cRATE * T) * CND(iSign * (d1 - cVOL * Math.Sqrt(T)))))
        End If
        Return Math.Max(o.TickSize, o.RoundToTick(CSng(dblValue)))
    End Function

    ''' <summary>The standard normal distribution (Abramowitz and Stegun 26.2.17).</summary>
    Private Function CND(ByVal x As Double) As Double
        Dim k As Double = 1 / (1 + 0.2316419 * Math.Abs(x))
        Dim dbl As Double = 1 - Math.Exp(-x * x / 2) / Math.Sqrt(2 * Math.PI) * k * (0.31938153 + k * (-0.356563782 + k * (1.781477937 + k * (-1.821255978 + k * 1.330274429))))
        Return If(x < 0, 1 - dbl, dbl)
    End Function

    ''' <summary>The day's volume-weighted average price: the traded value over the volume.</summary>
    Private Function ATP(ByVal o As clsScrip) As Single
        Return If(o.TotalQty = 0, o.Last, o.RoundToTick(CSng(o.Turnover / o.TotalQty)))
    End Function

    ''' <summary>A tick as the terminal keeps one from a quote: the trade's price and quantity,
    ''' the day's range, volume and average at that time.</summary>
    Private Function GetTick(ByVal o As clsScrip) As Tick_Data
        Dim st As New Tick_Data
        st.Segment = o.Segment
        st.TickDt = o.Updated
        st.LastTime = o.Updated
        st.Open = o.Last
        st.Close = o.Last
        st.High = o.High
        st.Low = o.Low
        st.ATP = ATP(o)
        st.LastQty = o.LastQty
        st.TotalQty = o.TotalQty
        st.Interval = "0"
        Return st
    End Function

    ''' <summary>The ticks made so far, or the daily bars ending with today's.</summary>
    Public Function GetTicks(ByVal o As clsScrip) As List(Of Tick_Data)
        SyncLock m_oLock
            Return New List(Of Tick_Data)(o.Ticks)
        End SyncLock
    End Function

    Public Function GetBars(ByVal o As clsScrip) As List(Of EOD_Data)
        Dim st As New EOD_Data
        SyncLock m_oLock
            st.TradeDt = Today
            st.Open = o.Open
            st.High = o.High
            st.Low = o.Low
            st.Close = o.Last
            st.Qty = o.TotalQty
        End SyncLock
        Dim l As New List(Of EOD_Data)(o.Bars)
        l.Add(st)
        Return l
    End Function

    Private Sub SetTouchline(ByVal o As clsScrip)
        o.Bid = Math.Max(o.TickSize, o.Last - o.TickSize * m_oRnd.Next(1, 4))
        o.Ask = o.Last + o.TickSize * m_oRnd.Next(1, 4)
        o.BidQty = CUInt(o.MktLot * m_oRnd.Next(1, 50))
        o.AskQty = CUInt(o.MktLot * m_oRnd.Next(1, 50))
        o.TickNo += 1
        o.Updated = Now
    End Sub

    Public Function GetMktWatch(ByVal o As clsScrip) As MktWatch
        Dim st As New MktWatch
        SyncLock m_oLock
            st.Token = o.Token
            st.Segment = o.Segment
            st.LastRate = o.Last
            st.LastQty = o.LastQty
            st.LTQ = o.LastQty
            st.TotalQty = o.TotalQty
            st.High = o.High
            st.Low = o.Low
            st.OpenRate = o.Open
            st.PClose = o.PrevClose
            st.AvgRate = ATP(o)
            st.BidQty = o.BidQty
            st.BidRate = o.Bid
            st.OffQty = o.AskQty
            st.OffRate = o.Ask
            ' The totals of the five levels the depth sends.
            Dim stDepth As MktDepth = GetMktDepth(o)
            st.TBidQ = stDepth.TBidQ
            st.TOffQ = stDepth.TOffQ
            st.Time = o.Updated
            st.UpperCircuit = Band(o)(1)
            st.LowerCircuit = Band(o)(0)
            st.TickNo = o.TickNo
        End SyncLock
        Return st
    End Function

    ''' <summary>Five bids (Data 0-4, best first) and five offers (Data 5-9), a tick apart.</summary>
    Public Function GetMktDepth(ByVal o As clsScrip) As MktDepth
        Dim st As New MktDepth
        ReDim st.Data(9)
        SyncLock m_oLock
            st.Token = o.Token
            st.Time = o.Updated
            For i As Integer = 0 To 4
                st.Data(i) = DepthRow(o, o.Bid - i * o.TickSize, CInt(o.BidQty) + i * o.MktLot * 3, eOrderType.Buy)
                st.Data(i + 5) = DepthRow(o, o.Ask + i * o.TickSize, CInt(o.AskQty) + i * o.MktLot * 2, eOrderType.Sell)
                st.TBidQ += CUInt(st.Data(i).Qty)
                st.TOffQ += CUInt(st.Data(i + 5).Qty)
            Next
        End SyncLock
        Return st
    End Function

    Private Function DepthRow(ByVal o As clsScrip, ByVal sngPrice As Single, ByVal iQty As Integer, ByVal OrdType As eOrderType) As MDDetails
        Dim st As New MDDetails
        st.Segment = o.Segment
        st.Price = o.RoundToTick(sngPrice)
        st.Qty = iQty
        st.NoOfOrders = CShort(1 + iQty \ (o.MktLot * 10))
        st.OrdType = OrdType
        Return st
    End Function

    ''' <summary>The spread of a near and a far month: far minus near. Buying the spread buys the far
    ''' leg at its offer and sells the near leg at its bid.</summary>
    Public Function GetSpdMW(ByVal oNear As clsScrip, ByVal oFar As clsScrip) As SpdMW
        Dim st As New SpdMW
        SyncLock m_oLock
            st.Segment = oNear.Segment
            st.Token1 = oNear.Token
            st.Token2 = oFar.Token
            st.LastRate = oFar.Last - oNear.Last
            st.BidRate = oFar.Bid - oNear.Ask
            st.OffRate = oFar.Ask - oNear.Bid
            st.BidQty = Math.Min(oFar.BidQty, oNear.AskQty)
            st.OffQty = Math.Min(oFar.AskQty, oNear.BidQty)
            st.TBidQ = st.BidQty
            st.TOffQ = st.OffQty
            st.PClose = oFar.PrevClose - oNear.PrevClose
            st.OpenRate = st.PClose
            st.High = Math.Max(oFar.High - oNear.Low, st.LastRate)
            st.Low = Math.Min(oFar.Low - oNear.High, st.LastRate)
            st.LastQty = CInt(Math.Min(oFar.LastQty, oNear.LastQty))
            st.TotalQty = CInt(Math.Min(oFar.TotalQty, oNear.TotalQty))
            st.Time = Now
            st.LastActiveTime = Now
        End SyncLock
        Return st
    End Function

    Public Function GetSpdMD(ByVal oNear As clsScrip, ByVal oFar As clsScrip) As SpdMD
        Dim stNear As MktDepth = GetMktDepth(oNear), stFar As MktDepth = GetMktDepth(oFar)
        Dim st As New SpdMD
        ReDim st.Data(9)
        st.Segment = oNear.Segment
        st.Token1 = oNear.Token
        st.Token2 = oFar.Token
        st.Time = Now
        For i As Integer = 0 To 4
            st.Data(i) = DepthRow(oFar, stFar.Data(i).Price - stNear.Data(i + 5).Price, Math.Min(stFar.Data(i).Qty, stNear.Data(i + 5).Qty), eOrderType.Buy)
            st.Data(i + 5) = DepthRow(oFar, stFar.Data(i + 5).Price - stNear.Data(i).Price, Math.Min(stFar.Data(i + 5).Qty, stNear.Data(i).Qty), eOrderType.Sell)
            st.TBidQ += CUInt(st.Data(i).Qty)
            st.TOffQ += CUInt(st.Data(i + 5).Qty)
        Next
        Return st
    End Function

    ''' <summary>The price a market order, or a limit order that crosses, trades at now; 0 when a
    ''' limit order does not cross.</summary>
    Public Function GetFillPrice(ByVal o As clsScrip, ByVal bBuy As Boolean, ByVal bAtMarket As Boolean, ByVal sngLimit As Single) As Single
        SyncLock m_oLock
            If bBuy Then
                If bAtMarket OrElse sngLimit >= o.Ask Then Return o.Ask
            Else
                If bAtMarket OrElse sngLimit <= o.Bid Then Return o.Bid
            End If
        End SyncLock
        Return 0
    End Function
End Class
