''' <summary>
''' Declares the enums and value types shared by the charting and study code: signal, chart-type and
''' period codes, the TickData bar that indicator functions read, and plain records for plotting,
''' mouse readouts, colours, layout, display switches and bid/ask depth. Many enum members are
''' aliases that take a base member's value, so either name compares equal to it. TickData adds
''' computed views over its stored fields: an eHLC-indexed default property, interval-dependent plot
''' extremes and an average traded price. Three structures are marked Serializable so their field
''' values can be persisted by a .NET formatter.
''' </summary>
Public Module mdlStruct
    Public Enum eSignal
        None = 0
        Buy = 1
        Sell = 2
        BuySL = 3
        SellSL = 4
        BuyBP = 5
        SellBP = 6
        ' Names used by xCharts' strategy (clsStrat).
        SGNL_BUY = Buy
        SGNL_SELL = Sell
        SGNL_STOP_LOSS_BUY = BuySL
        SGNL_STOP_LOSS_SELL = SellSL
        SGNL_SQOFF_BUY = BuyBP
        SGNL_SQOFF_SELL = SellBP
    End Enum
    Public Enum eChartType As Short
        Line = 0
        Bar = 1
        CandleStick = 2
        JapCndl = 3
        ' Names used by xCharts' chart window.
        ctLine = Line
        LineChart = Line
        chartLine = Line
        ctBar = Bar
        eCTBar = Bar
        BarChart = Bar
        chartBar = Bar
        ctCandle = CandleStick
        CandleSticks = CandleStick
        CandleStickChart = CandleStick
        chartCandleStick = CandleStick
        ctJapaneseCandle = JapCndl
        JapCandleSticks = JapCndl
        chartAreaChart = JapCndl
    End Enum
    Public Enum eChartPeriod As Short
        EoD = 1
        IntraDay = 2
        Both = 3
        ' Names used by xCharts' chart window. Live ticks update 1-second and 1-minute charts,
        ' which are intraday ones. RealTime charts (never grouped by interval) are set by no caller.
        PERIOD_DAILY = EoD
        PERIOD_INTRADAY = IntraDay
        periodIntraDay = IntraDay
        periodMultiDayIntraDay = Both
        Pd1Minute = IntraDay
        Pd1Second = IntraDay
        ''' <summary>
        ''' This is the only member here whose value lies outside 1 to 3, so it never compares equal
        ''' to EoD, IntraDay or Both.
        ''' </summary>
        RealTime = 4
        DAILY = EoD
        dy = EoD
        EndOfDay = EoD
        HISTORIC = EoD
        eCHART_INTRADAY = IntraDay
        TICK = IntraDay
        BTICK = IntraDay
    End Enum
    Public Structure ChartTypeInfo
        Dim ChartType As eChartType
        Dim TimeInterval As Integer
    End Structure
    Public Structure XAxisData
        Dim Visible As Boolean
        Dim Width As Integer
    End Structure
    Public Structure Data2Plot
        Dim High As Single
        Dim Low As Single
        Dim Prop As Single
        Dim Vol As Long
        Dim PropVol As Single
        Dim XAxisGap As Single
    End Structure
    Public Structure TickData
        Dim dt As Date
        Dim Open As Single
        Dim High As Single
        Dim Low As Single
        Dim Close As Single
        Dim Vol As Long
        Dim StartDataPt As Integer
        Dim EndDataPt As Integer
        Dim Interval As String
        Dim TrdVal As Double

        ''' <summary>
        ''' As the default property, it lets a bar be indexed as Ticks(i)(eHLC.Median). Derived
        ''' prices: median (H+L)/2, typical (H+L+C)/3 and weighted (H+L+2C)/4. Example: H 12, L 10
        ''' and C 11.5 give 11, about 11.17 and 11.25. Members with no branch, such as None and
        ''' Average, leave the result at its default 0. Volume is converted from Long to Single.
        ''' </summary>
        Default Public ReadOnly Property Value(ByVal hlc As eHLC) As Single
            Get
                If hlc = eHLC.Close Then
                    Value = Close
                ElseIf hlc = eHLC.High Then
                    Value = High
                ElseIf hlc = eHLC.Low Then
                    Value = Low
                ElseIf hlc = eHLC.Median Then
                    Value = (High + Low) / 2
                ElseIf hlc = eHLC.Typical Then
                    Value = (High + Low + Close) / 3
                ElseIf hlc = eHLC.Weighted Then
                    Value = (High + Low + 2 * Close) / 4
                ElseIf hlc = eHLC.Range Then
                    Value = High - Low
                ElseIf hlc = eHLC.Open Then
                    Value = Open
                ElseIf hlc = eHLC.Volume Then
                    Value = Vol
                End If
            End Get
        End Property

        ''' <summary>
        ''' With an interval of 0, PlotHigh and PlotLow both return the close, so the bar collapses
        ''' to one point; any other interval uses the real high or low.
        ''' </summary>
        Public ReadOnly Property PlotHigh(ByVal iInterval As Integer) As Single
            Get
                If iInterval = 0 Then
                    Return Close
                Else
                    Return High
                End If
            End Get
        End Property

        Public ReadOnly Property PlotLow(ByVal iInterval As Integer) As Single
            Get
                If iInterval = 0 Then
                    Return Close
                Else
                    Return Low
                End If
            End Get
        End Property

        ''' <summary>
        ''' Divides traded value by volume. Example: TrdVal 10500 over volume 1000 gives 10.5. Zero
        ''' volume returns 0 rather than dividing.
        ''' </summary>
        Public ReadOnly Property Average() As Single
            Get
                If Vol <> 0 Then
                    Return CSng(TrdVal / Vol)
                Else
                    Return 0
                End If
            End Get
        End Property
    End Structure
    Public Structure DataAtMouse
        Dim Tick As TickData
        Dim PriceAtPosn As Single
        Dim ATP As Single
    End Structure
    Public Structure ChartInfo
        Public Open As Single
        Public High As Single
        Public Low As Single
        Public PrevClose As Single
        Public LTP As Single
        Public ATP As Single
        Public DrawHigh As Single
        Public DrawLow As Single
    End Structure
    ''' <summary>
    ''' Holds one independent colour per chart element; the Serializable attribute lets a whole
    ''' scheme be written and read back as one value.
    ''' </summary>
    <Serializable()> Public Structure stColor
        Public ChartBack As Color
        Public ChartText As Color
        Public GridLine As Color
        Public TickUp As Color
        Public TickDown As Color
        Public VolUp As Color
        Public VolDn As Color
        Public Best5Bid As Color
        Public Best5Ask As Color
        Public AxisLine As Color
        Public AxisText As Color
        Public CrossHair As Color
        Public OAPLine As Color
        Public LTPBack As Color
        Public LTPFore As Color
        Public BidBack As Color
        Public BidFore As Color
        Public AskBack As Color
        Public AskFore As Color
    End Structure
    <Serializable()> Public Structure stPosn
        Dim ChartSptDist As Integer
        Dim VolSptDist As Integer
        Dim WindowState As System.Windows.Forms.FormWindowState
    End Structure
    <Serializable()> Public Structure stDisplay
        Dim Volume As Boolean
        Dim VolInChart As Boolean
        Dim Studies As Boolean
        Dim RightAxis As Boolean
        Dim LeftAxis As Boolean
        Dim GridLines As Boolean
        Dim OAPLines As Boolean
        Dim Best5Lines As Boolean
        Dim CrossHair As Boolean
    End Structure

    Public Structure PlotPoint
        Dim X As Single
        Dim maxY As Single
        Dim minY As Single
        Dim max As Boolean
    End Structure

    Public Structure Best5
        Dim Price As Single
        Dim Qty As Integer
    End Structure
    ''' <summary>
    ''' Bid and Ask are separate arrays of price and quantity levels; as array fields of a structure
    ''' they stay Nothing until a caller assigns them.
    ''' </summary>
    Public Structure Best5BO
        Dim Bid() As Best5
        Dim Ask() As Best5
    End Structure
End Module
