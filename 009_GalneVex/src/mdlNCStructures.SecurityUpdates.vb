' Maps fixed-layout binary broadcast and report records onto structures that are marshalled
' sequentially and packed to 2-byte alignment, so a block of received bytes can be copied onto a
' structure, or a structure flattened into bytes, field for field. Each numeric backing field
' keeps its bytes in network (big-endian) order. Setters swap with HostToNetworkOrder before
' storing, and getters swap back with NetworkToHostOrder, so marshalling copies wire bytes
' unchanged. Text fields are fixed-width ASCII byte arrays, padded with spaces on write and
' trimmed on read. Prices, rates and percentages travel as integers in hundredths. Single-byte
' flag fields are decoded by bit masks in read-only properties, and nested structures such as
' SEC_INFO_NC and BCAST_HEADER_NC sit inline at their declared positions.
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Net.IPAddress
Imports System.Text.Encoding
Imports System.Math
Imports System.Array
Imports GalneVex.mdlCommon
Imports ClassLibrary.mdlCommon
Imports GalneVex.mdlEnums
Imports GalneVex.mdlFOStructures

Partial Public Module mdlNCStructures

#Region "Structures"

    ''' <summary>
    ''' Declaration order is wire order. With Pack:=2, no field is aligned beyond 2 bytes, so an
    ''' Integer or Long can start at any even offset, and a lone Byte followed by a Short gets one
    ''' padding byte. Reordering, adding or resizing any field shifts every later offset in the
    ''' record.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure TRADES_TODAY_REPORT_DATA_NC

        ''' <summary>
        ''' Embedded inline at the very start of the record, so MarketType begins right after
        ''' SEC_INFO_NC's marshalled size.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC

        ''' <summary>
        ''' The backing field holds the value already byte-swapped, so reading the raw field on a
        ''' little-endian host gives a different number. For example, 1 is stored as bytes 00 01,
        ''' which a direct read of the Short sees as 256. Go through the property to get the real
        ''' value.
        ''' </summary>
        Private _MarketType As Short
        Public Property MarketType() As Short
            Get
                Return NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal Value As Short)
                _MarketType = HostToNetworkOrder(Value)
            End Set
        End Property

        Private _QuantityTraded As Integer
        Public Property QuantityTraded() As Integer
            Get
                Return NetworkToHostOrder(_QuantityTraded)
            End Get
            Set(ByVal Value As Integer)
                _QuantityTraded = HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' The price travels as an Integer count of hundredths rather than as a floating-point
        ''' value.
        ''' </summary>
        Private _Price As Integer
        Public Property Price() As Single
            Get
                ' The swapped-back Integer is divided by 100 as a Double, then narrowed to Single.
                ' A stored 12345 reads as 123.45.
                Return NetworkToHostOrder(_Price) / 100
            End Get
            Set(ByVal Value As Single)
                ' CInt rounds to the nearest whole number, so a Single product such as 12344.9995
                ' still stores 12345. A price above 21474836.47 makes the product exceed the
                ' Integer range, and CInt throws OverflowException.
                _Price = HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Eight bytes on the wire. Unlike the other numeric fields, they are treated as the bit
        ''' pattern of an IEEE double rather than as an integer.
        ''' </summary>
        Private _OrderNumber As Long
        Public Property OrderNumber() As Long
            Get
                ' After swapping back, the eight bytes are reinterpreted as a Double, and CLng
                ' rounds that Double to a whole number.
                Return CLng(BitConverter.Int64BitsToDouble(NetworkToHostOrder(_OrderNumber)))
            End Get
            Set(ByVal Value As Long)
                ' The Long is widened to Double before its bits are taken, so the wire carries a
                ' big-endian double. A number beyond 2^53 cannot be held exactly by a Double, so
                ' it reads back rounded.
                _OrderNumber = HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property

        Private _TraderNumber As Short
        Public Property TraderNumber() As Short
            Get
                Return NetworkToHostOrder(_TraderNumber)
            End Get
            Set(ByVal Value As Short)
                _TraderNumber = HostToNetworkOrder(Value)
            End Set
        End Property

        Private _BuySell As Short
        Public Property BuySell() As Short
            Get
                Return NetworkToHostOrder(_BuySell)
            End Get
            Set(ByVal Value As Short)
                _BuySell = HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Ten bytes of ASCII text with no terminator. Width comes only from SizeConst, so the
        ''' setter must produce exactly ten bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AccountNumber() As Byte
        Public Property AccountNumber() As String
            Get
                ' Trim strips only space characters, so any NUL bytes from a zero-filled buffer
                ' stay in the returned string. GetString on an array that was never assigned
                ' throws ArgumentNullException.
                Return Trim(ASCII.GetString(_AccountNumber))
            End Get
            Set(ByVal Value As String)
                ' PadRight(11) guarantees at least 11 characters, and Remove(10) cuts back to
                ' exactly 10. So "AC1" becomes "AC1" plus seven spaces, and a 14-character value
                ' keeps only its first 10. A Nothing value throws NullReferenceException, and
                ' non-ASCII characters are encoded as '?'.
                _AccountNumber = ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Settlor() As Byte
        Public Property Settlor() As String
            Get
                Return Trim(ASCII.GetString(_Settlor))
            End Get
            Set(ByVal Value As String)
                ' Same pad-then-cut rule at width 12; for example, "S1" becomes "S1" followed by
                ' ten spaces.
                _Settlor = ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _CounterBrokerId() As Byte
        Public Property CounterBrokerId() As String
            Get
                Return Trim(ASCII.GetString(_CounterBrokerId))
            End Get
            Set(ByVal Value As String)
                ' Same pad-then-cut rule at width 5.
                _CounterBrokerId = ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property

        Private _Mod_Cxl_Trader_Id As Short
        Public Property Mod_Cxl_Trader_Id() As Short
            Get
                Return NetworkToHostOrder(_Mod_Cxl_Trader_Id)
            End Get
            Set(ByVal Value As Short)
                _Mod_Cxl_Trader_Id = HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' One byte of bit flags, read through three read-only properties that test bits 0, 1 and
        ''' 2. None of them has a setter, so these flags can only come from marshalled input. For
        ''' example, a byte value of 6 reads as Reserved False, EnteredByControl True and
        ''' ModCxlByControl True.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved As Byte
        Public ReadOnly Property Reserved() As Boolean
            Get
                Return (_Reserved And 1) = 1
            End Get
        End Property

        Public ReadOnly Property EnteredByControl() As Boolean
            Get
                Return (_Reserved And 2) = 2
            End Get
        End Property

        Public ReadOnly Property ModCxlByControl() As Boolean
            Get
                Return (_Reserved And 4) = 4
            End Get
        End Property

        ''' <summary>
        ''' A single-byte text field placed between the flag byte and TradeActivity. Together the
        ''' two bytes keep TradeActivity at an even offset with no padding.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved1() As Byte
        Public Property Reserved1() As String
            Get
                Return Trim(ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal Value As String)
                ' The pad-then-cut rule at width 1 keeps only the first character, so "XY" is
                ' stored as "X" and an empty string as a space.
                _Reserved1 = ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Private _TradeActivity As Short
        Public Property TradeActivity() As Short
            Get
                Return NetworkToHostOrder(_TradeActivity)
            End Get
            Set(ByVal Value As Short)
                _TradeActivity = HostToNetworkOrder(Value)
            End Set
        End Property

        Private _FillNumber As Integer
        Public Property FillNumber() As Integer
            Get
                Return NetworkToHostOrder(_FillNumber)
            End Get
            Set(ByVal Value As Integer)
                _FillNumber = HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Returned as the raw 32-bit count in host order, with no date conversion, unlike the Date
        ''' properties of the security-update record.
        ''' </summary>
        Private _FillDateTime As Integer
        Public Property FillDateTime() As Integer
            Get
                Return NetworkToHostOrder(_FillDateTime)
            End Get
            Set(ByVal Value As Integer)
                _FillDateTime = HostToNetworkOrder(Value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Packet wrapper made of a 2-byte ASCII id, a Short packet count and a fixed 512-byte payload.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BCastPackData

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _cNetId() As Byte
        Public Property cNetId() As String
            Get
                Return Trim(ASCII.GetString(_cNetId))
            End Get
            Set(ByVal Value As String)
                _cNetId = ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' The count is byte-swapped like the other Shorts. The payload below always marshals as
        ''' 512 bytes, whatever this count says.
        ''' </summary>
        Private _NoOfPkts As Short
        Public Property NoOfPkts() As Short
            Get
                Return NetworkToHostOrder(_NoOfPkts)
            End Get
            Set(ByVal Value As Short)
                _NoOfPkts = HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Public raw bytes with no byte-order or text handling; whatever the caller places here is
        ''' copied as is.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=512)> Public PackData() As Byte
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure COMPRESSION_BROADCAST_DATA
        ''' <summary>
        ''' A host-order view over a swapped Short. Changing it does not change the size of
        ''' BroadcastData, which always occupies 1024 bytes.
        ''' </summary>
        Private _CompressionLen As Short
        Public Property CompressionLen() As Short
            Get
                Return NetworkToHostOrder(_CompressionLen)
            End Get
            Set(ByVal Value As Short)
                _CompressionLen = HostToNetworkOrder(Value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1024)> Public BroadcastData() As Byte
    End Structure

#Region "Notice Board"

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BROADCAST_MESSAGE_NC

        ''' <summary>
        ''' The header comes first, so BranchNumber begins at BCAST_HEADER_NC's marshalled size.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As BCAST_HEADER_NC

        Private _BranchNumber As Short
        Public Property BranchNumber() As Short
            Get
                Return NetworkToHostOrder(_BranchNumber)
            End Get
            Set(ByVal Value As Short)
                _BranchNumber = HostToNetworkOrder(Value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerNumber() As Byte
        Public Property BrokerNumber() As String
            Get
                Return Trim(ASCII.GetString(_BrokerNumber))
            End Get
            Set(ByVal Value As String)
                ' Pad-then-cut at width 5, so "12" is stored as "12" followed by three spaces.
                _BrokerNumber = ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _ActionCode() As Byte
        Public Property ActionCode() As String
            Get
                Return Trim(ASCII.GetString(_ActionCode))
            End Get
            Set(ByVal Value As String)
                _ActionCode = ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property

        ''' <summary>
        ''' Four bytes with no property. Counting from the start of BranchNumber, 2 + 5 + 3 + 4 = 14
        ''' bytes precede BROADCAST_DESTINATION, and removing these would pull it forward.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Reserved() As Byte

        <MarshalAs(UnmanagedType.Struct)> Public BROADCAST_DESTINATION As BROADCAST_DESTINATION_NC

        ''' <summary>
        ''' Independent of the text field. Setting BroadcastMessage leaves this count unchanged, so
        ''' the two are kept in step only by whoever fills the record.
        ''' </summary>
        Private _BroadcastMessageLength As Short
        Public Property BroadcastMessageLength() As Short
            Get
                Return NetworkToHostOrder(_BroadcastMessageLength)
            End Get
            Set(ByVal Value As Short)
                _BroadcastMessageLength = HostToNetworkOrder(Value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> Private _BroadcastMessage() As Byte
        Public Property BroadcastMessage() As String
            Get
                ' The trim removes padding, so a message that itself ends in spaces comes back
                ' shorter than it was written.
                Return Trim(ASCII.GetString(_BroadcastMessage))
            End Get
            Set(ByVal Value As String)
                ' Pad-then-cut at width 239, so longer text is silently cut at 239 characters.
                _BroadcastMessage = ASCII.GetBytes(Value.PadRight(240).Remove(239))
            End Set
        End Property

    End Structure

#End Region


#Region "SECURITY_UPDATE_INFORMATION"
    ''' <summary>
    ''' The nested structures (header, SEC_INFO_NC, the eligibility array, ELIGIBLITY_INDICATORS_NC
    ''' and PURPOSE_NC) are laid inline between the scalar fields, in exactly this order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure SECURITY_UPDATE_INFORMATION_NC

#Region "BROADCAST_HEADER_NC_structure.vb"

        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As BCAST_HEADER_NC

#End Region


#Region "Token"
        ''' <summary>
        ''' The swapped Short comes directly after the header and before SEC_INFO.
        ''' </summary>
        Private _Token As Short
        Public Property Token() As Short
            Get
                Return NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

#Region "SEC_INFO"
        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
#End Region

#Region "InstrumentType"
        Private _InstrumentType As Short
        Public Property InstrumentType() As Short
            Get
                Return NetworkToHostOrder(_InstrumentType)
            End Get
            Set(ByVal Value As Short)
                _InstrumentType = HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

#Region "Permitted_to_trade"
        Private _PermittedToTrade As Short
        Public Property PermittedToTrade() As Short
            Get
                Return NetworkToHostOrder(_PermittedToTrade)
            End Get
            Set(ByVal Value As Short)
                _PermittedToTrade = HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

#Region "Issued Capital"
        ''' <summary>
        ''' Eight bytes that hold a Double's bit pattern, swapped to big-endian.
        ''' </summary>
        Private _IssuedCapital As Long
        Public Property IssuedCapital() As Double
            Get
                ' The bits are swapped back and reinterpreted as a Double, then divided by 100, so
                ' a stored 150025.0 reads as 1500.25.
                Return BitConverter.Int64BitsToDouble(NetworkToHostOrder(_IssuedCapital)) / 100.0
            End Get
            Set(ByVal Value As Double)
                ' Value*100 is rounded by CLng (1500.25 becomes 150025). The whole number is
                ' widened to Double, and its IEEE bits are swapped and stored.
                _IssuedCapital = HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CLng(Value * 100.0)))
            End Set
        End Property
#End Region

#Region "WarningPercent"
        ''' <summary>
        ''' A percentage in hundredths held in a Short: 12.5 is stored as 1250 and read back as
        ''' 12.5.
        ''' </summary>
        Private _WarningPercent As Short
        Public Property WarningPercent() As Single
            Get
                Return NetworkToHostOrder(_WarningPercent) / 100
            End Get
            Set(ByVal Value As Single)
                ' CShort throws OverflowException once Value*100 passes 32767, so the largest
                ' value that can be set is 327.67.
                _WarningPercent = HostToNetworkOrder(CShort(Value * 100))
            End Set
        End Property
#End Region

#Region "Freeze_Percent"
        Private _FreezePercent As Short
        Public Property FreezePercent() As Single
            Get
                Return NetworkToHostOrder(_FreezePercent) / 100
            End Get
            Set(ByVal Value As Single)
                _FreezePercent = HostToNetworkOrder(CShort(Value * 100))
            End Set
        End Property
#End Region

#Region "CreditRating"
        ''' <summary>
        ''' Pad-then-cut at width 17.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=17)> Private _CreditRating() As Byte
        Public Property CreditRating() As String
            Get
                Return Trim(ASCII.GetString(_CreditRating))
            End Get
            Set(ByVal Value As String)
                _CreditRating = ASCII.GetBytes(Value.PadRight(18).Remove(17))
            End Set
        End Property
#End Region

#Region "SECURITY_ELIGIBILITY_PER_MARKET_NC"
        ''' <summary>
        ''' Six per-market entries. Each is 4 bytes on the wire (a flag byte, one padding byte from
        ''' Pack:=2 alignment of the following Short, and Status), so 24 bytes in total.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public SECURITY_ELIGIBILITY_PER_MARKET() As SECURITY_ELIGIBILITY_PER_MARKET_NC
#End Region

#Region "IssueRate"
        Private _IssueRate As Short
        Public Property IssueRate() As Single
            Get
                Return NetworkToHostOrder(_IssueRate) / 100
            End Get
            Set(ByVal Value As Single)
                _IssueRate = HostToNetworkOrder(CShort(Value * 100))
            End Set
        End Property
#End Region

#Region "IssueStartDate"
        ''' <summary>
        ''' Every Date in this record is a 32-bit Integer in network order. Getters swap first and
        ''' then call SecondsFrom1980ToDt, and setters call SecondsFrom1980 and then swap.
        ''' </summary>
        Private _IssueStartDate As Integer
        Public Property IssueStartDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_IssueStartDate))
            End Get
            Set(ByVal Value As Date)
                _IssueStartDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "Interest_Payment_Date"
        Private _InterestPaymentDate As Integer
        Public Property InterestPaymentDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_InterestPaymentDate))
            End Get
            Set(ByVal Value As Date)
                _InterestPaymentDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "Issue_Maturity_Date"
        Private _IssueMaturityDate As Integer
        Public Property IssueMaturityDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_IssueMaturityDate))
            End Get
            Set(ByVal Value As Date)
                _IssueMaturityDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "BoardLotQuantity"
        Private _BoardLotQuantity As Integer
        Public Property BoardLotQuantity() As Integer
            Get
                Return NetworkToHostOrder(_BoardLotQuantity)
            End Get
            Set(ByVal Value As Integer)
                _BoardLotQuantity = HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

#Region "TickSize"
        ''' <summary>
        ''' Hundredths in an Integer: a tick of 0.05 stores 5. A value of 0.125 gives 12.5, which
        ''' CInt rounds half to even, so it stores 12 and reads back as 0.12.
        ''' </summary>
        Private _TickSize As Integer
        Public Property TickSize() As Single
            Get
                Return NetworkToHostOrder(_TickSize) / 100
            End Get
            Set(ByVal Value As Single)
                _TickSize = HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
#End Region

#Region "Name"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _Name() As Byte
        Public Property Name() As String
            Get
                Return Trim(ASCII.GetString(_Name))
            End Get
            Set(ByVal Value As String)
                ' Pad-then-cut at width 25.
                _Name = ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property
#End Region

#Region "Eligibelity"

        ''' <summary>
        ''' One byte with no property, sitting between Name and ListingDate. Dropping it would move
        ''' ListingDate and every later field by one byte, plus whatever alignment padding follows.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved() As Byte

#End Region

#Region "ListingDate"
        Private _ListingDate As Integer
        Public Property ListingDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_ListingDate))
            End Get
            Set(ByVal Value As Date)
                _ListingDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "ExpulsionDate"
        Private _ExpulsionDate As Integer
        Public Property ExpulsionDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_ExpulsionDate))
            End Get
            Set(ByVal Value As Date)
                _ExpulsionDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "ReAdmissionDate"
        Private _ReAdmissionDate As Integer
        Public Property ReAdmissionDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_ReAdmissionDate))
            End Get
            Set(ByVal Value As Date)
                _ReAdmissionDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "RecordDate"
        Private _RecordDate As Integer
        Public Property RecordDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_RecordDate))
            End Get
            Set(ByVal Value As Date)
                _RecordDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "ExpiryDate"
        Private _ExpiryDate As Integer
        Public Property ExpiryDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_ExpiryDate))
            End Get
            Set(ByVal Value As Date)
                _ExpiryDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "NoDeliveryStartDate"
        Private _NoDeliveryStartDate As Integer
        Public Property NoDeliveryStartDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_NoDeliveryStartDate))
            End Get
            Set(ByVal Value As Date)
                _NoDeliveryStartDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "NoDeliveryEndDate"
        Private _NoDeliveryEndDate As Integer
        Public Property NoDeliveryEndDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_NoDeliveryEndDate))
            End Get
            Set(ByVal Value As Date)
                _NoDeliveryEndDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "Eligibility_Indicators"

        ''' <summary>
        ''' Two bytes of flag data decoded by ELIGIBLITY_INDICATORS_NC, inline between
        ''' NoDeliveryEndDate and BookClStartDate.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ELIGIBLITY_INDICATORS As ELIGIBLITY_INDICATORS_NC

#End Region

#Region "BookClosureStartDate"
        Private _BookClStartDate As Integer
        Public Property BookClStartDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_BookClStartDate))
            End Get
            Set(ByVal Value As Date)
                _BookClStartDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "BookClosureEndDate"
        Private _BookClEndDate As Integer
        Public Property BookClEndDate() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_BookClEndDate))
            End Get
            Set(ByVal Value As Date)
                _BookClEndDate = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "Purpose"
        ''' <summary>
        ''' Two bytes decoded by PURPOSE_NC, inline before LocalUpdateDateTime.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public PURPOSE As PURPOSE_NC
#End Region

#Region "LocalUpdateDateTime"
        Private _LocalUpdateDateTime As Integer
        Public Property LocalUpdateDateTime() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_LocalUpdateDateTime))
            End Get
            Set(ByVal Value As Date)
                _LocalUpdateDateTime = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "DeleteFlag"
        ''' <summary>
        ''' A public single byte; it needs no byte swap and is read and written as stored.
        ''' </summary>
        Public DeleteFlag As Byte
#End Region

#Region "Remark"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _Remark() As Byte
        Public Property Remark() As String
            Get
                Return Trim(ASCII.GetString(_Remark))
            End Get
            Set(ByVal Value As String)
                ' Pad-then-cut at width 25, the same as Name.
                _Remark = ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property
#End Region

#Region "Face_Value"
        Private _FaceValue As Integer
        Public Property FaceValue() As Single
            Get
                ' A face value of 10 is stored as 1000 hundredths.
                Return NetworkToHostOrder(_FaceValue) / 100
            End Get
            Set(ByVal Value As Single)
                _FaceValue = HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
#End Region

#Region "ISINNumber"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ISINNumber() As Byte
        Public Property ISINNumber() As String
            Get
                Return Trim(ASCII.GetString(_ISINNumber))
            End Get
            Set(ByVal Value As String)
                _ISINNumber = ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
#End Region

#Region "MktMakerSpread"
        Private _MktMakerSpread As Integer
        Public Property MktMakerSpread() As Single
            Get
                Return NetworkToHostOrder(_MktMakerSpread) / 100
            End Get
            Set(ByVal Value As Single)
                ' Hundredths in an Integer, like TickSize, so CInt rounding and overflow apply the
                ' same way.
                _MktMakerSpread = HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
#End Region

#Region "MktMakerMinQty"
        Private _MktMakerMinQty As Integer
        Public Property MktMakerMinQty() As Integer
            Get
                ' The division yields a Double, and the implicit conversion back to Integer rounds
                ' half to even. A wire value of 750 reads as 8, 650 reads as 6, and 700 reads as
                ' 7.
                Return NetworkToHostOrder(_MktMakerMinQty) / 100
            End Get
            Set(ByVal Value As Integer)
                ' The multiplication is Integer arithmetic: 7 stores 700, and a value above
                ' 21474836 throws OverflowException.
                _MktMakerMinQty = HostToNetworkOrder(Value * 100)
            End Set
        End Property
#End Region

#Region "CallAuctionFlag"
        ''' <summary>
        ''' The last field of the record. Its end sets where the marshalled size stops, apart from
        ''' any trailing padding.
        ''' </summary>
        Private _CallAuctionFlag As Short
        Public Property CallAuctionFlag() As Short
            Get
                Return NetworkToHostOrder(_CallAuctionFlag)
            End Get
            Set(ByVal Value As Short)
                _CallAuctionFlag = HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

    End Structure

    ''' <summary>
    ''' One entry of the six-element per-market array in the security-update record.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure SECURITY_ELIGIBILITY_PER_MARKET_NC

#Region "Reserved1"
        ''' <summary>
        ''' The flag byte. Bit 0 is read as Eligibility and bit 1 as Reserved; the other bits are
        ''' not read by any property.
        ''' </summary>
        Private _Reserved1 As Byte
#End Region

#Region "Eligibelity"
        Public ReadOnly Property Eligibility() As Boolean
            Get
                Return (_Reserved1 And 1) = 1
            End Get
        End Property


        Public ReadOnly Property Reserved() As Boolean
            Get
                Return (_Reserved1 And 2) = 2
            End Get
        End Property
#End Region

#Region "Status"
        ''' <summary>
        ''' A public raw field with no swap, unlike the wrapped Shorts elsewhere. On a little-endian
        ''' host a wire value of 1 shows here as 256, and NetworkToHostOrder(Status) gives 1.
        ''' </summary>
        Public Status As Short
#End Region

    End Structure

    ''' <summary>
    ''' Two bytes on the wire. Every flag property reads only the first byte (bits 0 to 2), and no
    ''' property reads the second.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
       Public Structure ELIGIBLITY_INDICATORS_NC

        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte

#Region "ParticipateInMarketIndex"
        Public ReadOnly Property ParticipateInMarketIndex() As Boolean
            Get
                Return (_Reserved1 And 1) = 1
            End Get
        End Property
#End Region


#Region "AON"
        ''' <summary>
        ''' Tests bit 1, so a flag byte of 3 reads as both ParticipateInMarketIndex and AON.
        ''' </summary>
        Public ReadOnly Property AON() As Boolean
            Get
                Return (_Reserved1 And 2) = 2
            End Get
        End Property
#End Region

#Region "MinimumFill"
        Public ReadOnly Property MinimumFill() As Boolean
            Get
                Return (_Reserved1 And 4) = 4
            End Get
        End Property
#End Region

    End Structure

    ''' <summary>
    ''' Two bytes on the wire, with six flags taken from bits 0 to 5 of the first byte. A byte of 5
    ''' reads as Dividend and Bonus, and 48 reads as AGM and EGM.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
     Public Structure PURPOSE_NC

        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte

#Region "Dividend"
        Public ReadOnly Property Dividend() As Boolean
            Get
                Return (_Reserved1 And 1) = 1
            End Get
        End Property
#End Region

#Region "Rights"
        Public ReadOnly Property Rights() As Boolean
            Get
                Return (_Reserved1 And 2) = 2
            End Get
        End Property
#End Region

#Region "Bonus"
        Public ReadOnly Property Bonus() As Boolean
            Get
                Return (_Reserved1 And 4) = 4
            End Get
        End Property
#End Region

#Region "Interest"
        Public ReadOnly Property Interest() As Boolean
            Get
                Return (_Reserved1 And 8) = 8
            End Get
        End Property
#End Region

#Region "AGM"
        Public ReadOnly Property AGM() As Boolean
            Get
                Return (_Reserved1 And 16) = 16
            End Get
        End Property
#End Region

#Region "EGM"
        Public ReadOnly Property EGM() As Boolean
            Get
                Return (_Reserved1 And 32) = 32
            End Get
        End Property
#End Region

    End Structure
#End Region

#Region "PARTICIPANT_UPDATE_INFO"
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure PARTICIPANT_UPDATE_INFO_NC

#Region "BCAST_HEADER_NC.vb"
        ''' <summary>
        ''' The header comes first, so ParticipantId starts at BCAST_HEADER_NC's marshalled size.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As BCAST_HEADER_NC
#End Region

#Region "ParticipantId"

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ParticipantId() As Byte
        Public Property ParticipantId() As String
            Get
                Return Trim(ASCII.GetString(_ParticipantId))
            End Get
            Set(ByVal Value As String)
                ' Pad-then-cut at width 12.
                _ParticipantId = ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
#End Region

#Region "ParticipantName"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _ParticipantName() As Byte
        Public Property ParticipantName() As String
            Get
                Return Trim(ASCII.GetString(_ParticipantName))
            End Get
            Set(ByVal Value As String)
                _ParticipantName = ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property
#End Region

#Region "ParticipantUpdateDateTime"
        ''' <summary>
        ''' This status byte is declared here, ahead of the update time, even though its property
        ''' comes later. Because marshalling follows field order, the one-byte status sits directly
        ''' after the 25-byte name and before the 4-byte time, and moving this line would swap their
        ''' positions on the wire.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ParticipantStatus() As Byte
        Private _ParticipantUpdateDateTime As Integer
        Public Property ParticipantUpdateDateTime() As Date
            Get
                Return SecondsFrom1980ToDt(NetworkToHostOrder(_ParticipantUpdateDateTime))
            End Get
            Set(ByVal Value As Date)
                ' SecondsFrom1980 converts the Date to a 32-bit count, which is swapped to network
                ' order before it is stored.
                _ParticipantUpdateDateTime = HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
#End Region

#Region "ParticipantStatus"
        Public Property ParticipantStatus() As String
            Get
                Return Trim(ASCII.GetString(_ParticipantStatus))
            End Get
            Set(ByVal Value As String)
                _ParticipantStatus = ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
#End Region

#Region "DeleteFlag"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _DeleteFlag() As Byte
        Public Property DeleteFlag() As String
            Get
                Return Trim(ASCII.GetString(_DeleteFlag))
            End Get
            Set(ByVal Value As String)
                ' Pad-then-cut at width 1 keeps only the first character.
                _DeleteFlag = ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
#End Region

    End Structure
#End Region

#Region "SECURITY_STATUS_UPDATE_INFORMATION"
    ''' <summary>
    ''' A header followed by a record count and a fixed array of 30 token and status pairs.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure SECURITY_STATUS_UPDATE_INFORMATION_NC

#Region "BCAST_HEADER_NC.vb"
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As BCAST_HEADER_NC
#End Region

#Region "NumberOfRecords"
        ''' <summary>
        ''' The count travels separately from the array, which always marshals all 30 entries
        ''' whatever this says.
        ''' </summary>
        Private _NumberOfRecords As Short
        Public Property NoOfRecs() As Short
            Get
                Return NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal Value As Short)
                _NumberOfRecords = HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

#Region "TOKEN_AND_ELIGIBILITY"
        ''' <summary>
        ''' Thirty entries of 14 bytes each, so 420 bytes follow the count.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Public SecStatus() As TOKEN_AND_ELIGIBILITY_NC
#End Region

    End Structure

    ''' <summary>
    ''' Each entry is a 2-byte token, 10 filler bytes and a 2-byte status, 14 bytes in all with no
    ''' padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure TOKEN_AND_ELIGIBILITY_NC
        Private _Token As Short
        Public Property Token() As Short
            Get
                Return NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Filler with no property. It keeps Status 12 bytes after the start of each entry.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Filler() As Byte
        Private _Status As Short
        Public Property Status() As Short
            Get
                Return NetworkToHostOrder(_Status)
            End Get
            Set(ByVal Value As Short)
                _Status = HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure
#End Region

#Region "BroadCastLimitExceeded"
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
     Partial Public Structure BROADCAST_LIMIT_EXCEEDED_NC

#Region "BROADCAST_HEADER.vb"

        ''' <summary>
        ''' The header leads the record, so BrokerCode begins at BCAST_HEADER_NC's marshalled size.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC

#End Region

#Region "BrokerCode"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerCode() As Byte
        Public Property BrokerCode() As String
            Get
                Return Trim(ASCII.GetString(_BrokerCode))
            End Get
            Set(ByVal Value As String)
                ' Pad-then-cut at width 5.
                _BrokerCode = ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
#End Region

#Region "Counter_Broker_Code"
        ''' <summary>
        ''' This field and the warning type, trade number, trade price and trade volume have no
        ''' properties. They fix the offsets of SEC_INFO and of the fields after it, and their
        ''' contents can only be reached through the raw bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _CounterBrokerCode() As Byte
#End Region

#Region "Warning_Type"
        ''' <summary>
        ''' Follows 10 bytes of broker codes, so this Short already sits at an even offset and needs
        ''' no padding.
        ''' </summary>
        Private _WarningType As Short

#End Region

#Region "SEC_INFO"
        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
#End Region

#Region "TradeNumber"
        Private _TradeNumber As Integer
#End Region

#Region "TradePrice"
        Private _TradePrice As Integer
#End Region

#Region "TradeVolume"
        Private _TradeVolume As Integer
#End Region

        ''' <summary>
        ''' One trailing byte with no property. With Pack:=2, the marshalled size may be rounded up
        ''' to an even number after it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Final() As Byte

    End Structure
#End Region

#End Region

End Module
