' Defines fixed-layout binary records for a trade inquiry message and a spread order-entry
' request, along with a two-byte order-flag bit field and the price, option-type and CA-level
' accessors of the contract descriptor. Each multi-byte number that has a property sits in a
' private field in network (big-endian) byte order. The property converts it on every get and set,
' so the struct's memory can be marshalled as the wire image. Text fields are fixed-width ASCII
' byte arrays, cut or space-padded to width on set and trimmed on get. Prices are integers scaled
' by 10,000,000. In the structures declared with sequential layout and two-byte packing,
' declaration order is wire order.
Imports System.Runtime.InteropServices
Imports ClassLibrary.mdlCommon
Imports System.Text
Imports System.Net

Partial Public Module mdlNUStructures

    Partial Public Structure CONTRACT_DESC_NU
        ''' <summary>
        ''' Strike price is stored as an integer scaled by 10,000,000 in network byte order, so a
        ''' stored 125,000,000 reads back as 12.5.
        ''' </summary>
        Public Property StrikePrice() As Single
            Get
                ' In VB, Integer / Integer yields a Double, so the fraction survives the division.
                ' The Double is then narrowed to Single, which keeps only about seven significant
                ' digits.
                Return (IPAddress.NetworkToHostOrder(_StrikePrice) / 10000000)
            End Get
            Set(ByVal value As Single)
                ' The Single is widened to Double and rounded to seven decimals, so the multiply
                ' happens in Double. CInt rounds to the nearest integer (ties to even) and throws
                ' OverflowException once the scaled value leaves the Int32 range. That limits
                ' strike prices to about ±214.7483647.
                _StrikePrice = IPAddress.HostToNetworkOrder(CInt(Math.Round(value, 7) * 10000000))
            End Set
        End Property

        'Option Type
        Public Property OptionType() As String
            Get
                ' Reading goes through Byte2String from mdlCommon, not the ASCII decode plus Trim
                ' that the other text fields use, so that helper decides how padding comes back.
                Return Byte2String(_OptionType)
            End Get
            Set(ByVal value As String)
                ' PadRight(3) then Remove(2) fixes the text at exactly two characters: "C" becomes
                ' "C " and "CEX" becomes "CE". Padding one past the width keeps the cut point
                ' inside the string. A Nothing value throws NullReferenceException.
                _OptionType = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'CA Level
        Public Property CALevel() As Short
            Get
                ' On a little-endian host a raw stored 256 (&H0100) reads back as 1. On a
                ' big-endian host both conversions leave the value unchanged.
                Return IPAddress.NetworkToHostOrder(_CALevel)
            End Get
            Set(ByVal value As Short)
                ' The swap is its own inverse and cannot overflow, so any Short set here reads
                ' back unchanged without a range check.
                _CALevel = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Two raw bytes, one bit per flag. No byte-order conversion is needed because every flag lives
    ''' inside a single byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_ORDER_FLAGS_NU
        ''' <summary>
        ''' First flag byte. Bit values 1, 2, 4, 8, 16, 32, 64 and 128 map to AON, IOC, GTC, Day,
        ''' MIT, SL, Market and ATO in that order. For example, &amp;H05 reads AON and GTC as True
        ''' and the rest as False.
        ''' </summary>
        Public _Byte1 As Byte
        ''' <summary>
        ''' Second flag byte. Only bit values 8 through 128 have properties (Frozen, Modified,
        ''' Traded, MatchedInd, MF); bit values 1, 2 and 4 are exposed by no property here.
        ''' </summary>
        Public _Byte2 As Byte

        Public Property AON() As Boolean
            Get
                ' The getter masks the byte with the flag's bit value and compares the result to
                ' that same value, so only that one bit decides the result.
                Return ((_Byte1 And 1) = 1)
            End Get
            Set(ByVal value As Boolean)
                ' Each setter passes the current byte, the flag's bit value and the requested
                ' state to Convert2Byte from mdlCommon, then stores the byte it returns. The other
                ' bits of the stored byte are therefore whatever that helper hands back.
                _Byte1 = Convert2Byte(_Byte1, 1, value)
            End Set
        End Property

        Public Property IOC() As Boolean
            Get
                ' IOC is tested with mask 2. Any other bits set in _Byte1 do not change the
                ' outcome.
                Return ((_Byte1 And 2) = 2)
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 2, value)
            End Set
        End Property

        Public Property GTC() As Boolean
            Get
                ' GTC (4) and Day (8) are separate bits, so both can read True at once; nothing in
                ' this struct keeps them exclusive.
                Return ((_Byte1 And 4) = 4)
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 4, value)
            End Set
        End Property

        Public Property Day() As Boolean
            Get
                Return ((_Byte1 And 8) = 8)
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 8, value)
            End Set
        End Property

        Public Property MIT() As Boolean
            Get
                ' MIT uses bit value 16. SL and Market above it are independent bits of the same
                ' byte.
                Return ((_Byte1 And 16) = 16)
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 16, value)
            End Set
        End Property

        Public Property SL() As Boolean
            Get
                Return ((_Byte1 And 32) = 32)
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 32, value)
            End Set
        End Property

        Public Property Market() As Boolean
            Get
                Return ((_Byte1 And 64) = 64)
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 64, value)
            End Set
        End Property

        Public Property ATO() As Boolean
            Get
                ' Bit value 128 is the high bit. Byte is unsigned in VB, so the mask test has no
                ' sign handling to worry about.
                Return ((_Byte1 And 128) = 128)
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 128, value)
            End Set
        End Property

        Public Property Frozen() As Boolean
            Get
                ' Frozen is the lowest exposed bit of the second byte, bit value 8.
                Return ((_Byte2 And 8) = 8)
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 8, value)
            End Set
        End Property

        Public Property Modified() As Boolean
            Get
                Return ((_Byte2 And 16) = 16)
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 16, value)
            End Set
        End Property

        Public Property Traded() As Boolean
            Get
                Return ((_Byte2 And 32) = 32)
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 32, value)
            End Set
        End Property

        Public Property MatchedInd() As Boolean
            Get
                Return ((_Byte2 And 64) = 64)
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 64, value)
            End Set
        End Property
        
        Public Property MF() As Boolean
            Get
                ' MF uses mask 128 like ATO but on _Byte2, so the two flags never touch each
                ' other's storage.
                Return ((_Byte2 And 128) = 128)
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 128, value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Pack:=2 caps field alignment at two bytes. A Short or Integer that would start at an odd
    ''' offset gets one padding byte, and an Integer needs only an even offset. Reordering, resizing
    ''' or inserting fields moves every later field in the marshalled image.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_TRADE_INQ_DATA_NU
        'Header
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NU

        'Token No.
        Private _TokenNo As Integer
        ''' <summary>
        ''' TokenNo is a network-order Int32. On a little-endian host, 1000 (&amp;H000003E8) is
        ''' stored as &amp;HE8030000, which is -402456576 as a raw Integer, so compare and log
        ''' through the property.
        ''' </summary>
        Public Property TokenNo() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TokenNo)
            End Get
            Set(ByVal value As Integer)
                ' Zero is the same in either byte order, so a default-initialised record reads 0
                ' here and in every other swapped number.
                _TokenNo = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        'Contract Desc.
        <MarshalAs(UnmanagedType.Struct)> _
        Public CONTRACT_DESC As CONTRACT_DESC_NU

        'Fill No
        Private _FillNumber As Integer
        Public Property FillNumber() As Integer
            Get
                ' Only the byte order changes; no scaling applies to the fill number.
                Return IPAddress.NetworkToHostOrder(_FillNumber)
            End Get
            Set(ByVal value As Integer)
                _FillNumber = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        'Fill Quantity
        Private _FillQuantity As Integer
        Public Property FillQuantity() As Integer
            Get
                ' Fill quantity is a plain swapped Int32, so negative values pass through
                ' unchanged.
                Return IPAddress.NetworkToHostOrder(_FillQuantity)
            End Get
            Set(ByVal value As Integer)
                _FillQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        'Fill Price
        Private _FillPrice As Integer
        Public Property FillPrice() As Single
            Get
                ' Uses the same 10,000,000 scale as StrikePrice: a stored 125,000,000 reads as
                ' 12.5.
                Return (IPAddress.NetworkToHostOrder(_FillPrice) / 10000000)
            End Get
            Set(ByVal value As Single)
                ' There is no Math.Round here, and value * 10000000 is evaluated in Single. Scaled
                ' results above 16,777,216 therefore carry only Single precision before CInt
                ' rounds them. CInt throws OverflowException beyond about ±214.7483647.
                _FillPrice = IPAddress.HostToNetworkOrder(CInt(value * 10000000))
            End Set
        End Property

        'Market Type
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _MktType() As Byte
        Public Property MktType() As String
            Get
                ' Decodes the two bytes as ASCII and strips spaces with VB Trim. NUL bytes are not
                ' spaces and stay in the result. An array never set or filled by marshalling is
                ' Nothing, and GetString then throws ArgumentNullException.
                Return Trim(Encoding.ASCII.GetString(_MktType))
            End Get
            Set(ByVal value As String)
                ' Gets the same two-character fit as OptionType. Characters outside ASCII are
                ' encoded as '?'.
                _MktType = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'B/S Open Close
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _BuyOpenClose() As Byte
        Public Property BuyOpenClose() As String
            Get
                ' Read exactly like MktType: two ASCII bytes, with surrounding spaces trimmed.
                Return Trim(Encoding.ASCII.GetString(_BuyOpenClose))
            End Get
            Set(ByVal value As String)
                _BuyOpenClose = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'New Volume
        Private _NewVolume As Integer
        Public Property NewVolume() As Integer
            Get
                ' New volume is a swapped Int32 with no scaling.
                Return IPAddress.NetworkToHostOrder(_NewVolume)
            End Get
            Set(ByVal value As Integer)
                _NewVolume = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        'Buy Broker Id
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> _
        Private _BuyBrokerId() As Byte
        Public Property BuyBrokerId() As String
            Get
                ' Five ASCII bytes; trailing spaces added by the setter disappear on read.
                Return Trim(Encoding.ASCII.GetString(_BuyBrokerId))
            End Get
            Set(ByVal value As String)
                ' PadRight(6).Remove(5) keeps exactly five characters: "AB" becomes "AB   " and
                ' "ABCDEFG" becomes "ABCDE".
                _BuyBrokerId = Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property

        'Sell Broker Id
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> _
        Private _SellBrokerId() As Byte
        Public Property SellBrokerId() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_SellBrokerId))
            End Get
            Set(ByVal value As String)
                ' The sell broker id uses the same five-byte fit as the buy side, so the two stay
                ' the same width.
                _SellBrokerId = Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property

        'Trader Id
        Private _TraderId As Short
        Public Property TraderId() As Short
            Get
                ' TraderId is a swapped Short, two bytes on the wire.
                Return IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal value As Short)
                _TraderId = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        'Requested By (Sell)
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _RequestedBy() As Byte
        Public Property RequestedBy() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_RequestedBy))
            End Get
            Set(ByVal value As String)
                ' Requester code gets the two-character fit: empty text becomes two spaces, which
                ' read back as an empty string after Trim.
                _RequestedBy = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'Sell Open Close
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _SellOpenClose() As Byte
        Public Property SellOpenClose() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_SellOpenClose))
            End Get
            Set(ByVal value As String)
                ' Sell open/close gets the same two-byte fit as BuyOpenClose.
                _SellOpenClose = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'Buy Account Number
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _BuyAccountNumber() As Byte
        Public Property BuyAccountNumber() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BuyAccountNumber))
            End Get
            Set(ByVal value As String)
                ' The account is fixed at ten characters. Longer text is cut to its first ten, so
                ' two accounts sharing a ten-character prefix become identical in the record.
                _BuyAccountNumber = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        'Sell Account Number
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _SellAccountNumber() As Byte
        Public Property SellAccountNumber() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_SellAccountNumber))
            End Get
            Set(ByVal value As String)
                ' Same ten-byte fit as BuyAccountNumber.
                _SellAccountNumber = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        'Buy Participant Id
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> _
        Private _BuyParticipant() As Byte
        Public Property BuyParticipant() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BuyParticipant))
            End Get
            Set(ByVal value As String)
                ' Participant ids are twelve bytes: PadRight(13).Remove(12).
                _BuyParticipant = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property

        'Sell Participant Id
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> _
        Private _SellParticipant() As Byte
        Public Property SellParticipant() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_SellParticipant))
            End Get
            Set(ByVal value As String)
                ' Twelve-byte fit, matching the buy participant.
                _SellParticipant = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property

        'Buy Cover Uncover
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _BuyCoverUncover() As Byte
        Public Property BuyCoverUncover() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BuyCoverUncover))
            End Get
            Set(ByVal value As String)
                ' Cover/uncover is two bytes wide in this record.
                _BuyCoverUncover = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'Sell Cover Uncover
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _SellCoverUncover() As Byte
        Public Property SellCoverUncover() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_SellCoverUncover))
            End Get
            Set(ByVal value As String)
                _SellCoverUncover = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'Buy Giveup Flag
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _BuyGiveupFlag() As Byte
        Public Property BuyGiveupFlag() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BuyGiveupFlag))
            End Get
            Set(ByVal value As String)
                ' Giveup flags are two bytes wide here; the order-entry request below gives its
                ' giveup flag one byte.
                _BuyGiveupFlag = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'Sell Giveup Flag
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _SellGiveupFlag() As Byte
        Public Property SellGiveupFlag() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_SellGiveupFlag))
            End Get
            Set(ByVal value As String)
                ' The sell giveup flag matches the buy side's two-byte width.
                _SellGiveupFlag = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
    End Structure

    'Order Entry Request Structure Defined
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Partial Public Structure MS_SPD_OE_REQUEST_NU
        'Header
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NU

        'Data
        'Participant
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _ParticipantType1() As Byte
        ''' <summary>
        ''' Order-entry request fields carry a 1 suffix and sit between the header and the spread
        ''' leg block. They follow the same conventions as the trade inquiry: swapped numbers,
        ''' scaled prices and fixed-width ASCII text.
        ''' </summary>
        Public Property ParticipantType1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ParticipantType1))
            End Get
            Set(ByVal value As String)
                ' Participant type is fitted to two characters, like the other two-byte codes.
                _ParticipantType1 = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'Filler1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _Filler1() As Byte
        Public Property Filler1() As String
            Get
                ' With only one byte, Trim turns a stored space into an empty string.
                Return Trim(Encoding.ASCII.GetString(_Filler1))
            End Get
            Set(ByVal value As String)
                ' PadRight(2).Remove(1) keeps the first character, and empty text becomes one
                ' space byte. With Pack:=2, single-byte fields change the parity of the next
                ' offset, so they decide where padding appears before the next Short.
                _Filler1 = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        'CompetitorPeriod1
        Private _CompetitorPeriod1 As Short
        Public Property CompetitorPeriod1() As Short
            Get
                ' Competitor period is a swapped Short.
                Return IPAddress.NetworkToHostOrder(_CompetitorPeriod1)
            End Get
            Set(ByVal value As Short)
                _CompetitorPeriod1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'SolicitorPeriod1
        Private _SolicitorPeriod1 As Short
        Public Property SolicitorPeriod1() As Short
            Get
                ' Solicitor period is a swapped Short, decoded the same way as CompetitorPeriod1.
                Return IPAddress.NetworkToHostOrder(_SolicitorPeriod1)
            End Get
            Set(ByVal value As Short)
                _SolicitorPeriod1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'ModCxlBy1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _ModCxlBy1() As Byte
        Public Property ModCxlBy1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ModCxlBy1))
            End Get
            Set(ByVal value As String)
                ' Mod/cancel-by code gets the two-character fit.
                _ModCxlBy1 = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        'Filler9
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _Filler9() As Byte
        Public Property Filler9() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Filler9))
            End Get
            Set(ByVal value As String)
                ' Second one-byte filler; like Filler1 it affects the alignment of ReasonCode1
                ' after it.
                _Filler9 = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        'ReasonCode1
        Private _ReasonCode1 As Short
        Public Property ReasonCode1() As Short
            Get
                ' Reason code is a swapped Short.
                Return IPAddress.NetworkToHostOrder(_ReasonCode1)
            End Get
            Set(ByVal value As Short)
                _ReasonCode1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'StartAlpha1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _StartAlpha1() As Byte
        Public Property StartAlpha1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_StartAlpha1))
            End Get
            Set(ByVal value As String)
                ' Start and end alpha codes are both two bytes, each cut or padded on set.
                _StartAlpha1 = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        'EndAlpha1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _EndAlpha1() As Byte
        Public Property EndAlpha1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_EndAlpha1))
            End Get
            Set(ByVal value As String)
                _EndAlpha1 = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        'Token1
        Private _Token1 As Integer
        Public Property Token1() As Integer
            Get
                ' Token1 is swapped like TokenNo in the trade inquiry record.
                Return IPAddress.NetworkToHostOrder(_Token1)
            End Get
            Set(ByVal value As Integer)
                _Token1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'Contract Desc.
        <MarshalAs(UnmanagedType.Struct)> _
        Public CONTRACT_DESC As CONTRACT_DESC_NU
        'OpBrokerId1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> _
        Private _OpBrokerId1() As Byte
        Public Property OpBrokerId1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_OpBrokerId1))
            End Get
            Set(ByVal value As String)
                ' Five-byte broker id field, using the same fit as BrokerId1 further down.
                _OpBrokerId1 = Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property
        'Fillerx1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _Fillerx1() As Byte
        Public Property Fillerx1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Fillerx1))
            End Get
            Set(ByVal value As String)
                ' One-byte field between the broker id and the three-byte options field.
                _Fillerx1 = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        'FillerOptions1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> _
        Private _FillerOptions1() As Byte
        Public Property FillerOptions1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_FillerOptions1))
            End Get
            Set(ByVal value As String)
                ' Three-byte field: PadRight(4).Remove(3), so "AB" is stored as "AB ".
                _FillerOptions1 = Encoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property
        'Fillery1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _Fillery1() As Byte
        Public Property Fillery1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Fillery1))
            End Get
            Set(ByVal value As String)
                ' Another one-byte field, placed before the OrderType1 Short.
                _Fillery1 = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        'OrderType1
        Private _OrderType1 As Short
        Public Property OrderType1() As Short
            Get
                ' Order type is a swapped Short with no range check.
                Return IPAddress.NetworkToHostOrder(_OrderType1)
            End Get
            Set(ByVal value As Short)
                _OrderType1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'OrderNumber1
        Private _OrderNumber1 As Long
        ''' <summary>
        ''' The order number is carried as the eight bytes of an IEEE-754 Double in network order,
        ''' not as a Long integer. For example, 1234 travels as the bit pattern of 1234.0.
        ''' </summary>
        Public Property OrderNumber1() As Long
            Get
                ' Swap back, reinterpret the 64 bits as a Double, then CLng. A stored Double
                ' beyond the Long range makes CLng throw OverflowException.
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_OrderNumber1)))
            End Get
            Set(ByVal value As Long)
                ' The Long argument is widened to Double before DoubleToInt64Bits. Values of
                ' magnitude above 2^53 can round to a neighbouring integer and then read back
                ' differently.
                _OrderNumber1 = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property
        'AccountNumber1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _AccountNumber1() As Byte
        Public Property AccountNumber1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_AccountNumber1))
            End Get
            Set(ByVal value As String)
                ' Ten-byte account fit, the same as the trade inquiry's account fields.
                _AccountNumber1 = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        'BookType1
        Private _BookType1 As Short
        Public Property BookType1() As Short
            Get
                ' Book type is a swapped Short.
                Return IPAddress.NetworkToHostOrder(_BookType1)
            End Get
            Set(ByVal value As Short)
                _BookType1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'BuySell1
        Private _BuySell1 As Short
        Public Property BuySell1() As Short
            Get
                ' Buy/sell indicator is a swapped Short; any value the Short range allows is
                ' accepted.
                Return IPAddress.NetworkToHostOrder(_BuySell1)
            End Get
            Set(ByVal value As Short)
                _BuySell1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'DisclosedVol1
        Private _DisclosedVol1 As Integer
        Public Property DisclosedVol1() As Integer
            Get
                ' Disclosed volume is a swapped Int32, unscaled.
                Return IPAddress.NetworkToHostOrder(_DisclosedVol1)
            End Get
            Set(ByVal value As Integer)
                _DisclosedVol1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'DisclosedVolRemaining1
        Private _DisclosedVolRemaining1 As Integer
        Public Property DisclosedVolRemaining1() As Integer
            Get
                ' Remaining disclosed volume is swapped like the other volume counts.
                Return IPAddress.NetworkToHostOrder(_DisclosedVolRemaining1)
            End Get
            Set(ByVal value As Integer)
                _DisclosedVolRemaining1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'TotalVolRemaining1
        Private _TotalVolRemaining1 As Integer
        Public Property TotalVolRemaining1() As Integer
            Get
                ' Total remaining volume is swapped; nothing here checks it against Volume1.
                Return IPAddress.NetworkToHostOrder(_TotalVolRemaining1)
            End Get
            Set(ByVal value As Integer)
                _TotalVolRemaining1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'Volume1
        Private _Volume1 As Integer
        Public Property Volume1() As Integer
            Get
                ' Order volume is a swapped Int32.
                Return IPAddress.NetworkToHostOrder(_Volume1)
            End Get
            Set(ByVal value As Integer)
                _Volume1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'VolumeFilledToday1
        Private _VolumeFilledToday1 As Integer
        Public Property VolumeFilledToday1() As Integer
            Get
                ' Volume filled today is a swapped Int32.
                Return IPAddress.NetworkToHostOrder(_VolumeFilledToday1)
            End Get
            Set(ByVal value As Integer)
                _VolumeFilledToday1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'Price1
        Private _Price1 As Integer
        Public Property Price1() As Single
            Get
                ' Order price uses the 10,000,000 scale, so a stored 125,000,000 reads as 12.5.
                Return (IPAddress.NetworkToHostOrder(_Price1) / 10000000)
            End Get
            Set(ByVal value As Single)
                ' Same Single-precision multiply and CInt rounding as FillPrice, with the same
                ' overflow limit of about ±214.7483647.
                _Price1 = IPAddress.HostToNetworkOrder(CInt(value * 10000000))
            End Set
        End Property
        'TriggerPrice1
        Private _TriggerPrice1 As Integer
        Public Property TriggerPrice1() As Single
            Get
                ' Trigger price uses the same scale as Price1.
                Return (IPAddress.NetworkToHostOrder(_TriggerPrice1) / 10000000)
            End Get
            Set(ByVal value As Single)
                ' Same conversion and limits as Price1.
                _TriggerPrice1 = IPAddress.HostToNetworkOrder(CInt(value * 10000000))
            End Set
        End Property
        'GoodTillDate1
        Private _GoodTillDate1 As Integer
        Public Property GoodTillDate1() As Integer
            Get
                ' Returned as a plain Int32 after the swap; no date conversion happens in this
                ' struct.
                Return IPAddress.NetworkToHostOrder(_GoodTillDate1)
            End Get
            Set(ByVal value As Integer)
                _GoodTillDate1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'EntryDateTime1
        Private _EntryDateTime1 As Integer
        Public Property EntryDateTime1() As Integer
            Get
                ' Entry date-time is a raw swapped Int32, with no conversion to a Date.
                Return IPAddress.NetworkToHostOrder(_EntryDateTime1)
            End Get
            Set(ByVal value As Integer)
                _EntryDateTime1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'MinFillAon1
        Private _MinFillAon1 As Integer
        Public Property MinFillAon1() As Integer
            Get
                ' Minimum fill for AON orders is a swapped Int32.
                Return IPAddress.NetworkToHostOrder(_MinFillAon1)
            End Get
            Set(ByVal value As Integer)
                _MinFillAon1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'LastModified1
        Private _LastModified1 As Integer
        Public Property LastModified1() As Integer
            Get
                ' Last-modified value is a raw swapped Int32.
                Return IPAddress.NetworkToHostOrder(_LastModified1)
            End Get
            Set(ByVal value As Integer)
                _LastModified1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        'ST_ORDER_FLAGS
        <MarshalAs(UnmanagedType.Struct)> _
        Public ST_ORDER_FLAGS As mdlNCStructures.ST_ORDER_FLAGS_NC

        'BranchId1
        Private _BranchId1 As Short
        ''' <summary>
        ''' BranchId1 follows the order-flags block typed from mdlNCStructures.ST_ORDER_FLAGS_NC.
        ''' That type's marshalled size, not ST_ORDER_FLAGS_NU above, decides where this field
        ''' lands.
        ''' </summary>
        Public Property BranchId1() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BranchId1)
            End Get
            Set(ByVal value As Short)
                _BranchId1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'TraderId1
        Private _TraderId1 As Short
        Public Property TraderId1() As Short
            Get
                ' Trader id is a swapped Short.
                Return IPAddress.NetworkToHostOrder(_TraderId1)
            End Get
            Set(ByVal value As Short)
                _TraderId1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'BrokerId1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> _
        Private _BrokerId1() As Byte
        Public Property BrokerId1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BrokerId1))
            End Get
            Set(ByVal value As String)
                ' Five-byte broker id: PadRight(6).Remove(5).
                _BrokerId1 = Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property
        'OERemarks1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=24)> _
        Private _OERemarks1() As Byte
        Public Property OERemarks1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_OERemarks1))
            End Get
            Set(ByVal value As String)
                ' Remarks are fixed at 24 bytes. "Hello" gets 19 trailing spaces, and longer text
                ' is cut after its 24th character.
                _OERemarks1 = Encoding.ASCII.GetBytes(value.PadRight(25).Remove(24))
            End Set
        End Property
        'OpenClose1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _OpenClose1() As Byte
        Public Property OpenClose1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_OpenClose1))
            End Get
            Set(ByVal value As String)
                ' Only the first character is kept, so "Open" is stored as "O".
                _OpenClose1 = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        'Settlor1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> _
        Private _Settlor1() As Byte
        Public Property Settlor1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Settlor1))
            End Get
            Set(ByVal value As String)
                ' Settlor is twelve bytes, matching the participant id width in the trade inquiry.
                _Settlor1 = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        'ProClient1
        Private _ProClient1 As Short
        Public Property ProClient1() As Short
            Get
                ' Pro/client indicator is a swapped Short.
                Return IPAddress.NetworkToHostOrder(_ProClient1)
            End Get
            Set(ByVal value As Short)
                _ProClient1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'SettlementPeriod1
        Private _SettlementPeriod1 As Short
        Public Property SettlementPeriod1() As Short
            Get
                ' Settlement period is a swapped Short.
                Return IPAddress.NetworkToHostOrder(_SettlementPeriod1)
            End Get
            Set(ByVal value As Short)
                _SettlementPeriod1 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'CoverUncover1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _CoverUncover1() As Byte
        Public Property CoverUncover1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CoverUncover1))
            End Get
            Set(ByVal value As String)
                ' Cover/uncover here is one byte, cut to its first character.
                _CoverUncover1 = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        'GiveupFlag1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _GiveupFlag1() As Byte
        Public Property GiveupFlag1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_GiveupFlag1))
            End Get
            Set(ByVal value As String)
                ' Giveup flag is one byte, cut to its first character.
                _GiveupFlag1 = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        'filler1B
        Private _filler1B As Short
        Public Property filler1B() As Short
            Get
                ' The numbered Short fillers from filler1B through filler9B each have a swapping
                ' property, so they can be set to values other than zero.
                Return IPAddress.NetworkToHostOrder(_filler1B)
            End Get
            Set(ByVal value As Short)
                _filler1B = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler2
        Private _filler2 As Short
        Public Property filler2() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler2)
            End Get
            Set(ByVal value As Short)
                ' Setting a filler writes it in network order, like every other Short here.
                _filler2 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler3
        Private _filler3 As Short
        Public Property filler3() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler3)
            End Get
            Set(ByVal value As Short)
                _filler3 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler4
        Private _filler4 As Short
        Public Property filler4() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler4)
            End Get
            Set(ByVal value As Short)
                _filler4 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler5
        Private _filler5 As Short
        Public Property filler5() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler5)
            End Get
            Set(ByVal value As Short)
                _filler5 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler6
        Private _filler6 As Short
        Public Property filler6() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler6)
            End Get
            Set(ByVal value As Short)
                _filler6 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler7
        Private _filler7 As Short
        Public Property filler7() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler7)
            End Get
            Set(ByVal value As Short)
                _filler7 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler8
        Private _filler8 As Short
        Public Property filler8() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler8)
            End Get
            Set(ByVal value As Short)
                _filler8 = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler9B
        Private _filler9B As Short
        ''' <summary>
        ''' filler9B is the last filler with a property. The Short, Byte, Long and Integer fields
        ''' declared after it have none, so only marshalling reads or writes them.
        ''' </summary>
        Public Property filler9B() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler9B)
            End Get
            Set(ByVal value As Short)
                ' The accessor-less fields that follow still occupy their bytes in the sequential
                ' layout. Removing or resizing any of them moves MS_SPD_LEG_INFO at the end of the
                ' record.
                _filler9B = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'filler10
        Private _filler10 As Short
        'filler11
        Private _filler11 As Short
        'filler12
        Private _filler12 As Short
        'filler13
        Private _filler13 As Short
        'filler14
        Private _filler14 As Short
        'filler15
        Private _filler15 As Short
        'filler16
        Private _filler16 As Short
        'filler17
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _filler17() As Byte
        'filler18
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _filler18() As Byte
        'NnfField
        Private _NnfField As Long
        'MktReplay
        Private _MktReplay As Long
        'PriceDiff
        Private _PriceDiff As Integer

        'Spread leg Information
        <MarshalAs(UnmanagedType.Struct)> _
        Public MS_SPD_LEG_INFO As MS_SPD_LEG_INFO_NU

    End Structure
End Module
