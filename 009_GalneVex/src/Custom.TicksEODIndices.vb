' Defines byte-packed structures for market data passed in binary form: end-of-day bars,
' historical ticks, FNOActCon request, response and detail records, index snapshots, Adv/Dec/Same
' counts, quotes, previous-day ranges, last-tick records and spread records. Each structure holds
' its wire fields as scaled integers, fixed-length ASCII byte arrays or packed bit flags. Public
' properties convert those fields to Single, Double, Date, String or Boolean. Prices are scaled
' either through GetPrice/SetPrice with the structure's own segment field or by a fixed factor of
' 100, and times go through SecondsFrom1980/SecondsFrom1980ToDt. Several ToString overrides write
' comma-separated text built from the converted values.
Imports System.Text
Imports System.Runtime.InteropServices
Imports ClassLibrary.mdlCommon

Partial Public Module Custom

#Region "Ticker_DataDT"
    Partial Public Structure Tick_Data

        ''' <summary>
        ''' The getter and setter pass the raw field together with this structure's Segment to
        ''' GetPrice/SetPrice. Segment must therefore hold the right value before a price is
        ''' written. Changing Segment afterwards changes how prices already stored read back. Close
        ''' and ATP below follow the same rule.
        ''' </summary>
        Public Property Low As Single
            Get
                Return GetPrice(_Low, Segment)
            End Get
            Set(ByVal value As Single)
                _Low = SetPrice(value, Segment)
            End Set
        End Property

        Public Property Close As Single
            Get
                Return GetPrice(_Close, Segment)
            End Get
            Set(ByVal value As Single)
                _Close = SetPrice(value, Segment)
            End Set
        End Property

        Public Property ATP As Single
            Get
                Return GetPrice(_ATP, Segment)
            End Get
            Set(ByVal value As Single)
                _ATP = SetPrice(value, Segment)
            End Set
        End Property

        ''' <summary>
        ''' Only one character code is stored. The setter keeps just the first character through
        ''' Asc, so "15" stores the code of "1", and an empty string makes Asc throw. The getter
        ''' turns the stored code back into a one-character string with Chr.
        ''' </summary>
        Public Property Interval As String
            Get
                Return Chr(_Int)
            End Get
            Set(ByVal value As String)
                _Int = Asc(value)
            End Set
        End Property

    End Structure
#End Region

#Region "EOD"
    ''' <summary>
    ''' Pack:=1 places the fields back to back with no padding, so their order and types fix the
    ''' byte offsets of the wire frame; moving or retyping a field shifts every later offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure EODResponse
        Public Token As UInt32
        Public TotalTicks As Int32
        Public NoOfRecords As Int16
        ''' <summary>
        ''' Marshaled as exactly 100 inline EOD_Data slots, however many of them carry data. When a
        ''' structure is marshaled out, this array must hold exactly 100 elements, or the marshaler
        ''' throws because the length doesn't match SizeConst.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Public Data() As EOD_Data
        ''' <summary>
        ''' The flag is two bytes on the wire. The getter treats only the value 1 as True, so 2 or
        ''' any other nonzero value reads as False. The setter writes only 1 or 0.
        ''' </summary>
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One bar is 24 bytes: six UInt32 fields in a fixed order. The prices here use a fixed scale
    ''' of 100 and ignore any segment.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure EOD_Data
        Public _TradeDt As UInt32
        Private _Open As UInt32
        Private _Close As UInt32
        Private _High As UInt32
        Private _Low As UInt32
        Public Qty As UInt32

        ''' <summary>
        ''' The date is kept as a UInt32 count and converted through
        ''' SecondsFrom1980/SecondsFrom1980ToDt, so only whole-second precision survives a round
        ''' trip.
        ''' </summary>
        Public Property TradeDt() As Date
            Get
                Return SecondsFrom1980ToDt(_TradeDt)
            End Get
            Set(ByVal value As Date)
                _TradeDt = SecondsFrom1980(value)
            End Set
        End Property

        ''' <summary>
        ''' A raw 12345 reads as 123.45, and writing 123.45 stores 12345. Visual Basic rounds to the
        ''' nearest integer when it narrows a floating value rather than truncating, so a product
        ''' such as 12344.999 still stores 12345. Close, High and Low below use the same scale.
        ''' </summary>
        Public Property Open As Single
            Get
                Return _Open / 100
            End Get
            Set(ByVal value As Single)
                _Open = value * 100
            End Set
        End Property

        Public Property Close As Single
            Get
                Return _Close / 100
            End Get
            Set(ByVal value As Single)
                _Close = value * 100
            End Set
        End Property

        Public Property High As Single
            Get
                Return _High / 100
            End Get
            Set(ByVal value As Single)
                _High = value * 100
            End Set
        End Property

        Public Property Low As Single
            Get
                Return _Low / 100
            End Get
            Set(ByVal value As Single)
                _Low = value * 100
            End Set
        End Property

    End Structure
#End Region


#Region " Ticker_DT "
    ''' <summary>
    ''' Uses the same header and trailing flag layout as EODResponse, but carries up to 50 Tick_Data
    ''' entries inline instead of 100 bars.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ResponseHistoricalChartTickData
        Public Token As UInt32
        Public TotalTicks As Int32
        Public NoOfRecords As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As Tick_Data
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Holds one symbol name in a fixed 20-byte ASCII field.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FNOActConSymbols
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _SymbolName() As Byte

        Public Property SymbolName() As String
            Get
                ' Decoding removes NUL bytes anywhere in the buffer and then trims spaces at both
                ' ends. Buffers padded with NULs and buffers padded with spaces both read back as
                ' the bare name.
                Return Trim(System.Text.Encoding.ASCII.GetString(_SymbolName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' PadRight(21) followed by Remove(20) always yields exactly 20 characters,
                ' matching SizeConst. For example, "NIFTY" becomes NIFTY plus 15 spaces, and
                ' longer names are cut at 20. ASCII encoding turns non-ASCII characters into '?'.
                ' A Nothing value throws at PadRight.
                _SymbolName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The single byte _FNOActConCond packs eight independent flags. The low four bits (masks 1, 2,
    ''' 4, 8) back the and-prefixed properties, and the high four bits (16, 32, 64, 128) back the
    ''' or-prefixed ones.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FNOActConScripRequest
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _Underlying() As Byte
        Public InstType As eInstType
        Public _Expiry As Int32
        Private _StrikePrice As Int32
        Public _FNOActConCond As Byte

        Public Property Underlying() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Underlying).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Underlying = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property Expiry() As Date
            Get
                Return SecondsFrom1980ToDt(_Expiry)
            End Get
            Set(ByVal value As Date)
                _Expiry = SecondsFrom1980(value)
            End Set
        End Property

        ''' <summary>
        ''' Uses a fixed scale of 100: a strike of 17550.5 is stored as 1755050 and read back by
        ''' dividing by 100.
        ''' </summary>
        Public Property StrikePrice() As Single
            Get
                Return _StrikePrice / 100
            End Get
            Set(ByVal value As Single)
                _StrikePrice = value * 100
            End Set
        End Property

        ''' <summary>
        ''' Sets or clears the bits given in BitPosn, which acts as a mask rather than a bit index,
        ''' and leaves all other bits as they were. For example, byt=5 with mask 2 and True gives 7,
        ''' and byt=5 with mask 4 and False gives 1.
        ''' </summary>
        Private Function Convert2Byte(ByVal byt As Byte, ByVal BitPosn As Integer, ByVal Value As Boolean) As Byte
            If Value Then
                Return CByte(byt Or BitPosn)
            Else
                Return CByte(byt And Not BitPosn)
            End If
        End Function

        ''' <summary>
        ''' Bit 0 (mask 1). Each flag property reads and writes only its own bit, so the eight flags
        ''' can be set in any order without disturbing one another.
        ''' </summary>
        Public Property andOI() As Boolean
            Get
                Return (_FNOActConCond And 1) <> 0
            End Get
            Set(ByVal value As Boolean)
                _FNOActConCond = Convert2Byte(_FNOActConCond, 1, value)
            End Set
        End Property

        Public Property andTQ() As Boolean
            Get
                Return (_FNOActConCond And 2) <> 0
            End Get
            Set(ByVal value As Boolean)
                _FNOActConCond = Convert2Byte(_FNOActConCond, 2, value)
            End Set
        End Property

        Public Property andLR() As Boolean
            Get
                Return (_FNOActConCond And 4) <> 0
            End Get
            Set(ByVal value As Boolean)
                _FNOActConCond = Convert2Byte(_FNOActConCond, 4, value)
            End Set
        End Property

        Public Property andBO() As Boolean
            Get
                Return (_FNOActConCond And 8) <> 0
            End Get
            Set(ByVal value As Boolean)
                _FNOActConCond = Convert2Byte(_FNOActConCond, 8, value)
            End Set
        End Property

        ''' <summary>
        ''' Bit 4 (mask 16) is the first of the or-group. The and-group and the or-group share one
        ''' byte but never overlap.
        ''' </summary>
        Public Property orOI() As Boolean
            Get
                Return (_FNOActConCond And 16) <> 0
            End Get
            Set(ByVal value As Boolean)
                _FNOActConCond = Convert2Byte(_FNOActConCond, 16, value)
            End Set
        End Property

        Public Property orTQ() As Boolean
            Get
                Return (_FNOActConCond And 32) <> 0
            End Get
            Set(ByVal value As Boolean)
                _FNOActConCond = Convert2Byte(_FNOActConCond, 32, value)
            End Set
        End Property

        Public Property orLR() As Boolean
            Get
                Return (_FNOActConCond And 64) <> 0
            End Get
            Set(ByVal value As Boolean)
                _FNOActConCond = Convert2Byte(_FNOActConCond, 64, value)
            End Set
        End Property

        Public Property orBO() As Boolean
            Get
                Return (_FNOActConCond And 128) <> 0
            End Get
            Set(ByVal value As Boolean)
                _FNOActConCond = Convert2Byte(_FNOActConCond, 128, value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Up to 100 Token records inline, followed by the same two-byte completion flag as the other
    ''' responses; only the value 1 reads as complete.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FNOActConScripResponse
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Public Tokens() As Token
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Details for one contract, 80 bytes with Pack:=1: the Int32 ScripCode, two 20-byte ASCII
    ''' fields, three Int32 fields, then three Doubles.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FNOActConScripDetails
        Public ScripCode As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _Underlying() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _InstType() As Byte
        Private _Expiry As Int32
        Private _StrikePrice As Int32
        Public MktLot As Int32
        Public BidOffer As Double
        Public OpenInterest As Double
        Public LastRate As Double

        Public Property Underlying() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Underlying).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Underlying = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        ''' <summary>
        ''' Here the instrument type is kept as text, unlike the eInstType enum field in
        ''' FNOActConScripRequest. It follows the same 20-byte pad, cut and trim rules as
        ''' Underlying.
        ''' </summary>
        Public Property InstType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InstType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _InstType = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property Expiry() As Date
            Get
                Return SecondsFrom1980ToDt(_Expiry)
            End Get
            Set(ByVal value As Date)
                _Expiry = SecondsFrom1980(value)
            End Set
        End Property

        Public Property StrikePrice() As Single
            Get
                Return _StrikePrice / 100
            End Get
            Set(ByVal value As Single)
                _StrikePrice = value * 100
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One index snapshot: a 21-byte name, the eIndices code, and values scaled by 100, ending with
    ''' a UInt64 market capitalisation.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Index
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=21)> Private _IndexName() As Byte
        Public IndexCode As eIndices
        Private _IndexValue As UInt32
        Private _HighIndexValue As UInt32
        Private _LowIndexValue As UInt32
        Private _OpeningIndex As UInt32
        Private _ClosingIndex As UInt32
        Private _PercentChange As Int32
        Private _YearlyHigh As UInt32
        Private _YearlyLow As UInt32
        Public NoOfUpmoves As Int32
        Public NoOfDownmoves As Int32
        Private _MarketCapitalisation As UInt64

        Public Property IndexName() As String
            Get
                ' An unset byte array, as in a default-constructed Index, returns an empty string
                ' here instead of reaching GetString with Nothing, which would throw.
                If Not IsNothing(_IndexName) Then
                    Return Trim(System.Text.Encoding.ASCII.GetString(_IndexName).Replace(vbNullChar, ""))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                ' The name field is 21 bytes, so the padding and cut use 22 and 21 to yield
                ' exactly 21 characters.
                _IndexName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(22).Remove(21))
            End Set
        End Property

        Public Property IndexValue() As Single
            Get
                Return _IndexValue / 100
            End Get
            Set(ByVal value As Single)
                _IndexValue = value * 100
            End Set
        End Property

        Public Property HighIndexValue() As Single
            Get
                Return _HighIndexValue / 100
            End Get
            Set(ByVal value As Single)
                _HighIndexValue = value * 100
            End Set
        End Property

        Public Property LowIndexValue() As Single
            Get
                Return _LowIndexValue / 100
            End Get
            Set(ByVal value As Single)
                _LowIndexValue = value * 100
            End Set
        End Property

        Public Property OpeningIndex() As Single
            Get
                Return _OpeningIndex / 100
            End Get
            Set(ByVal value As Single)
                _OpeningIndex = value * 100
            End Set
        End Property

        Public Property ClosingIndex() As Single
            Get
                Return _ClosingIndex / 100
            End Get
            Set(ByVal value As Single)
                _ClosingIndex = value * 100
            End Set
        End Property

        Public Property PercentChange() As Single
            Get
                ' A stored value of 0 is taken as "not supplied", and the change is worked out
                ' from IndexValue against ClosingIndex; the scale of 100 cancels out. For example,
                ' a raw value of 10500 with a raw close of 10000 gives (10500-10000)/10000*100 =
                ' 5. A zero close returns 0 to avoid dividing by zero. CDbl keeps the subtraction
                ' in Double, so a value below the close gives a negative percentage instead of
                ' unsigned arithmetic.
                If _PercentChange = 0 Then
                    If _ClosingIndex = 0 Then Return 0
                    Return (CDbl(_IndexValue) - _ClosingIndex) / _ClosingIndex * 100
                Else
                    ' Otherwise the stored value is a percentage times 100, so a raw 250 reads as
                    ' 2.5.
                    Return _PercentChange / 100
                End If
            End Get
            Set(ByVal value As Single)
                ' Writing 0 sends later reads back to the derived calculation above.
                _PercentChange = value * 100
            End Set
        End Property

        Public Property YearlyHigh() As Single
            Get
                Return _YearlyHigh / 100
            End Get
            Set(ByVal value As Single)
                _YearlyHigh = value * 100
            End Set
        End Property

        Public Property Yearlylow() As Single
            Get
                Return _YearlyLow / 100
            End Get
            Set(ByVal value As Single)
                _YearlyLow = value * 100
            End Set
        End Property

        ''' <summary>
        ''' The raw UInt64 is divided by 100 into a Double, which keeps large capitalisation figures
        ''' that a Single would round heavily.
        ''' </summary>
        Public Property MarketCapitalisation() As Double
            Get
                Return _MarketCapitalisation / 100
            End Get
            Set(ByVal value As Double)
                _MarketCapitalisation = value * 100
            End Set
        End Property

        ''' <summary>
        ''' Writes ten comma-separated values in a fixed order: name, value, high, low, open, close,
        ''' percent change, yearly high, yearly low and market capitalisation. IndexCode,
        ''' NoOfUpmoves and NoOfDownmoves are left out. Numbers are formatted with the current
        ''' culture.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim S As New StringBuilder
            S.Append(IndexName).Append(",").Append(IndexValue).Append(",").Append(HighIndexValue).Append(",")
            S.Append(LowIndexValue).Append(",").Append(OpeningIndex).Append(",").Append(ClosingIndex).Append(",")
            S.Append(PercentChange).Append(",").Append(YearlyHigh).Append(",").Append(Yearlylow).Append(",").Append(MarketCapitalisation)
            Return S.ToString
        End Function
    End Structure

    ''' <summary>
    ''' A fixed block of ten Index records marshaled inline with no padding between them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Indices
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public a() As Index
        ''' <summary>The terminal's name for the array a.</summary>
        Public ReadOnly Property Indices() As Index()
            Get
                Return a
            End Get
        End Property

        Public Overrides Function ToString() As String
            Dim S As New StringBuilder
            ' Loops exactly 0 To 9 to match SizeConst 10. The array a must be set and hold ten
            ' elements, or the loop throws.
            For i As Integer = 0 To 9
                S.AppendLine(a(i).ToString)
            Next
            Return S.ToString
        End Function
    End Structure

    ''' <summary>
    ''' Holds the Adv, Dec and Same counts and two turnover totals stored as Int64 values scaled by
    ''' 100.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ADST
        ''' <summary>
        ''' In a Structure, Dim declares a public field, so Segment and _CPType are as reachable as
        ''' the fields marked Public.
        ''' </summary>
        Dim Segment As ExchSegment
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Dim _CPType() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Public _ADSName() As Byte
        Public Adv As Int32, Dec As Int32, Same As Int32
        Private _TurnOver As Int64, _TurnoverWithStPr As Int64

        Public Property CPType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CPType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' The code field is two bytes, so PadRight(3) followed by Remove(2) always yields
                ' exactly two characters.
                _CPType = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property ADSName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ADSName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ADSName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property Turnover() As Double
            Get
                Return _TurnOver / 100
            End Get
            Set(ByVal value As Double)
                ' Stored scaled by 100, so 1234.56 becomes 123456. CULng rounds to the nearest
                ' integer and throws OverflowException for a negative input, so turnover must be
                ' non-negative.
                _TurnOver = CULng(value * 100)
            End Set
        End Property
        Public Property TurnoverWithStPr() As Double
            Get
                Return _TurnoverWithStPr / 100
            End Get
            Set(ByVal value As Double)
                _TurnoverWithStPr = CULng(value * 100)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' The best bid and offer quantities and rates plus the last rate, 20 bytes in all. Every rate
    ''' uses a fixed scale of 100 whatever the segment.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SnapQuote
        Public BestBidQty As Int32
        Private _BestBidRate As Int32
        Public BestOffQty As Int32
        Private _BestOffRate, _LastRate As Int32

        Public Property BestBidRate() As Single
            Get
                Return _BestBidRate / 100
            End Get
            Set(ByVal value As Single)
                _BestBidRate = value * 100
            End Set
        End Property

        Public Property BestOffRate() As Single
            Get
                Return _BestOffRate / 100
            End Get
            Set(ByVal value As Single)
                _BestOffRate = value * 100
            End Set
        End Property


        Public Property LastRate() As Single
            Get
                Return _LastRate / 100
            End Get
            Set(ByVal value As Single)
                _LastRate = value * 100
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Token, last rate, last quantity and percentage change, four 4-byte fields giving 16 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TickerData
        Dim Token As UInt32
        Private _LastRate As Int32
        Dim LastQty As Int32
        Private _PerChg As Int32

        Public Property LastRate() As Single
            Get
                Return _LastRate / 100
            End Get
            Set(ByVal value As Single)
                _LastRate = value * 100
            End Set
        End Property

        Public Property PerChg() As Single
            Get
                ' The getter divides the raw value by 10000, so a raw 250 reads as 0.025.
                Return _PerChg / 10000
            End Get
            Set(ByVal value As Single)
                _PerChg = value * 100
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Holds previous-day and rolling-period highs and lows. Only High, Low, Hi52Wk and Lo52Wk have
    ''' converting properties. The one-week, two-week, one-month and two-month fields stay as raw
    ''' scaled integers.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PrevDayValues
        Public Token As UInt32
        Public Segment As ExchSegment
        Private _High As UInt32
        Private _Low As UInt32
        Public Vol As UInt32
        Private _Hi1Wk, _Lo1Wk, _Hi2Wk, _Lo2Wk, _Hi1Mon, _Lo1Mon, _Hi2Mon, _Lo2Mon, _Hi52Wk, _Lo52Wk As UInt32
        Public AvgVol As UInt32

        ''' <summary>
        ''' Scaled through GetPrice/SetPrice with this record's Segment, so Segment must be assigned
        ''' before any of these price setters runs.
        ''' </summary>
        Public Property High() As Single
            Get
                Return GetPrice(_High, Segment)
            End Get
            Set(ByVal value As Single)
                _High = SetPrice(value, Segment)
            End Set
        End Property

        Public Property Low() As Single
            Get
                Return GetPrice(_Low, Segment)
            End Get
            Set(ByVal value As Single)
                _Low = SetPrice(value, Segment)
            End Set
        End Property
        Public Property Hi52Wk() As Single
            Get
                Return GetPrice(_Hi52Wk, Segment)
            End Get
            Set(ByVal value As Single)
                _Hi52Wk = SetPrice(value, Segment)
            End Set
        End Property
        Public Property Lo52Wk() As Single
            Get
                Return GetPrice(_Lo52Wk, Segment)
            End Get
            Set(ByVal value As Single)
                _Lo52Wk = SetPrice(value, Segment)
            End Set
        End Property

        ''' <summary>
        ''' Writes eight comma-separated values: token, segment name, high, low, volume, 52-week
        ''' high and low, and average volume. The other rolling-period fields are left out.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim S As New StringBuilder
            S.Append(Token).Append(",").Append(Segment.ToString).Append(",").Append(High).Append(",")
            S.Append(Low).Append(",").Append(Vol).Append(",").Append(Hi52Wk).Append(",").Append(Lo52Wk).Append(",")
            S.Append(AvgVol)
            Return S.ToString
        End Function

    End Structure

    ''' <summary>
    ''' Four raw UInt32 volume counters with no scaling. ToString writes them in declaration order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Vol15Mins
        Public PrevVol As UInt32, AvgVol As UInt32, PrevTotVol As UInt32, AvgTotVol As UInt32

        Public Overrides Function ToString() As String
            Dim S As New StringBuilder
            S.Append(PrevVol).Append(",").Append(AvgVol).Append(",").Append(PrevTotVol).Append(",").Append(AvgTotVol)
            Return S.ToString
        End Function
    End Structure

    ''' <summary>
    ''' A last-tick record whose rate properties all go through GetPrice/SetPrice with the Segment
    ''' field. Assign Segment first, then the rates.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure LastTickTL
        Public Token As UInt32, xToken As UInt64, Segment As ExchSegment
        Private _LastRate As UInt32
        Public LastQty, TotalQty As UInt32
        Private _High, _Low, _AvgRate As UInt32
        Public BidQty As UInt32
        Private _BidRate As UInt32
        Public NoOfBids As Int16, OffQty As UInt32
        Private _OffRate As UInt32
        Public NoOfOffers As Int16, TBidQ, TOffQ As UInt32
        Public _Time As UInt32, OpenInterest As Int32
        Private _OpenRate, _PClose As UInt32
        ''' <summary>
        ''' _UpperCircuit and _LowerCircuit are public raw fields beside their converting
        ''' properties. Writing the fields directly stores the value unscaled and bypasses SetPrice.
        ''' </summary>
        Public _UpperCircuit, _LowerCircuit As UInt32
        Public DayHiOI, DayLoOI As Int32

        Public Property LastRate() As Single
            Get
                Return GetPrice(_LastRate, Segment)
            End Get
            Set(ByVal value As Single)
                _LastRate = SetPrice(value, Segment)
            End Set
        End Property

        Public Property High() As Single
            Get
                Return GetPrice(_High, Segment)
            End Get
            Set(ByVal value As Single)
                _High = SetPrice(value, Segment)
            End Set
        End Property

        Public Property Low() As Single
            Get
                Return GetPrice(_Low, Segment)
            End Get
            Set(ByVal value As Single)
                _Low = SetPrice(value, Segment)
            End Set
        End Property

        Public Property AvgRate() As Single
            Get
                Return GetPrice(_AvgRate, Segment)
            End Get
            Set(ByVal value As Single)
                _AvgRate = SetPrice(value, Segment)
            End Set
        End Property

        Public Property BidRate() As Single
            Get
                Return GetPrice(_BidRate, Segment)
            End Get
            Set(ByVal value As Single)
                _BidRate = SetPrice(value, Segment)
            End Set
        End Property

        Public Property OffRate() As Single
            Get
                Return GetPrice(_OffRate, Segment)
            End Get
            Set(ByVal value As Single)
                _OffRate = SetPrice(value, Segment)
            End Set
        End Property

        ''' <summary>
        ''' Time is kept as a UInt32 count and converted through
        ''' SecondsFrom1980/SecondsFrom1980ToDt, so it holds whole seconds only.
        ''' </summary>
        Public Property Time() As Date
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As Date)
                _Time = SecondsFrom1980(value)
            End Set
        End Property

        Public Property OpenRate() As Single
            Get
                Return GetPrice(_OpenRate, Segment)
            End Get
            Set(ByVal value As Single)
                _OpenRate = SetPrice(value, Segment)
            End Set
        End Property

        Public Property PClose() As Single
            Get
                Return GetPrice(_PClose, Segment)
            End Get
            Set(ByVal value As Single)
                _PClose = SetPrice(value, Segment)
            End Set
        End Property

        Public Property UpperCircuit() As Single
            Get
                Return GetPrice(_UpperCircuit, Segment)
            End Get
            Set(ByVal value As Single)
                _UpperCircuit = SetPrice(value, Segment)
            End Set
        End Property

        Public Property LowerCircuit() As Single
            Get
                Return GetPrice(_LowerCircuit, Segment)
            End Get
            Set(ByVal value As Single)
                _LowerCircuit = SetPrice(value, Segment)
            End Set
        End Property

    End Structure

#End Region

#Region "SpreadTickBy Tick/ K Sec/ M Sec"


    ''' <summary>
    ''' A spread record keyed by Token1 and Token2. Its rates, circuits and traded value use
    ''' Segment-based scaling. Its two time fields go through SecondsFrom1980.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SpdMW
        Public Segment As ExchSegment
        ''' <summary>
        ''' Because of the line continuation, Token1, Token2, TBidQ and TOffQ are UInt32, while
        ''' _LastActiveTime, LastQty and TotalQty are Int32. The order fixes the byte offsets.
        ''' </summary>
        Public Token1, Token2, TBidQ, TOffQ As UInt32, _
        _LastActiveTime, LastQty, TotalQty As Int32
        Private _TradedVal As Int64
        Public BidQty As UInt32
        Private _BidRate As Int32
        Public OffQty As UInt32
        Private _OffRate As Int32
        Public _UpperCircuit, _LowerCircuit As Int64
        Public _LastUpdateTime, _High, _Low, _OpenRate, _PClose, _LastRate As Int32

        Public Property LastActiveTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LastActiveTime)
            End Get
            Set(ByVal value As Date)
                _LastActiveTime = CUInt(SecondsFrom1980(value))
            End Set
        End Property
        ''' <summary>
        ''' The traded value is held in an Int64 and passed to GetPrice/SetPrice with Segment, like
        ''' the 32-bit rates.
        ''' </summary>
        Public Property TradedVal() As Double
            Get
                Return GetPrice(_TradedVal, Segment)
            End Get
            Set(ByVal value As Double)
                _TradedVal = SetPrice(value, Segment)
            End Set
        End Property
        Public Property BidRate() As Single
            Get
                Return GetPrice(_BidRate, Segment)
            End Get
            Set(ByVal value As Single)
                _BidRate = SetPrice(value, Segment)
            End Set
        End Property
        Public Property OffRate() As Single
            Get
                Return GetPrice(_OffRate, Segment)
            End Get
            Set(ByVal value As Single)
                _OffRate = SetPrice(value, Segment)
            End Set
        End Property
        ''' <summary>
        ''' The circuit limits are Int64 raw fields exposed as Double. The public raw fields can
        ''' also be written directly, which skips the scaling.
        ''' </summary>
        Public Property UpperCircuit() As Double
            Get
                Return GetPrice(_UpperCircuit, Segment)
            End Get
            Set(ByVal value As Double)
                _UpperCircuit = SetPrice(value, Segment)
            End Set
        End Property
        Public Property LowerCircuit() As Double
            Get
                Return GetPrice(_LowerCircuit, Segment)
            End Get
            Set(ByVal value As Double)
                _LowerCircuit = SetPrice(value, Segment)
            End Set
        End Property

        Public Property Time() As Date
            Get
                Return SecondsFrom1980ToDt(_LastUpdateTime)
            End Get
            Set(ByVal value As Date)
                _LastUpdateTime = CUInt(SecondsFrom1980(value))
            End Set
        End Property

        Public Property High() As Single
            Get
                Return GetPrice(_High, Segment)
            End Get
            Set(ByVal value As Single)
                _High = SetPrice(value, Segment)
            End Set
        End Property

        Public Property Low() As Single
            Get
                Return GetPrice(_Low, Segment)
            End Get
            Set(ByVal value As Single)
                _Low = SetPrice(value, Segment)
            End Set
        End Property

        Public Property OpenRate() As Single
            Get
                Return GetPrice(_OpenRate, Segment)
            End Get
            Set(ByVal value As Single)
                _OpenRate = SetPrice(value, Segment)
            End Set
        End Property

        Public Property PClose() As Single
            Get
                Return GetPrice(_PClose, Segment)
            End Get
            Set(ByVal value As Single)
                _PClose = SetPrice(value, Segment)
            End Set
        End Property

        Public Property LastRate() As Single
            Get
                Return GetPrice(_LastRate, Segment)
            End Get
            Set(ByVal value As Single)
                _LastRate = SetPrice(value, Segment)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Marked Serializable and laid out for marshaling. It holds a spread depth of ten MDDetails
    ''' entries after the tokens, the totals and the time.
    ''' </summary>
    <Serializable()> <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SpdMD
        Public Segment As ExchSegment
        Public Token1, Token2, TBidQ, TOffQ, _Time As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public Data() As MDDetails
        Public Property Time() As Date
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As Date)
                _Time = SecondsFrom1980(value)
            End Set
        End Property

        ''' <summary>
        ''' Data must hold at least ten elements, or indexing throws. The time is written as
        ''' HH:mm:ss, so its date part is dropped. Each MDDetails entry adds its own ToString text,
        ''' separated by commas.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim S As New StringBuilder
            S.Append(Token1).Append(",").Append(Token2).Append(",").Append(TBidQ).Append(",").Append(TOffQ).Append(",")
            S.Append(Time.ToString("HH:mm:ss")).Append(",").Append(Data(0).ToString).Append(",")
            S.Append(Data(1).ToString).Append(",").Append(Data(2).ToString).Append(",").Append(Data(3).ToString).Append(",")
            S.Append(Data(4).ToString).Append(",").Append(Data(5).ToString).Append(",").Append(Data(6).ToString).Append(",")
            S.Append(Data(7).ToString).Append(",").Append(Data(8).ToString).Append(",").Append(Data(9).ToString)
            Return S.ToString
        End Function

    End Structure

    ''' <summary>
    ''' Same layout as SpdMD but without Segment, and with only two MDDetails entries.
    ''' </summary>
    <Serializable()> <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SpdBestBO
        Public Token1, Token2, TBidQ, TOffQ, _Time As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public Data() As MDDetails
        Public Property Time() As Date
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As Date)
                _Time = SecondsFrom1980(value)
            End Set
        End Property
        ''' <summary>
        ''' Data must hold at least two elements. The time is written as HH:mm:ss, as in SpdMD.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim S As New StringBuilder
            S.Append(Token1).Append(",").Append(Token2).Append(",").Append(TBidQ).Append(",").Append(TOffQ).Append(",")
            S.Append(Time.ToString("HH:mm:ss")).Append(",")
            S.Append(Data(0).ToString).Append(",").Append(Data(1).ToString)
            Return S.ToString
        End Function
    End Structure

    ''' <summary>
    ''' A rate tagged with an eActionWatch type. LastRate is scaled through Seg, so Seg must be set
    ''' before LastRate is written or read.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ActionWatch
        Public Token As UInt32, _Rate As Int32, AWType As eActionWatch, Seg As ExchSegment
        Public Property LastRate() As Single
            Get
                Return GetPrice(_Rate, Seg)
            End Get
            Set(ByVal value As Single)
                _Rate = SetPrice(value, Seg)
            End Set
        End Property
    End Structure

#End Region


End Module
