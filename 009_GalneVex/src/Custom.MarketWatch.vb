' Fixed-layout value types hold fund-transfer requests and replies, high/low and top-traded lists,
' market-watch quotes, scrip details, market depth and tick records as raw bytes and scaled
' integers. Properties turn those fields into strings, booleans, prices and dates. For each
' structure marked Sequential with Pack 1, field order and type alone set the marshalled size and
' offsets, so moving, resizing or retyping a field changes the byte layout. Some prices use a
' fixed scale of 100, while others pass the raw integer and the record's Segment to GetPrice and
' SetPrice, so Segment must be assigned before those price setters run. Several ToString overrides
' write a record as one comma-separated line.
Imports System.Runtime.InteropServices
Imports ClassLibrary.mdlCommon
Imports System.Text

Partial Public Module Custom
#Region "RealTime Quote"
    Partial Public Structure FundTrnsfrReq


        ''' <summary>
        ''' Each string property of FundTrnsfrReq passes a field width to String2Byte when set and
        ''' decodes with Byte2String when read. The widths are 10 here, 30 for the three transaction
        ''' IDs, 50 for fCode, MerchantID and TrxStatus, 7 for ProdID and 20 for AccNo. Changing a
        ''' width here changes what the setter hands to String2Byte for that field.
        ''' </summary>
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = String2Byte(value, 10)
            End Set
        End Property

        Public Property BankTrxID() As String
            Get
                Return Byte2String(_BankTrxID)
            End Get
            Set(ByVal value As String)
                _BankTrxID = String2Byte(value, 30)
            End Set
        End Property

        Public Property MMPTrxID() As String
            Get
                Return Byte2String(_MMPTrxID)
            End Get
            Set(ByVal value As String)
                _MMPTrxID = String2Byte(value, 30)
            End Set
        End Property

        Public Property fCode() As String
            Get
                Return Byte2String(_fCode)
            End Get
            Set(ByVal value As String)
                _fCode = String2Byte(value, 50)
            End Set
        End Property

        Public Property MerchantID() As String
            Get
                Return Byte2String(_MerchantID)
            End Get
            Set(ByVal value As String)
                _MerchantID = String2Byte(value, 50)
            End Set
        End Property

        Public Property MerTrxID() As String
            Get
                Return Byte2String(_MerTrxID)
            End Get
            Set(ByVal value As String)
                _MerTrxID = String2Byte(value, 30)
            End Set
        End Property

        ''' <summary>
        ''' Amount is kept scaled by 100. Setting 12.34 stores 1234 in _Amount, and the getter
        ''' divides by 100 to give 12.34 back, so the fractional part is carried as whole
        ''' hundredths.
        ''' </summary>
        Public Property Amount() As Double
            Get
                Return _Amount / 100
            End Get
            Set(ByVal value As Double)
                _Amount = value * 100
            End Set
        End Property

        ''' <summary>
        ''' Surcharge uses the same hundredths scale as Amount: 2.5 is stored as 250 and read back
        ''' as 2.5.
        ''' </summary>
        Public Property Surcharge() As Double
            Get
                Return _Surcharge / 100
            End Get
            Set(ByVal value As Double)
                _Surcharge = value * 100
            End Set
        End Property

        Public Property ProdID() As String
            Get
                Return Byte2String(_ProdID)
            End Get
            Set(ByVal value As String)
                _ProdID = String2Byte(value, 7)
            End Set
        End Property

        Public Property AccNo() As String
            Get
                Return Byte2String(_AccNo)
            End Get
            Set(ByVal value As String)
                _AccNo = String2Byte(value, 20)
            End Set
        End Property

        Public Property TrxStatus() As String
            Get
                Return Byte2String(_TrxStatus)
            End Get
            Set(ByVal value As String)
                _TrxStatus = String2Byte(value, 50)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' FundTrnsfrResp is the fund-transfer reply: a one-byte success flag, then 255, 10 and 30 byte
    ''' character fields. Pack 1 leaves no gaps, so it marshals to 1 + 255 + 10 + 30 = 296 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure FundTrnsfrResp
        Public _Success As Byte
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=30)> Private _BankTrxID As Byte()

        ''' <summary>
        ''' Only the byte value 1 reads as True. A 0, a 2 or any other value reads as False, and the
        ''' setter writes only 1 or 0.
        ''' </summary>
        Public Property Success() As Boolean
            Get
                Return (_Success = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then _Success = 1 Else _Success = 0
            End Set
        End Property

        Public Property Msg() As String
            Get
                ' The getter decodes all 255 bytes as ASCII, removes NUL characters, then trims.
                ' Both zero fill and the space padding added by the setter disappear, and so do
                ' any leading or trailing spaces the message really had.
                Return Trim(ASCIIEncoding.ASCII.GetString(_Msg).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The setter first pads to 256 characters, so the string is always longer than 255
                ' before Remove(255) cuts it. The result is exactly 255 characters, matching
                ' SizeConst. For example, "OK" becomes "OK" followed by 253 spaces, and a
                ' 300-character message loses its last 45. ASCII encoding turns characters outside
                ' that range into question marks, and a Nothing value fails at PadRight.
                _Msg = ASCIIEncoding.ASCII.GetBytes(value.PadRight(255 + 1).Remove(255))
            End Set
        End Property

        Public Property ClientCode() As String
            Get
                Return Trim(ASCIIEncoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' This uses the same pad-then-cut rule at width 10: "AB12" becomes "AB12" plus six
                ' spaces, and anything past the tenth character is dropped.
                _ClientCode = ASCIIEncoding.ASCII.GetBytes(value.PadRight(10 + 1).Remove(10))
            End Set
        End Property

        Public Property BankTrxID() As String
            Get
                ' Unlike Msg and ClientCode, BankTrxID goes through Byte2String and String2Byte
                ' with width 30. Its padding and trimming therefore follow those helpers rather
                ' than the ASCII pad, cut and trim used just above.
                Return Byte2String(_BankTrxID)
            End Get
            Set(ByVal value As String)
                _BankTrxID = String2Byte(value, 30)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' RespMsg carries a message code followed by a success flag and 255, 10 and 12 byte ASCII
    ''' fields, all packed without gaps. The flag and the text fields follow the same encode and
    ''' decode rules as FundTrnsfrResp. The width of MsgCd follows the underlying type of
    ''' MessageCodes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure RespMsg
        Public MsgCd As GalneVex.Custom.MessageCodes
        Public _Success As Byte
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=12)> Private _Password As Byte()

        ''' <summary>
        ''' As in FundTrnsfrResp, only a stored 1 reads as True.
        ''' </summary>
        Public Property Success() As Boolean
            Get
                Return (_Success = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then _Success = 1 Else _Success = 0
            End Set
        End Property

        Public Property Msg() As String
            Get
                Return Trim(ASCIIEncoding.ASCII.GetString(_Msg).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _Msg = ASCIIEncoding.ASCII.GetBytes(value.PadRight(255 + 1).Remove(255))
            End Set
        End Property

        Public Property ClientCode() As String
            Get
                Return Trim(ASCIIEncoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = ASCIIEncoding.ASCII.GetBytes(value.PadRight(10 + 1).Remove(10))
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Trim(ASCIIEncoding.ASCII.GetString(_Password).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The Password setter pads to 13 characters and cuts to 12. A longer value is
                ' shortened to its first 12 characters and a shorter one is space-filled, and the
                ' getter trims that fill away again.
                _Password = ASCIIEncoding.ASCII.GetBytes(value.PadRight(12 + 1).Remove(12))
            End Set
        End Property

    End Structure
#End Region

#Region "High Low List"
    ''' <summary>
    ''' HighLowResponse is a block of 100 stHighLows entries followed by a 16-bit flag. The array
    ''' occupies 100 slots in the marshalled layout however many are meaningful, and the flag comes
    ''' right after the last slot.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure HighLowResponse

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Dim HighLows() As stHighLows
        Private _DownloadComplete As Int16

        ''' <summary>
        ''' DownloadComplete is True only when the 16-bit field holds exactly 1. The setter writes 1
        ''' or 0.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' HighLow52WkResponse has the same shape as HighLowResponse, but its 100 entries are
    ''' st52WkHighLows. The completion flag follows the array in the same way.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Public Structure HighLow52WkResponse

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Dim HighLows() As st52WkHighLows
        Private _DownloadComplete As Int16

        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' stTopTraded is a 4-byte token followed by an 8-byte traded value, 12 bytes packed. The value
    ''' is kept in hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure stTopTraded

        Dim Token As UInt32
        Private _TradedValue As Int64

        Public Property TradedValue() As Double
            Get
                Return (_TradedValue / 100)
            End Get
            Set(ByVal value As Double)
                ' The setter scales the Double by 100 and converts it implicitly to Int64, which
                ' rounds to a whole number. For example, 1234.567 becomes 123456.7, is stored as
                ' 123457, and reads back as 1234.57.
                _TradedValue = value * 100
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' stTopGainerLoser is a token, a previous close and a last rate, each four bytes, 12 bytes in
    ''' all. Both prices are unsigned hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure stTopGainerLoser

        Dim Token As UInt32
        Private _PrevClose As UInt32
        Private _LastRate As UInt32

        Public Property PrevClose() As Single
            Get
                Return (_PrevClose / 100)
            End Get
            Set(ByVal value As Single)
                ' CUInt rounds rather than truncates, so a scaled Single such as 1233.9999 still
                ' stores 1234. A negative price makes CUInt raise OverflowException because the
                ' field is unsigned.
                _PrevClose = CUInt(value * 100)
            End Set
        End Property

        Public Property LastRate() As Single
            Get
                ' The division yields a Double that narrows to Single: a stored 1234 reads as
                ' 12.34.
                Return (_LastRate / 100)
            End Get
            Set(ByVal value As Single)
                _LastRate = CUInt(value * 100)
            End Set
        End Property

    End Structure

#End Region

#Region "Market Watch"

    ''' <summary>
    ''' MktWatchRequest is a 2-byte count, 100 four-byte scrip codes (400 bytes) and a 2-byte flag,
    ''' 404 bytes in all. The code array is laid out as 100 slots regardless of the value in
    ''' NoOfScrips.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MktWatchRequest
        Public NoOfScrips As Int16
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Public ScripCode() As UInt32
        Private _DownloadComplete As Int16
        ''' <summary>
        ''' DownloadComplete is True only for a stored 1.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' MktWatch is a full quote record. Its prices are stored as Int32 and converted by GetPrice
    ''' and SetPrice using Segment. When building a record through its properties, assign Segment
    ''' before any price, because each price setter reads whatever Segment holds at that moment. On
    ''' a new structure that is the enum's default.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MktWatch
        Public Token As UInt32
        Public Segment As ExchSegment
        Public _LastRate As Int32
        Public LastQty As UInt32
        Public TotalQty As UInt32
        Private _High As Int32
        Private _Low As Int32
        Private _OpenRate As Int32
        Private _PClose As Int32
        Public _AvgRate As Int32
        Public BidQty As UInt32
        Public _BidRate As Int32
        Public OffQty As UInt32
        Public _OffRate As Int32
        Public TBidQ As UInt32
        Public TOffQ As UInt32
        ''' <summary>
        ''' _Time is a UInt32 count that the Time property converts with SecondsFrom1980ToDt and
        ''' SecondsFrom1980.
        ''' </summary>
        Public _Time As UInt32
        Public OpenInterest As Int32
        Public DeltaOI As Int32
        Public DayHiOI As Int32
        Public DayLoOI As Int32
        Public _UpperCircuit As Int32
        Public _LowerCircuit As Int32
        Private _HighestEver As Int32
        Private _LowestEver As Int32
        Public xToken As UInt64
        Public PrevInd As eOrderType
        Public BuyVol As UInt32
        Public SellVol As UInt32
        Private _LTQ As UInt32
        Public TickNo As Int32
        ''' <summary>
        ''' LastRate and every other price property of MktWatch convert through the same two
        ''' helpers. A record read from bytes therefore decodes its prices according to the Segment
        ''' found in those same bytes.
        ''' </summary>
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
        Public Property Time() As DateTime
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As DateTime)
                _Time = SecondsFrom1980(value)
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
        Public Property HighestEver() As Single
            Get
                Return GetPrice(_HighestEver, Segment)
            End Get
            Set(ByVal value As Single)
                _HighestEver = SetPrice(value, Segment)
            End Set
        End Property
        Public Property LowestEver() As Single
            Get
                Return GetPrice(_LowestEver, Segment)
            End Get
            Set(ByVal value As Single)
                _LowestEver = SetPrice(value, Segment)
            End Set
        End Property
        ''' <summary>
        ''' LTQ falls back to LastQty when _LTQ is zero. With LastQty 50 and _LTQ 0 it returns 50,
        ''' and with _LTQ 75 it returns 75. Setting LTQ to 0 therefore brings the fallback back
        ''' rather than reporting zero.
        ''' </summary>
        Public Property LTQ() As UInt32
            Get
                If _LTQ = 0 Then
                    Return LastQty
                Else
                    Return _LTQ
                End If
            End Get
            Set(ByVal value As UInt32)
                _LTQ = value
            End Set
        End Property
        ''' <summary>
        ''' ToString writes 31 comma-separated values in a fixed order, so inserting a field shifts
        ''' every later column. Prices are written through their properties and so appear converted.
        ''' Segment is written by enum name and PrevInd as its number via CShort. Time is written
        ''' only as HH:mm:ss, so the date is lost, and LTQ includes the fallback to LastQty.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            sb.Append(Token).Append(",").Append(Segment.ToString()).Append(",").Append(LastRate).Append(",")
            sb.Append(LastQty).Append(",").Append(TotalQty).Append(",").Append(High).Append(",").Append(Low).Append(",")
            sb.Append(OpenRate).Append(",").Append(PClose).Append(",").Append(AvgRate).Append(",")
            sb.Append(BidQty).Append(",").Append(BidRate).Append(",").Append(OffQty).Append(",")
            sb.Append(OffRate).Append(",").Append(TBidQ).Append(",").Append(TOffQ).Append(",")
            sb.Append(Time.ToString("HH:mm:ss")).Append(",").Append(OpenInterest).Append(",").Append(DeltaOI).Append(",")
            sb.Append(DayHiOI).Append(",").Append(DayLoOI).Append(",").Append(UpperCircuit).Append(",")
            sb.Append(LowerCircuit).Append(",").Append(HighestEver).Append(",").Append(LowestEver).Append(",")
            sb.Append(xToken).Append(",").Append(CShort(PrevInd)).Append(",").Append(BuyVol).Append(",")
            sb.Append(SellVol).Append(",").Append(LTQ).Append(",").Append(TickNo)
            Return sb.ToString()
        End Function

    End Structure

    ''' <summary>
    ''' StaticMW holds a subset of MktWatch's fields in the same relative order. Its prices are
    ''' again converted through Segment, so Segment has to be set before its price setters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure StaticMW
        Public Token As UInt32
        Public Segment As ExchSegment
        Private _High As Int32
        Private _Low As Int32
        Private _OpenRate As Int32
        Private _PClose As Int32
        Public _Time As UInt32
        Public DayHiOI As Int32
        Public DayLoOI As Int32
        Public _UpperCircuit As Int32
        Public _LowerCircuit As Int32
        Private _HighestEver As Int32
        Private _LowestEver As Int32
        Public xToken As UInt64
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
        Public Property Time() As DateTime
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As DateTime)
                _Time = SecondsFrom1980(value)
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
        Public Property HighestEver() As Single
            Get
                Return GetPrice(_HighestEver, Segment)
            End Get
            Set(ByVal value As Single)
                _HighestEver = SetPrice(value, Segment)
            End Set
        End Property
        Public Property LowestEver() As Single
            Get
                Return GetPrice(_LowestEver, Segment)
            End Get
            Set(ByVal value As Single)
                _LowestEver = SetPrice(value, Segment)
            End Set
        End Property
        ''' <summary>
        ''' ToString writes 14 values and ends with a comma after xToken, so splitting the line on
        ''' commas yields an empty fifteenth item. Time again keeps only HH:mm:ss.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            sb.Append(Token).Append(",").Append(Segment.ToString()).Append(",").Append(High).Append(",").Append(Low).Append(",")
            sb.Append(OpenRate).Append(",").Append(PClose).Append(",").Append(Time.ToString("HH:mm:ss")).Append(",")
            sb.Append(DayHiOI).Append(",").Append(DayLoOI).Append(",").Append(UpperCircuit).Append(",")
            sb.Append(LowerCircuit).Append(",").Append(HighestEver).Append(",").Append(LowestEver).Append(",").Append(xToken).Append(",")
            Return sb.ToString()
        End Function
    End Structure

    ''' <summary>
    ''' MktWatchSBS has no Segment field and no price properties, so its rates stay as the raw
    ''' integers carried in the bytes. It ends with ten MDDetSBS depth entries laid out back to
    ''' back.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
        Public Structure MktWatchSBS
        Public Token As UInt32
        Public _LastRate As Int32
        Public TotalQty As UInt32
        Public _AvgRate As Int32
        Public BidQty As UInt32
        Public _BidRate As Int32
        Public OffQty As UInt32
        Public _OffRate As Int32
        Public TBidQ As UInt32
        Public TOffQ As UInt32
        Public _Time As UInt32
        Public OpenInterest As Int32
        Public PrevInd As eOrderType
        Public _LTQ As UInt32
        Public TickNo As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public Data() As MDDetSBS
        Public Property Time() As DateTime
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As DateTime)
                _Time = SecondsFrom1980(value)
            End Set
        End Property
        ''' <summary>
        ''' ToString writes the raw _LastRate, _AvgRate, _BidRate and _OffRate integers rather than
        ''' converted prices, and writes _LTQ directly. It gives 15 values and omits the Data
        ''' entries.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            sb.Append(Token).Append(",").Append(_LastRate).Append(",").Append(TotalQty).Append(",").Append(_AvgRate).Append(",")
            sb.Append(BidQty).Append(",").Append(_BidRate).Append(",").Append(OffQty).Append(",").Append(_OffRate).Append(",")
            sb.Append(TBidQ).Append(",").Append(TOffQ).Append(",").Append(Time.ToString("HH:mm:ss")).Append(",").Append(OpenInterest)
            sb.Append(",").Append(CShort(PrevInd)).Append(",").Append(_LTQ).Append(",").Append(TickNo)
            Return sb.ToString()
        End Function

    End Structure

    ''' <summary>
    ''' LiteMktWatch is a short quote with a token, segment, last rate, total quantity, previous
    ''' close, average rate, time and xToken. Segment precedes the prices, and the price setters
    ''' read it, so assign it first.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LiteMktWatch
        Public Token As UInt32
        Public Segment As ExchSegment
        Private _LastRate As Int32
        Public TotalQty As UInt32
        Private _PClose As Int32
        Private _AvgRate As Int32
        Public _Time As UInt32
        Public xToken As UInt64
        Public Property LastRate() As Single
            Get
                Return GetPrice(_LastRate, Segment)
            End Get
            Set(ByVal value As Single)
                _LastRate = SetPrice(value, Segment)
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
        Public Property AvgRate() As Single
            Get
                Return GetPrice(_AvgRate, Segment)
            End Get
            Set(ByVal value As Single)
                _AvgRate = SetPrice(value, Segment)
            End Set
        End Property

        Public Property Time() As DateTime
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As DateTime)
                _Time = SecondsFrom1980(value)
            End Set
        End Property
    End Structure
#End Region

#Region "Scrip Details Structure"
    ''' <summary>
    ''' ScripDetailRequest has the same 404-byte layout as MktWatchRequest: a count, 100 code slots
    ''' and a 16-bit flag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ScripDetailRequest
        Public NoOfScrips As Int16
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Public ScripCode() As UInt32
        Private _DownloadComplete As Int16
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
        ''' <summary>
        ''' ToString writes the count, then the first NoOfScrips codes each followed by a comma,
        ''' then Y or N for the flag. For example, a count of 2, codes 500 and 600 and the flag set
        ''' give "2,500,600,Y". A count of 0 or less skips the loop and gives "0,N". A count above
        ''' the array's length fails on the index.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            sb.Append(NoOfScrips).Append(",")
            For i As Integer = 0 To (NoOfScrips - 1)
                sb.Append(ScripCode(i)).Append(",")
            Next
            ' IIf returns Object, hence the ToString call before appending.
            sb.Append(IIf(DownloadComplete(), "Y", "N").ToString())
            Return sb.ToString()

        End Function
    End Structure
#End Region

#Region "Spreadd Broadcast Structure"
    ''' <summary>
    ''' SpdBCastRequest is a 2-byte count, then the whole 100-entry NrMonToken block (400 bytes),
    ''' then the whole FrMonToken block (400 bytes), then the flag. That makes 804 bytes, with the
    ''' second array starting at byte offset 402.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure SpdBCastRequest
        Public NoOfScrips As Int16
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Public NrMonToken() As UInt32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Public FrMonToken() As UInt32
        Private _DownloadComplete As Int16
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
    End Structure
#End Region

    ''' <summary>
    ''' In ScripDetails, MarshalAs U1 forces Exchange to one byte whatever ExchSegment's underlying
    ''' type is. With Pack 1 the layout is 4 + 1 + 2 + 10 + five one-byte fields + five UInt32
    ''' fields = 42 bytes. The Serializable attribute also allows binary serialization of the
    ''' managed form.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ScripDetails
        Public ScripCode As Int32
        <MarshalAs(UnmanagedType.U1)> Public Exchange As ExchSegment
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=2)> Private _Series As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol As Byte()
        <MarshalAs(UnmanagedType.U1)> Public Category As Byte
        <MarshalAs(UnmanagedType.U1)> Public HairCut As Byte

        <MarshalAs(UnmanagedType.U1)> Public AllowedInMaster As Byte
        <MarshalAs(UnmanagedType.U1)> Public AllowedToTrade As Byte
        <MarshalAs(UnmanagedType.U1)> Public TradeToTrade As Byte
        Private _MasterUpdatedOn As UInt32
        Private _Open As UInt32
        Private _PreviousClose As UInt32
        Private _High As UInt32
        Private _Low As UInt32

        Public Property Series() As String
            Get
                Return Trim(ASCIIEncoding.ASCII.GetString(_Series).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The Series setter pads a short value to two characters with spaces, and the
                ' getter strips NULs and trims that padding away.
                _Series = ASCIIEncoding.ASCII.GetBytes(value.PadRight(2))
            End Set
        End Property

        Public Property Symbol() As String
            Get
                Return Trim(ASCIIEncoding.ASCII.GetString(_Symbol).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The Symbol setter space-pads to ten characters the same way, and the getter
                ' trims the padding.
                _Symbol = ASCIIEncoding.ASCII.GetBytes(value.PadRight(10))
            End Set
        End Property

        Public Property MasterUpdatedOn() As DateTime
            Get
                ' MasterUpdatedOn converts its UInt32 field with the same time helpers as the
                ' quote records.
                Return SecondsFrom1980ToDt(_MasterUpdatedOn)
            End Get
            Set(ByVal value As DateTime)
                _MasterUpdatedOn = SecondsFrom1980(value)
            End Set
        End Property

        ''' <summary>
        ''' These prices use a fixed scale of 100, not the Segment-based conversion: 101.5 is stored
        ''' as 10150 and read back as 101.5.
        ''' </summary>
        Public Property Open() As Single
            Get
                Return (_Open / 100)
            End Get
            Set(ByVal value As Single)
                _Open = value * 100
            End Set
        End Property

        Public Property PreviousClose() As Single
            Get
                Return (_PreviousClose / 100)
            End Get
            Set(ByVal value As Single)
                _PreviousClose = value * 100
            End Set
        End Property

        Public Property High() As Single
            Get
                Return (_High / 100)
            End Get
            Set(ByVal value As Single)
                _High = value * 100
            End Set
        End Property

        Public Property Low() As Single
            Get
                Return (_Low / 100)
            End Get
            Set(ByVal value As Single)
                _Low = value * 100
            End Set
        End Property

    End Structure
#Region "Market Watch Depth"
    ''' <summary>
    ''' MktDepth is a depth snapshot with ten MDDetails entries after its header fields. Each entry
    ''' carries its own Segment, so prices convert entry by entry rather than from a record-level
    ''' segment.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MktDepth
        Public Token As UInt32
        Public xToken As UInt64
        Public TBidQ As UInt32
        Public TOffQ As UInt32
        Public _Time As UInt32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public Data() As MDDetails
        Public Property Time() As DateTime
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As DateTime)
                _Time = SecondsFrom1980(value)
            End Set
        End Property
        ''' <summary>
        ''' ToString reads Data(0) through Data(9) by index, so Data must hold at least ten entries.
        ''' Each entry contributes four values, giving 5 + 40 = 45 values in the line.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            sb.Append(Token).Append(",").Append(xToken).Append(",").Append(TBidQ).Append(",").Append(TOffQ).Append(",")
            sb.Append(Time.ToString("HH:mm:ss")).Append(",").Append(Data(0).ToString()).Append(",")
            sb.Append(Data(1).ToString()).Append(",").Append(Data(2).ToString()).Append(",").Append(Data(3).ToString()).Append(",")
            sb.Append(Data(4).ToString()).Append(",").Append(Data(5).ToString()).Append(",").Append(Data(6).ToString()).Append(",")
            sb.Append(Data(7).ToString()).Append(",").Append(Data(8).ToString()).Append(",").Append(Data(9).ToString())
            Return sb.ToString()
        End Function
    End Structure


    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MDDetails
        ''' <summary>
        ''' In MDDetails, Segment sits inside each depth entry because the Price property converts
        ''' _Price through it. Set Segment before Price.
        ''' </summary>
        Public Segment As ExchSegment
        Public Qty As Int32
        Public _Price As Int32
        Public NoOfOrders As Int16
        Public OrdType As eOrderType
        Public Property Price() As Single
            Get
                Return GetPrice(_Price, Segment)
            End Get
            Set(ByVal value As Single)
                _Price = SetPrice(value, Segment)
            End Set
        End Property
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            ' ToString writes OrdType by its enum name, whereas MktWatch writes PrevInd as a
            ' number.
            sb.Append(Qty).Append(",").Append(Price).Append(",").Append(NoOfOrders).Append(",").Append(OrdType.ToString())
            Return sb.ToString()
        End Function
    End Structure

    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
   Public Structure MDDetSBS
        ''' <summary>
        ''' MDDetSBS has no Segment, so _Price is kept and written as the raw integer.
        ''' </summary>
        Public Qty As Int32
        Public _Price As Int32
        Public NoOfOrders As Int16
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            ' ToString ends with a trailing comma after NoOfOrders.
            sb.Append(Qty).Append(",").Append(_Price).Append(",").Append(NoOfOrders).Append(",")
            Return sb.ToString()
        End Function
    End Structure

    ''' <summary>
    ''' BestBidOff is a token, total bid and offer quantities, a time and two MDDetails entries.
    ''' ToString reads Data(0) and Data(1), so Data needs at least two entries.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BestBidOff
        Public Token As UInt32
        Public TBidQ As UInt32
        Public TOffQ As UInt32
        Public _Time As UInt32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Public Data() As MDDetails
        Public Property Time() As DateTime
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As DateTime)
                _Time = SecondsFrom1980(value)
            End Set
        End Property
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            sb.Append(Token).Append(",").Append(TBidQ).Append(",").Append(TOffQ).Append(",")
            sb.Append(Time.ToString("HH:mm:ss")).Append(",")
            sb.Append(Data(0).ToString()).Append(",").Append(Data(1).ToString())
            Return sb.ToString()
        End Function
    End Structure

    ''' <summary>
    ''' IMBestBidOff is five four-byte fields, 20 bytes, with the offer fields placed before the bid
    ''' fields. Its prices use the fixed scale of 100.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure IMBestBidOff
        Public Token As UInt32
        Private _OffPrice As Int32
        Public OffQty As Int32
        Private _BidPrice As Int32
        Public BidQty As Int32
        Public Property OffPrice() As Single
            Get
                Return (_OffPrice / 100)
            End Get
            Set(ByVal value As Single)
                ' The OffPrice setter scales by 100 and converts to Int32 by rounding: 99.125
                ' becomes 9912.5 and is stored as 9912 under the round-half-to-even rule of the
                ' implicit conversion, reading back as 99.12.
                _OffPrice = value * 100
            End Set
        End Property
        Public Property BidPrice() As Single
            Get
                Return (_BidPrice / 100)
            End Get
            Set(ByVal value As Single)
                _BidPrice = value * 100
            End Set
        End Property

    End Structure
#End Region
#Region "Tick Data"
    ''' <summary>
    ''' TickDataResponse is a header of token, TotalTicks and NoOfRecords, then a 100-slot Tick_Data
    ''' array, then the 16-bit flag and three Int32 fields. Because the array has a fixed size, the
    ''' fields after it sit at the same offsets whatever NoOfRecords holds.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TickDataResponse
        Public Token As UInt32
        Public TotalTicks As Int32
        Public NoOfRecords As Int16
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Public Data() As Tick_Data
        Private _DownloadComplete As Int16
        Public BkTestID As Int32
        Public SeqNo As Int32
        Public AppSocID As Int32
        ''' <summary>
        ''' DownloadComplete is True only when the flag holds 1.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Partial Public Structure Tick_Data
        ''' <summary>
        ''' In Tick_Data, the prices are unsigned integers converted through GetPrice and SetPrice
        ''' with Segment, so Segment must be set before Open or High.
        ''' </summary>
        Public Segment As ExchSegment
        Private _TickDt As Int32
        Public _LastTime As UInt32
        Private _Open As UInt32
        Private _High As UInt32
        Private _Low As UInt32
        Private _Close As UInt32
        Private _ATP As UInt32
        Public LastQty As UInt32
        Public TotalQty As UInt32
        Private _Int As Byte

        ''' <summary>
        ''' _TickDt is signed while _LastTime is unsigned, yet both go through the same
        ''' SecondsFrom1980 helpers.
        ''' </summary>
        Public Property TickDt() As DateTime
            Get
                Return SecondsFrom1980ToDt(_TickDt)
            End Get
            Set(ByVal value As DateTime)
                _TickDt = SecondsFrom1980(value)
            End Set
        End Property

        Public Property LastTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LastTime)
            End Get
            Set(ByVal value As DateTime)
                _LastTime = SecondsFrom1980(value)
            End Set
        End Property

        ''' <summary>
        ''' Open and High read the Segment held in this same tick row, so rows in one response may
        ''' decode with different segments.
        ''' </summary>
        Public Property Open() As Single
            Get
                Return GetPrice(_Open, Segment)
            End Get
            Set(ByVal value As Single)
                _Open = SetPrice(value, Segment)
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

    End Structure
#End Region

End Module
