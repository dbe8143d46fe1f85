' Defines fixed-layout value types that are marshalled to and from flat byte images. They cover
' indicator and pivot values, market close statistics, name lists, broker rights, paged generic
' queries, instrument groups and their tokens, open short positions, and the create, created,
' open, close, target-hit and report records of calls. Every structure uses sequential layout with
' Pack 1, so the declaration order of fields and the SizeConst of each fixed array set the byte
' image exactly, with no padding. Prices travel as scaled integers in underscore-prefixed fields
' and surface as Single or Double properties, either through GetPrice/SetPrice or through a fixed
' divide and multiply by 100. Text travels as fixed-width byte arrays and surfaces as strings, and
' flags travel as a byte or short where only the value 1 reads back as True.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Module Custom
#Region "Misc Structures"
    'The Structure has a token and a _Value element.  All the prices in the structure have a '_' prefix.  This avoids naming
    'conflicts with the Public properties that we create to translate the set and get of those properties.
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure IndicatorValue
        Public Token As UInt32
        ''' <summary>
        ''' Segment selects the scaling that GetPrice and SetPrice apply to _Value, so assign
        ''' Segment before Value. Setting Value first scales with whatever Segment held at that
        ''' moment, and changing Segment afterwards reinterprets the integer already stored.
        ''' </summary>
        Public Segment As ExchSegment
        Public TechPeriod As eTechPeriod
        Public Indicator As eIndicator
        ''' <summary>
        ''' _Value is public and raw, so writing it directly skips the segment scaling; only a
        ''' number already scaled for Segment belongs here.
        ''' </summary>
        Public _Value As Int32
        Public Signal As eSignal
#Region "Price Translations"
        ''' <summary>
        ''' Every get reconverts _Value with the current Segment, and nothing is cached. A round
        ''' trip through set and get shows any fraction the integer returned by SetPrice could not
        ''' hold.
        ''' </summary>
        Public Property Value() As Single
            Get
                Return GetPrice(_Value, Segment)
            End Get
            Set(ByVal Prc As Single)
                _Value = SetPrice(Prc, Segment)
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' The seven levels share one Segment, so all of them scale the same way, and Segment must be
    ''' filled in before any level property is assigned.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
   Public Structure PivotData
        Public Token As UInt32
        Public Segment As ExchSegment
        Public TechPeriod As eTechPeriod
        ''' <summary>
        ''' The levels sit in the image from S3 up to R3; with Pack 1 the receiver finds each one
        ''' purely by offset, so this order must not change.
        ''' </summary>
        Public _PivotS3 As Int32
        Public _PivotS2 As Int32
        Public _PivotS1 As Int32
        Public _Pivot As Int32
        Public _PivotR1 As Int32
        Public _PivotR2 As Int32
        Public _PivotR3 As Int32

#Region "Price Translations"
        ''' <summary>
        ''' Each level property is a thin wrapper: get passes the stored integer through GetPrice
        ''' and set passes the price through SetPrice, both keyed on Segment.
        ''' </summary>
        Public Property PivotS3() As Single
            Get
                Return GetPrice(_PivotS3, Segment)
            End Get
            Set(ByVal Prc As Single)
                _PivotS3 = SetPrice(Prc, Segment)
            End Set
        End Property
        Public Property PivotS2() As Single
            Get
                Return GetPrice(_PivotS2, Segment)
            End Get
            Set(ByVal Prc As Single)
                _PivotS2 = SetPrice(Prc, Segment)
            End Set
        End Property
        Public Property PivotS1() As Single
            Get
                Return GetPrice(_PivotS1, Segment)
            End Get
            Set(ByVal Prc As Single)
                _PivotS1 = SetPrice(Prc, Segment)
            End Set
        End Property
        Public Property Pivot() As Single
            Get
                Return GetPrice(_Pivot, Segment)
            End Get
            Set(ByVal Prc As Single)
                _Pivot = SetPrice(Prc, Segment)
            End Set
        End Property
        Public Property PivotR1() As Single
            Get
                Return GetPrice(_PivotR1, Segment)
            End Get
            Set(ByVal Prc As Single)
                _PivotR1 = SetPrice(Prc, Segment)
            End Set
        End Property
        Public Property PivotR2() As Single
            Get
                Return GetPrice(_PivotR2, Segment)
            End Get
            Set(ByVal Prc As Single)
                _PivotR2 = SetPrice(Prc, Segment)
            End Set
        End Property
        Public Property PivotR3() As Single
            Get
                Return GetPrice(_PivotR3, Segment)
            End Get
            Set(ByVal Prc As Single)
                _PivotR3 = SetPrice(Prc, Segment)
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' Holds one batch of close-statistics records. The marshalled array always occupies exactly 25
    ''' slots, so the image is 25 × 74 + 2 = 1852 bytes even when fewer records are meaningful.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
      Public Structure MktCloseStatsMM
        Public Const cNOOFRECS As Integer = 25
        ''' <summary>
        ''' SizeConst is tied to cNOOFRECS. A default instance has Data as Nothing, so the array
        ''' must be allocated, with cNOOFRECS elements, before it is filled or marshalled.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
            Public Data() As Custom.MKTCLOSESTATISTICS
        ''' <summary>
        ''' Kept as a 2-byte Short rather than a Boolean so the flag has a fixed width in the image.
        ''' </summary>
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                ' Only the exact value 1 reads as True; 0 or any other number arriving in the
                ' field reads as False.
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Prices in this record use a fixed two-decimal scale instead of GetPrice/SetPrice, so they do
    ''' not depend on any segment. The image is 74 bytes: 4 for ScripCode, 64 for the sixteen other
    ''' 4-byte fields, 8 for the Int64 value and 2 for SessionID.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MKTCLOSESTATISTICS
        Public ScripCode As UInteger
        ''' <summary>
        ''' The scaled price fields are private, so callers reach them only through the properties.
        ''' The quantity, trade-count, open-interest and time fields are public and stored as they
        ''' are.
        ''' </summary>
        Private _OpenPrice As Int32
        Private _HighPrice As Int32
        Private _LowPrice As Int32
        Private _ClosePrice As Int32
        Public TotalQuantityTraded As Int32
        Private _TotalValueTraded As Int64
        Private _PreviousDaysClosePrice As Int32
        Private _HighestPriceEver As Int32
        Private _LowestPriceEver As Int32
        ''' <summary>
        ''' LastUpdateTime and DateofMarketStatistics stay raw Int32 values; this structure applies
        ''' no date conversion to them.
        ''' </summary>
        Public LastUpdateTime As Int32
        Public TotalTrades As Int32
        Public CurrentOpenInterest As Int32
        Public HighestEverOpenInterest As Int32
        Public LowestEverOpenInterest As Int32
        Private _AverageTradedPrice As Int32
        Public DateofMarketStatistics As Int32
        Public SessionID As Int16

#Region "Price Translations"
        ''' <summary>
        ''' Get divides the integer by 100, so 12345 reads as 123.45. Set multiplies by 100 and
        ''' narrows to Int32 by rounding to the nearest integer, ties to even, so 123.456 stores
        ''' 12346 and reads back 123.46. A price above about 21474836.47 does not fit the field.
        ''' </summary>
        Public Property OpenPrice() As Single
            Get
                Return _OpenPrice / 100
            End Get
            Set(ByVal Prc As Single)
                _OpenPrice = Prc * 100
            End Set
        End Property

        Public Property HighPrice() As Single
            Get
                Return _HighPrice / 100
            End Get
            Set(ByVal Prc As Single)
                _HighPrice = Prc * 100
            End Set
        End Property

        Public Property LowPrice() As Single
            Get
                Return _LowPrice / 100
            End Get
            Set(ByVal Prc As Single)
                _LowPrice = Prc * 100
            End Set
        End Property

        Public Property ClosePrice() As Single
            Get
                Return _ClosePrice / 100
            End Get
            Set(ByVal Prc As Single)
                _ClosePrice = Prc * 100
            End Set
        End Property
        ''' <summary>
        ''' Uses Double and an Int64 field so that totals beyond the Int32 range of the price fields
        ''' still fit; the same divide and multiply by 100 applies.
        ''' </summary>
        Public Property TotalValueTraded() As Double
            Get
                Return _TotalValueTraded / 100
            End Get
            Set(ByVal Prc As Double)
                _TotalValueTraded = Prc * 100
            End Set
        End Property
        Public Property PreviousDaysClosePrice() As Single
            Get
                Return _PreviousDaysClosePrice / 100
            End Get
            Set(ByVal Prc As Single)
                _PreviousDaysClosePrice = Prc * 100
            End Set
        End Property
        Public Property HighestPriceEver() As Single
            Get
                Return _HighestPriceEver / 100
            End Get
            Set(ByVal Prc As Single)
                _HighestPriceEver = Prc * 100
            End Set
        End Property
        Public Property LowestPriceEver() As Single
            Get
                Return _LowestPriceEver / 100
            End Get
            Set(ByVal Prc As Single)
                _LowestPriceEver = Prc * 100
            End Set
        End Property
        ''' <summary>
        ''' Same two-decimal scaling as the other prices; the average is stored, not computed here.
        ''' </summary>
        Public Property AverageTradedPrice() As Single
            Get
                Return _AverageTradedPrice / 100
            End Get
            Set(ByVal Prc As Single)
                _AverageTradedPrice = Prc * 100
            End Set
        End Property
#End Region
    End Structure


    ''' <summary>
    ''' Holds a batch of up to 25 names of 100 bytes each, followed by the 2-byte completion flag,
    ''' giving a 2502-byte image.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure WrHsLocResponse
        Public Const cNOOFRECS As Integer = 25
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
         Public data() As stWrHsLoc
        Private _DownloadComplete As Short
#Region "Property Conversion"
        'The objects created will be used by the client.
        Public Property DownloadComplete() As Boolean
            Get
                ' As with the other Short flags, only 1 reads as True.
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Holds one 100-byte ASCII name; the field width is repeated as a literal in the setter and
    ''' must stay equal to SizeConst.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure stWrHsLoc
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> _
         Private _Name() As Byte
        Public Property Name() As String
            Get
                ' Decodes all 100 bytes as ASCII, strips every NUL wherever it appears, then trims
                ' spaces from both ends, so padding written by the setter disappears along with
                ' any real leading or trailing blanks.
                Return Trim(Encoding.ASCII.GetString(_Name).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Pads to 101 characters so Remove(100) always has something to cut, leaving
                ' exactly 100 characters and hence 100 ASCII bytes. For example, "ABC" becomes
                ' "ABC" plus 97 spaces, and a 120-character name is cut to its first 100.
                ' Characters outside ASCII encode as '?', and a Nothing value fails at PadRight.
                _Name = Encoding.ASCII.GetBytes(value.PadRight(100 + 1).Remove(100))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Carries up to 20 name/value pairs of 305 bytes each plus the 2-byte flag, making 6102 bytes.
    ''' Note that the batch size here is 20, not the 25 used elsewhere.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BrokerRightsRes
        Public Const cNOOFRECS As Integer = 20
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
        Public Data() As Custom.BrokerRightsData
        Private _DownloadComplete As Short
#Region "Property Conversion"
        'The objects created will be used by the client.
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
#End Region
    End Structure
#Region "Rights"
    ''' <summary>
    ''' One setting as a pair: a 50-byte ASCII variable name followed by a 255-byte ASCII value.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BrokerRightsData
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> _
        Private _SvrVariable() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> _
        Private _SvrValue() As Byte
        Public Property SvrVariable() As String
            Get
                ' Decoding strips NULs and trims, so a value stored with leading or trailing
                ' spaces comes back without them.
                Return Trim(Encoding.ASCII.GetString(_SvrVariable).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The same pad-by-one-then-cut scheme as stWrHsLoc, at width 50; longer names are
                ' truncated silently.
                _SvrVariable = Encoding.ASCII.GetBytes(value.PadRight(50 + 1).Remove(50))
            End Set
        End Property
        Public Property SvrValue() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_SvrValue).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Width 255 here. A value longer than that is cut at 255 characters with no error.
                _SvrValue = Encoding.ASCII.GetBytes(value.PadRight(255 + 1).Remove(255))
            End Set
        End Property
    End Structure
#End Region
#End Region

    'This structure that is primarily used for editable grids. The editable grid will pass these messages to the server for processing.
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GenericQuery
        ''' <summary>
        ''' PktNo and TotPkts number this packet within a multi-packet query. The image is 2 + 2 +
        ''' 8000 + 50 + 50 = 8104 bytes.
        ''' </summary>
        Public PktNo As Short
        Public TotPkts As Short
        ''' <summary>
        ''' One packet holds at most 8000 ASCII bytes of query text, so a longer statement can only
        ''' travel as several packets numbered by PktNo and TotPkts.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8000)> _
         Private _Query() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> _
        Private _TpgName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> _
        Private _FrmName() As Byte

#Region "Property Conversion"
        'The objects created will be used by the client.
        Public Property Query() As String
            Get
                ' Strips NULs and trims, so whitespace at either end of a query fragment is lost
                ' when it is read back.
                Return Trim(Encoding.ASCII.GetString(_Query).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Text past 8000 characters is dropped by Remove(8000); shorter text is
                ' space-padded to the full width.
                _Query = Encoding.ASCII.GetBytes(value.PadRight(8000 + 1).Remove(8000))
            End Set
        End Property
        Public Property TpgName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TpgName).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' TpgName and FrmName use the same 50-byte pad-and-cut conversion.
                _TpgName = Encoding.ASCII.GetBytes(value.PadRight(50 + 1).Remove(50))
            End Set
        End Property
        Public Property FrmName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_FrmName).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _FrmName = Encoding.ASCII.GetBytes(value.PadRight(50 + 1).Remove(50))
            End Set
        End Property

        ''' <summary>
        ''' True when this packet's number equals the total, for example PktNo 3 with TotPkts 3. A
        ''' default instance, where both are 0, also reads as True.
        ''' </summary>
        Public ReadOnly Property SendComp() As Boolean
            Get
                Return PktNo = TotPkts
            End Get
        End Property
#End Region
    End Structure

#Region "Groups Structures"
    ''' <summary>
    ''' Marked Serializable as well, so it can go through .NET runtime serialization in addition to
    ''' byte-image marshalling.
    ''' </summary>
    <Serializable()> _
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GroupsReq
        Public Seg As ExchSegment
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> _
        Private _ClientCode() As Byte
#Region "Property Conversion"
        'The objects created will be used by the client.
        Public Property ClientCode() As String
            Get
                ' The conversion is delegated to Byte2String and String2Byte. The width 15 passed
                ' to String2Byte must match SizeConst, which here is wider than the 10 bytes used
                ' by the client-code fields further down.
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = String2Byte(value, 15)
            End Set
        End Property
#End Region
        ''' <summary>
        ''' Renders the segment name, its numeric value in brackets and the client code, each
        ''' followed by a comma. For example, a segment named X with value 3 and client code "AB"
        ''' gives "X[3],AB,", trailing comma included.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim str As New StringBuilder
            str.Append(Seg.ToString).Append("[").Append(CInt(Seg)).Append("],").Append(Me.ClientCode).Append(",")
            Return str.ToString
        End Function
    End Structure

    <Serializable()> _
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GroupsResp
        Public Const cNOOFRECS As Integer = 25
        ''' <summary>
        ''' NoOfRecs and TotRecs are plain counts. The Groups array is still marshalled at its full
        ''' 25 entries whatever NoOfRecs says.
        ''' </summary>
        Public NoOfRecs As Short
        Public TotRecs As Int32
        ''' <summary>
        ''' A single byte flag sits directly before Seg; with Pack 1 no alignment gap separates
        ''' them.
        ''' </summary>
        Private _SendComplete As Byte
        Public Seg As ExchSegment
        ''' <summary>
        ''' Each GroupsRespDetails entry is 40 bytes (8 + 30 + 2), so the array alone takes 1000
        ''' bytes of the image.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
         Public Groups() As GroupsRespDetails
#Region "Property Conversion"
        'The objects created will be used by the client.
        Public Property SendComplete() As Boolean
            Get
                Return _SendComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _SendComplete = 1
                Else
                    _SendComplete = 0
                End If
            End Set
        End Property
#End Region
    End Structure

    <Serializable()> _
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GroupsRespDetails
        ''' <summary>
        ''' GroupCode is an Int64; the same type is used by the token responses.
        ''' </summary>
        Public GroupCode As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> _
           Private _GroupName() As Byte
        Public GroupSize As Short

#Region "Property Conversions"
        'The objects created will be used by the client.
        Public Property GroupName() As String
            Get
                Return Byte2String(_GroupName)
            End Get
            Set(ByVal value As String)
                ' The width 30 must stay equal to the SizeConst on _GroupName.
                _GroupName = String2Byte(value, 30)
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' A compact variant: it carries up to 500 bare UInt32 tokens for one group instead of 25
    ''' detailed scrip records. With no enum fields its image is exactly 2 + 4 + 1 + 8 + 30 + 2000 =
    ''' 2045 bytes.
    ''' </summary>
    <Serializable()> _
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GroupTokensRespLite
        Public Const cNOOFRECS As Integer = 500
        Public NoOfRecs As Short
        Public TotRecs As Int32
        Private _SendComplete As Byte
        Public GroupCode As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> _
        Private _GroupName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
        Public Tokens() As UInt32

#Region "Property Conversion"
        'The objects created will be used by the client.
        Public Property SendComplete() As Boolean
            Get
                ' Byte flag where only 1 reads as True.
                Return _SendComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _SendComplete = 1
                Else
                    _SendComplete = 0
                End If
            End Set
        End Property
        Public Property GroupName() As String
            Get
                Return Byte2String(_GroupName)
            End Get
            Set(ByVal value As String)
                _GroupName = String2Byte(value, 30)
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' The detailed counterpart of GroupTokensRespLite. It holds up to 25 GroupsTokenDetails per
    ''' message under one GroupCode, and has no group name.
    ''' </summary>
    <Serializable()> _
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GroupTokensResp
        Public Const cNOOFRECS As Integer = 25
        Public NoOfRecs As Short
        Public TotRecs As Int32
        Private _SendComplete As Byte
        Public GroupCode As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
        Public Scrip() As GroupsTokenDetails
#Region "Property Conversion"
        'The objects created will be used by the client.
        Public Property SendComplete() As Boolean
            Get
                Return _SendComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _SendComplete = 1
                Else
                    _SendComplete = 0
                End If
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' Describes one instrument: its codes, fixed-width symbol and series, expiry, instrument type,
    ''' strike, lot and multiplier, underlying type, tick size and limit quantity.
    ''' </summary>
    <Serializable()> _
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GroupsTokenDetails
        Public Seg As ExchSegment
        Public ScripCode As UInt32
        Public NSEBSECode As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
         Private _Symbol() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
         Private _Series() As Byte
        ''' <summary>
        ''' _Expiry, _StrikePrice and _TickSize are public raw fields. Writing them directly skips
        ''' the conversions done by the matching properties.
        ''' </summary>
        Public _Expiry As Int32
        Public Inst As eInstType
        Public _StrikePrice As Int32
        Public MktLot As Short
        Public Multiplier As Short
        Public UndType As eUnderlyingType
        Public _TickSize As Int32
        Public LimitQty As Int32

#Region "Property Conversions"
        'The objects created will be used by the client.
        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal value As String)
                ' Symbol is 10 bytes and Series only 2, and the widths given to String2Byte must
                ' match the SizeConst values above.
                _Symbol = String2Byte(value, 10)
            End Set
        End Property
        Public Property Series() As String
            Get
                Return Byte2String(_Series)
            End Get
            Set(ByVal value As String)
                _Series = String2Byte(value, 2)
            End Set
        End Property
        ''' <summary>
        ''' Converts through secs2dt and dt2secs, unlike the call structures below, which use
        ''' days2dt and dt2days. The two kinds of Int32 date fields are therefore not
        ''' interchangeable.
        ''' </summary>
        Public Property Expiry() As DateTime
            Get
                Return secs2dt(_Expiry)
            End Get
            Set(ByVal value As DateTime)
                _Expiry = dt2secs(value)
            End Set
        End Property
        'CCL allows TWO decimal places so we multiply the prices by 100 before passing them to Cassandra.
        Public Property StrikePrice() As Single
            Get
                ' A stored 12345 reads as 123.45. Set multiplies by 100 and rounds to the nearest
                ' integer, so 123.456 stores 12346.
                Return _StrikePrice / 100
            End Get
            Set(ByVal Prc As Single)
                _StrikePrice = Prc * 100
            End Set
        End Property
        ''' <summary>
        ''' The same two-decimal scale as the strike; a tick of 0.05 is stored as 5.
        ''' </summary>
        Public Property TickSize() As Single
            Get
                Return _TickSize / 100
            End Get
            Set(ByVal Prc As Single)
                _TickSize = Prc * 100
            End Set
        End Property
#End Region
    End Structure
#End Region

#Region "Open Positions Structures"
    ''' <summary>
    ''' The client code here is 10 bytes, not the 15 used by GroupsReq, so the two client-code
    ''' fields are not interchangeable byte for byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OpenPosn
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
         Private _ClientCode() As Byte
        Public NoOfOpenPosn As Short
#Region "Property Conversion"
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = String2Byte(value, 10)
            End Set
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Public Structure OpenShorts
        ''' <summary>
        ''' Holds a batch of 25 open shorts for one client. In the image the client code comes
        ''' first, then the 25 records, and the count and completion flag come after the array.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 25
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
            Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
         Public Shorts() As OpenShort
        Public NoOfRecs As Short
        Private _SendComp As Byte
#Region "Property Conversion"
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = String2Byte(value, 10)
            End Set
        End Property
        Public Property SendComp() As Boolean
            Get
                ' Only 1 reads as True.
                Return _SendComp = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _SendComp = 1
                Else
                    _SendComp = 0
                End If
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' One open short: segment, token, a 10-byte scrip name and a quantity.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
   Public Structure OpenShort
        Public Seg As ExchSegment
        Public Token As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
         Private _ScripName() As Byte
        Public Qty As Int32
#Region "Property Conversion"
        Public Property ScripName() As String
            Get
                Return Byte2String(_ScripName)
            End Get
            Set(ByVal value As String)
                _ScripName = String2Byte(value, 10)
            End Set
        End Property
#End Region
    End Structure
#End Region
#Region "Calls Structures"
    ''' <summary>
    ''' Every price in this record is scaled with ExchSegment.None rather than any per-record
    ''' segment, so the Exch field plays no part in price conversion. The image is 601 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure CreateCall
        ''' <summary>
        ''' LocalCallID is also the first field of CallCreated, CallOpen, CallClose, TargetHit and
        ''' CallReport, which pair it with a CallID.
        ''' </summary>
        Public LocalCallID As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
            Private _ClientCode() As Byte
        Public ScripCode As Int32
        Public Exch As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> _
            Private _ScripName() As Byte
        ''' <summary>
        ''' MktType, TimeFrame, NoOfDWMY, BuyOrSell, EntryLevel and OrderRange travel as raw
        ''' numbers; no translation is applied to them here.
        ''' </summary>
        Public MktType As Byte
        Public _From As Int32
        Public _To As Int32
        Public _SL As Int32
        Public _Tgt1 As Int32
        Public _Tgt2 As Int32
        Public _Tgt3 As Int32
        Public TimeFrame As Byte
        Public NoOfDWMY As Short
        Public BuyOrSell As Byte
        ''' <summary>
        ''' The message text gets 500 bytes, far wider than the 10-byte client code and the 40-byte
        ''' scrip name.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
         Private _Msg() As Byte
        Public _CallInsertRate As Int32
        Public EntryLevel As Byte
        ''' <summary>
        ''' _SentImmid and _isCMP are single-byte flags sitting between EntryLevel and OrderRange;
        ''' with Pack 1, each one shifts the offset of every later field by exactly one byte.
        ''' </summary>
        Private _SentImmid As Byte
        Private _isCMP As Byte
        Public OrderRange As Byte

#Region "Price Translations"
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = String2Byte(value, 10)
            End Set
        End Property
        Public Property ScripName() As String
            Get
                Return Byte2String(_ScripName)
            End Get
            Set(ByVal value As String)
                _ScripName = String2Byte(value, 40)
            End Set
        End Property

        ''' <summary>
        ''' FromRate, ToRate, SL and the three targets all use GetPrice and SetPrice with
        ''' ExchSegment.None, so they share one scale whatever the exchange.
        ''' </summary>
        Public Property FromRate() As Single
            Get
                Return GetPrice(_From, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _From = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property ToRate() As Single
            Get
                Return GetPrice(_To, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _To = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property SL() As Single
            Get
                Return GetPrice(_SL, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _SL = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property Tgt1() As Single
            Get
                Return GetPrice(_Tgt1, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _Tgt1 = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property Tgt2() As Single
            Get
                Return GetPrice(_Tgt2, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _Tgt2 = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property Tgt3() As Single
            Get
                Return GetPrice(_Tgt3, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _Tgt3 = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                ' Width 500 must match the SizeConst on _Msg.
                _Msg = String2Byte(value, 500)
            End Set
        End Property
        Public Property CallInsertRate() As Single
            Get
                Return GetPrice(_CallInsertRate, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _CallInsertRate = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        ''' <summary>
        ''' Only 1 reads as True; any other byte reads as False.
        ''' </summary>
        Public Property SentImmid() As Boolean
            Get
                Return _SentImmid = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _SentImmid = 1
                Else
                    _SentImmid = 0
                End If
            End Set
        End Property
        Public Property isCMP() As Boolean
            Get
                Return _isCMP = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _isCMP = 1
                Else
                    _isCMP = 0
                End If
            End Set
        End Property

#End Region
    End Structure

    ''' <summary>
    ''' The reply to a created call. It carries both the LocalCallID and a CallID, a success flag, a
    ''' message, an expiry and a partial-profit rate. The image is 535 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure CallCreated
        Public LocalCallID As Int64
        Public CallID As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _ClientCode() As Byte
        Private _Success As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
         Private _Msg() As Byte
        Public _ExpiryDate As Int32
        Public _PartProfRate As Int32

#Region "Price Translations"
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = String2Byte(value, 10)
            End Set
        End Property
        ''' <summary>
        ''' Only the byte value 1 reads as True.
        ''' </summary>
        Public Property Success() As Boolean
            Get
                Return _Success = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _Success = 1
                Else
                    _Success = 0
                End If
            End Set
        End Property
        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                _Msg = String2Byte(value, 500)
            End Set
        End Property
        ''' <summary>
        ''' Converts through days2dt and dt2days, so _ExpiryDate does not share the encoding of
        ''' GroupsTokenDetails._Expiry.
        ''' </summary>
        Public Property ExpiryDate() As DateTime
            Get
                Return days2dt(_ExpiryDate)
            End Get
            Set(ByVal value As DateTime)
                _ExpiryDate = dt2days(value)
            End Set
        End Property
        ''' <summary>
        ''' Scaled with ExchSegment.None, like the rates in CreateCall.
        ''' </summary>
        Public Property PartProfRate() As Single
            Get
                Return GetPrice(_PartProfRate, ExchSegment.None)
            End Get
            Set(ByVal value As Single)
                _PartProfRate = SetPrice(value, ExchSegment.None)
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' Carries the rate and date at which a call opened, keyed by LocalCallID and CallID; the image
    ''' is 524 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Public Structure CallOpen
        Public LocalCallID As Int64
        Public CallID As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
         Private _Msg() As Byte
        Public _CallOpenRate As Int32
        Public _CallOpenDate As Int32
#Region "Price Translations"
        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                _Msg = String2Byte(value, 500)
            End Set
        End Property
        Public Property CallOpenRate() As Single
            Get
                Return GetPrice(_CallOpenRate, ExchSegment.None)
            End Get
            Set(ByVal value As Single)
                _CallOpenRate = SetPrice(value, ExchSegment.None)
            End Set
        End Property
        ''' <summary>
        ''' Converts through days2dt and dt2days, like the other call dates.
        ''' </summary>
        Public Property CallOpenDate() As DateTime
            Get
                Return days2dt(_CallOpenDate)
            End Get
            Set(ByVal value As DateTime)
                _CallOpenDate = dt2days(value)
            End Set
        End Property
#End Region
    End Structure


    ''' <summary>
    ''' Carries two 500-byte text fields, a message and a close reason, so the image is 1026 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Public Structure CallClose
        Public LocalCallID As Int64
        Public CallID As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
         Private _Msg() As Byte
        ''' <summary>
        ''' The close date comes before the close rate here. CallReport stores them in the opposite
        ''' order, so the two records cannot be copied by offset.
        ''' </summary>
        Public _CallCloseDate As Int32
        Public _CallCloseRate As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
         Private _CloseReason() As Byte
        ''' <summary>
        ''' _IsExpiry is a byte flag exposed as isExpiry. ProfLoss, by contrast, stays a raw byte.
        ''' </summary>
        Private _IsExpiry As Byte
        Public ProfLoss As Byte

#Region "Price Translations"
        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                _Msg = String2Byte(value, 500)
            End Set
        End Property
        ''' <summary>
        ''' Scaled with ExchSegment.None, like every rate in the call records.
        ''' </summary>
        Public Property CallCloseRate() As Single
            Get
                Return GetPrice(_CallCloseRate, ExchSegment.None)
            End Get
            Set(ByVal value As Single)
                _CallCloseRate = SetPrice(value, ExchSegment.None)
            End Set
        End Property
        Public Property CallCloseDate() As DateTime
            Get
                Return days2dt(_CallCloseDate)
            End Get
            Set(ByVal value As DateTime)
                _CallCloseDate = dt2days(value)
            End Set
        End Property
        Public Property CloseReason() As String
            Get
                Return Byte2String(_CloseReason)
            End Get
            Set(ByVal value As String)
                _CloseReason = String2Byte(value, 500)
            End Set
        End Property
        Public Property isExpiry() As Boolean
            Get
                ' Only 1 reads as True.
                Return _IsExpiry = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _IsExpiry = 1
                Else
                    _IsExpiry = 0
                End If
            End Set
        End Property
#End Region
    End Structure


    ''' <summary>
    ''' Records a target being reached: a message, a day-encoded date and TgtIDStat, which stays a
    ''' raw byte. The image is 521 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TargetHit
        Public LocalCallID As Int64
        Public CallID As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
         Private _Msg() As Byte
        Public _tgtDate As Int32
        Public TgtIDStat As Byte

#Region "Price Translations"
        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                _Msg = String2Byte(value, 500)
            End Set
        End Property
        ''' <summary>
        ''' Converts through days2dt and dt2days, like the other call dates.
        ''' </summary>
        Public Property TargetDate() As DateTime
            Get
                Return days2dt(_tgtDate)
            End Get
            Set(ByVal value As DateTime)
                _tgtDate = dt2days(value)
            End Set
        End Property
#End Region
    End Structure

#End Region
#Region "Report Structures"
    ''' <summary>
    ''' The request holds only a 10-byte client code.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
      Public Structure ReportReq
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
         Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = String2Byte(value, 10)
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
        Partial Public Structure CallReport
        ''' <summary>
        ''' The layout differs from CreateCall: it has a CallID, has no client code, TimeFrame,
        ''' NoOfDWMY, isCMP or OrderRange, and places _ExpiryDate between _Tgt3 and BuyOrSell. A
        ''' CreateCall image cannot be read as a CallReport.
        ''' </summary>
        Public LocalCallID As Int64
        Public CallID As Int64
        Public ScripCode As Int32
        Public Exch As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> _
          Private _ScripName() As Byte
        Public MktType As Byte
        Public _From As Int32
        Public _To As Int32
        Public _SL As Int32
        Public _Tgt1 As Int32
        Public _Tgt2 As Int32
        Public _Tgt3 As Int32
        ''' <summary>
        ''' _ExpiryDate, _CallInsertDate, _CallCloseDate and _PartProfDate are public raw day
        ''' values; no property in this declaration converts them.
        ''' </summary>
        Public _ExpiryDate As Int32
        Public BuyOrSell As Byte
        Public _CallInsertRate As Int32
        Public _CallInsertDate As Int32
        Public EntryLevel As Byte
        ''' <summary>
        ''' Four consecutive byte flags. Read the raw bytes and compare them with 1 to match the
        ''' convention used by the Boolean properties elsewhere.
        ''' </summary>
        Private _SentImmid As Byte
        Private _isCallOpen As Byte
        Private _isCallClose As Byte
        Private _isExpiried As Byte
        Public tgtIDStat As Byte
        ''' <summary>
        ''' _CallCloseRate and _CallInsertRate are stored scaled as in CreateCall and must be read
        ''' through GetPrice with ExchSegment.None.
        ''' </summary>
        Public _CallCloseRate As Int32
        Public _CallCloseDate As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
            Private _CloseReason() As Byte
        Public _PartProfRate As Int32
        Public _PartProfDate As Int32
        Public ProfitLoss As Byte
        ''' <summary>
        ''' The 500-byte message comes last, after the close reason and the profit/loss byte.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
         Private _Msg() As Byte
#Region "Price Translations"
        ''' <summary>
        ''' Width 40 must stay equal to the SizeConst on _ScripName.
        ''' </summary>
        Public Property ScripName() As String
            Get
                Return Byte2String(_ScripName)
            End Get
            Set(ByVal value As String)
                _ScripName = String2Byte(value, 40)
            End Set
        End Property
        ''' <summary>
        ''' The rate and target properties match CreateCall's, all scaled with ExchSegment.None, so
        ''' values copied between the two structures through these properties keep their meaning.
        ''' </summary>
        Public Property FromRate() As Single
            Get
                Return GetPrice(_From, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _From = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property ToRate() As Single
            Get
                Return GetPrice(_To, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _To = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property SL() As Single
            Get
                Return GetPrice(_SL, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _SL = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property Tgt1() As Single
            Get
                Return GetPrice(_Tgt1, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _Tgt1 = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property Tgt2() As Single
            Get
                Return GetPrice(_Tgt2, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _Tgt2 = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
        Public Property Tgt3() As Single
            Get
                Return GetPrice(_Tgt3, ExchSegment.None)
            End Get
            Set(ByVal Prc As Single)
                _Tgt3 = SetPrice(Prc, ExchSegment.None)
            End Set
        End Property
#End Region

    End Structure
#End Region

End Module
