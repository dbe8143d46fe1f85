' Managed mirrors of fixed-layout binary broadcast records, for copying straight to or from a byte
' buffer through interop marshalling. Every declared structure uses sequential layout with 2-byte
' packing, so field order and widths are the wire format. Fields behind properties are kept in
' network (big-endian) byte order, and the properties convert on each access. Text is held as
' fixed-width ASCII byte arrays, prices as scaled integers, and option bits as flag bytes. Headers
' and flag groups are nested structures that are marshalled inline, so their sizes shift the
' offsets of every later field.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Text

Imports ClientServer.modCSCommon
Imports ClientServer.modNTTeleCommonWin32API

Partial Public Module mdlNUStructures
#Region "Type Declarations"

    Partial Public Structure MKT_STATS_DATA_NU
        ''' <summary>
        ''' The 8-byte field holds the bit pattern of an IEEE double in network order, not a scaled
        ''' integer. The setter widens the Long to Double, takes its raw bits and swaps them; the
        ''' getter reverses both steps and rounds with CLng. Whole values up to 2^53 round-trip
        ''' exactly, and larger ones come back as the nearest representable double.
        ''' </summary>
        Public Property TotalValueTraded() As Long
            Get
                Return CLng(System.BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_TotalValueTraded)))
            End Get
            Set(ByVal value As Long)
                _TotalValueTraded = System.Net.IPAddress.HostToNetworkOrder(System.BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property

        ''' <summary>
        ''' Fixed point with 10,000,000 units per 1: 2.5 is stored as 25000000, and the getter
        ''' divides Integer by Integer to a Double before narrowing to Single. The scaled value must
        ''' fit an Integer, so magnitudes above about 214.7483647 make CInt throw OverflowException.
        ''' A Single keeps only about seven significant digits, so the low digits of larger scaled
        ''' values may not survive a round trip.
        ''' </summary>
        Public Property PreviousClosePrice() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_PreviousClosePrice) / 10000000
            End Get
            Set(ByVal value As Single)
                _PreviousClosePrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 10000000))
            End Set
        End Property

        ''' <summary>
        ''' Plain 4-byte integer that is swapped both ways. On a little-endian host, setting 1
        ''' leaves the bytes 00 00 00 01 in the field.
        ''' </summary>
        Public Property OpenInterest() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_OpenInterest)
            End Get
            Set(ByVal value As Integer)
                _OpenInterest = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Signed, so a negative change keeps its sign through the swap: -1 is all FF bytes in
        ''' either order.
        ''' </summary>
        Public Property ChgOpenInterest() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_ChgOpenInterest)
            End Get
            Set(ByVal value As Integer)
                _ChgOpenInterest = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Four characters wide. PadRight(5).Remove(4) always yields exactly 4 characters, so "AB"
        ''' becomes "AB  " and "ABCDEF" becomes "ABCD". The getter strips the padding again. A
        ''' Nothing value throws NullReferenceException, and non-ASCII characters are encoded as
        ''' '?'.
        ''' </summary>
        Public Property Indicator() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Indicator))
            End Get
            Set(ByVal value As String)
                _Indicator = System.Text.Encoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' After the nested header come a 1-byte type, a 4-byte packet count and a 1-byte reserved
    ''' field. With Pack:=2 the Integer must start on an even offset, so a padding byte follows the
    ''' type byte whenever the header leaves it at an odd offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure MS_RP_TRAILER_NU
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_NU

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _MessageType As Byte()
        Public Property MessageType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MessageType))
            End Get
            Set(ByVal value As String)
                ' Only the first character is kept. An empty string is stored as a single space,
                ' which the getter trims back to an empty string.
                _MessageType = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Private _NumberOfPackets As Integer
        Public Property NumberOfPackets() As Integer
            Get
                ' The packet count crosses the wire big-endian. Reading and writing through this
                ' property is the only place the swap happens.
                Return System.Net.IPAddress.NetworkToHostOrder(_NumberOfPackets)
            End Get
            Set(ByVal value As Integer)
                _NumberOfPackets = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A 2-byte id, a 2-byte count and a 512-byte payload. Every field falls on an even offset, so
    ''' the structure marshals to 516 bytes with no padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure BcastPackData_NU
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _cNetId As Byte()
        Public Property cNetId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_cNetId))
            End Get
            Set(ByVal value As String)
                _cNetId = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        Private _iNoPackets As Short
        Public Property iNoPackets() As Short
            Get
                ' The Short overload of NetworkToHostOrder swaps two bytes, so 1 set here is
                ' stored as 00 01.
                Return System.Net.IPAddress.NetworkToHostOrder(_iNoPackets)
            End Get
            Set(ByVal value As Short)
                _iNoPackets = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=512)> Private _cPackData As Byte()
        Public Property cPackData() As String
            Get
                ' The payload is decoded as ASCII, so bytes above 127 read back as '?', and binary
                ' content cannot round-trip through this property. Trim removes only surrounding
                ' spaces, so NUL fill bytes stay in the returned string.
                Return Trim(System.Text.Encoding.ASCII.GetString(_cPackData))
            End Get
            Set(ByVal value As String)
                ' Short strings are space-padded to the full 512 bytes and longer ones are cut at
                ' 512, so the array always matches the declared SizeConst.
                _cPackData = System.Text.Encoding.ASCII.GetBytes(value.PadRight(513).Remove(512))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' In order: the common header, branch, 5-character dealer id, 3-character action code, a
    ''' 2-byte destination flag group, 26 reserved bytes, a message length and a 239-byte message
    ''' body.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure MS_BCAST_MESSAGE_NU
        '******* Common Header Structure *******
        <MarshalAs(UnmanagedType.Struct)> Dim BCAST_HEADER As BCAST_HEADER_NU
        '*** To indicate the user branch sending the message *******
        Private _BranchNumber As Short
        Public Property BranchNumber() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_BranchNumber)
            End Get
            Set(ByVal value As Short)
                _BranchNumber = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property


        '*********** Dealer ID *******************************
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerNumber As Byte()
        ''' <summary>
        ''' Five characters: "12" is stored as "12   " and read back as "12".
        ''' </summary>
        Public Property BrokerNumber() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerNumber))
            End Get
            Set(ByVal value As String)
                _BrokerNumber = System.Text.Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _ActionCode As Byte()
        Public Property ActionCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionCode))
            End Get
            Set(ByVal value As String)
                _ActionCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property

        ''' <summary>
        ''' The destination flags are read-only here. Their bits come only from marshalled buffer
        ''' data, and no property sets them.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Dim ST_BCAST_DESTINATION As ST_BCAST_DESTINATION_NU

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property

        Private _BroadcastMessageLength As Short
        ''' <summary>
        ''' The length is independent of the message text. Setting BroadcastMessage does not update
        ''' it, so both must be set separately when building a record.
        ''' </summary>
        Public Property BroadcastMessageLength() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_BroadcastMessageLength)
            End Get
            Set(ByVal value As Short)
                _BroadcastMessageLength = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> Private _BroadcastMessage As Byte()
        Public Property BroadcastMessage() As String
            Get
                ' The getter decodes all 239 bytes and ignores BroadcastMessageLength. Any
                ' non-space bytes past that length therefore appear in the result.
                Return Trim(System.Text.Encoding.ASCII.GetString(_BroadcastMessage))
            End Get
            Set(ByVal value As String)
                _BroadcastMessage = System.Text.Encoding.ASCII.GetBytes(value.PadRight(240).Remove(239))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Two bytes in total. Only the first is decoded, and each property tests one bit of it, so a
    ''' first byte of 13 (8+4+1) makes Trader_Workstation, Tandem and JournalingRequired true and
    ''' Control_Workstation false.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure ST_BCAST_DESTINATION_NU
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte

        Public ReadOnly Property Trader_Workstation() As Boolean
            Get
                Return (_Reserved1 And 1) = 1
            End Get
        End Property


        Public ReadOnly Property Control_Workstation() As Boolean
            Get
                Return (_Reserved1 And 2) = 2
            End Get
        End Property

        Public ReadOnly Property Tandem() As Boolean
            Get
                Return (_Reserved1 And 4) = 4
            End Get
        End Property


        Public ReadOnly Property JournalingRequired() As Boolean
            Get
                Return (_Reserved1 And 8) = 8
            End Get
        End Property

        Public ReadOnly Property Reserved1() As Boolean
            Get
                Return (_Reserved1 And 16) = 16
            End Get
        End Property

        ''' <summary>
        ''' This second byte is never read by a property, but it keeps the group at the two bytes
        ''' the enclosing record expects.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte
    End Structure

    ''' <summary>
    ''' This record mixes property-wrapped fields, which are swapped on access, with public Dim
    ''' fields. The Dim fields hold raw buffer bytes, and their byte-order conversion is left to the
    ''' code that reads them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure MS_SECURITY_UPDATE_INFO_NU
        <MarshalAs(UnmanagedType.Struct)> Dim BCAST_HEADER As BCAST_HEADER_NU
        ''' <summary>
        ''' Raw value with no swap: a token whose wire bytes are 00 00 00 01 reads here as 16777216
        ''' on a little-endian host.
        ''' </summary>
        Dim Token As Integer
        <MarshalAs(UnmanagedType.Struct)> Dim SEC_INFO As SEC_INFO_NU
        Dim PermittedToTrade As Short

        ''' <summary>
        ''' With Pack:=2 this 8-byte Long is aligned only to an even offset, not to 8.
        ''' </summary>
        Dim IssuedCapital As Long
        Dim WarningQuantity As Integer
        Dim FreezeQuantity As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _CreditRating As Byte()
        Public Property CreditRating() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CreditRating))
            End Get
            Set(ByVal value As String)
                ' Twelve characters; longer ratings are cut at 12 and shorter ones are
                ' space-padded.
                _CreditRating = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property

        ''' <summary>
        ''' This nested group is a single byte, so a padding byte may be inserted before the Short
        ''' that follows to reach an even offset.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Dim ST_SEC_ELIGIBILITY_PER_MARKET As ST_SEC_ELIGIBILITY_PER_MARKET_NU

        Dim IssueRate As Short
        Dim IssueStartDate As Integer
        Dim InterestPaymentDate As Integer

        Dim IssueMaturityDate As Integer
        Dim MarginPercentage As Integer
        Dim MinimumLotQuantity As Integer
        Dim BoardLotQuantity As Integer
        Dim TickSize As Integer

        ''' <summary>
        ''' The 25-byte name plus the 1-byte reserved field make 26 bytes. The next Integer
        ''' therefore stays on an even offset without padding, since the name starts right after an
        ''' Integer.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _Name As Byte()
        Public Property Name() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Name))
            End Get
            Set(ByVal value As String)
                _Name = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
                Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        Dim ListingDate As Integer
        Dim ExpulsionDate As Integer
        Dim ReAdmissionDate As Integer
        Dim RecordDate As Integer

        Private _LowPriceRange As Integer
        Public Property LowPriceRange() As Single
            Get
                ' Same 10,000,000 scaling as the other prices: 1.5 is stored as 15000000 and read
                ' back as 1.5.
                Return System.Net.IPAddress.NetworkToHostOrder(_LowPriceRange) / 10000000
            End Get
            Set(ByVal value As Single)
                _LowPriceRange = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 10000000))
            End Set
        End Property

        Private _HighPriceRange As Integer
        Public Property HighPriceRange() As Single
            Get
                ' The high bound uses the same scaling as LowPriceRange, so the two compare
                ' directly once read. Both are limited to about ±214.7483647.
                Return System.Net.IPAddress.NetworkToHostOrder(_HighPriceRange) / 10000000
            End Get
            Set(ByVal value As Single)
                _HighPriceRange = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 10000000))
            End Set
        End Property

        ''' <summary>
        ''' Raw dates with no swap, like the other Dim date fields in this record.
        ''' </summary>
        Dim ExpiryDate As Integer
        Dim NoDeliveryStartDate As Integer
        Dim NoDeliveryEndDate As Integer

        ''' <summary>
        ''' A 2-byte flag group, placed inline between the date fields.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Dim ST_ELIGIBLITY_INDICATORS As ST_ELIGIBLITY_INDICATORS_NU

        Dim BookClosureStartDate As Integer

        Dim BookClosureEndDate As Integer
        Dim ExerciseStartDate As Integer
        Dim ExerciseEndDate As Integer
        Dim Multiplier As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _AssetInstrument As Byte()
        ''' <summary>
        ''' Six characters, the same width as SEC_INFO_NU.InstrumentName; AssetName below is ten,
        ''' matching Symbol.
        ''' </summary>
        Public Property AssetInstrument() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AssetInstrument))
            End Get
            Set(ByVal value As String)
                _AssetInstrument = System.Text.Encoding.ASCII.GetBytes(value.PadRight(7).Remove(6))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AssetName As Byte()
        Public Property AssetName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AssetName))
            End Get
            Set(ByVal value As String)
                _AssetName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Dim AssetToken As Integer
        Dim IntrinsicValue As Integer
        Dim ExtrinsicValue As Integer

        ''' <summary>
        ''' A 2-byte purpose flag group, placed inline before the local update time.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Dim ST_PURPOSE As ST_PURPOSE_NU
        Dim LocalUpdateDateTime As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _DeleteFlag As Byte()
        Public Property DeleteFlag() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_DeleteFlag))
            End Get
            Set(ByVal value As String)
                ' A single character; an empty value is stored as a space.
                _DeleteFlag = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _Remark As Byte()
        Public Property Remark() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Remark))
            End Get
            Set(ByVal value As String)
                _Remark = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property

        Private _BasePrice As Integer
        Public Property BasePrice() As Single
            Get
                ' The last field of the record, stored with the same 10,000,000 scaling: 12.5 is
                ' stored as 125000000.
                Return System.Net.IPAddress.NetworkToHostOrder(_BasePrice) / 10000000
            End Get
            Set(ByVal value As Single)
                _BasePrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 10000000))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' Instrument (6), symbol (10) and series (2) take 18 bytes, so the raw Integer expiry begins
    ''' on an even offset. The strike price and option type follow, then a raw Short.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure SEC_INFO_NU
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _InstrumentName As Byte()
        Public Property InstrumentName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InstrumentName))
            End Get
            Set(ByVal value As String)
                _InstrumentName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(7).Remove(6))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol As Byte()
        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol))
            End Get
            Set(ByVal value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Series As Byte()
        Public Property Series() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Series))
            End Get
            Set(ByVal value As String)
                _Series = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        Dim ExpiryDate As Integer

        Private _StrikePrice As Integer
        ''' <summary>
        ''' Scaled by 100, unlike the other prices: 1500.5 is stored as 150050. CInt rounds halves
        ''' to even, so 0.125 becomes 12.5 and is stored as 12.
        ''' </summary>
        Public Property StrikePrice() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_StrikePrice) / 100
            End Get
            Set(ByVal value As Single)
                _StrikePrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _OptionType As Byte()
        Public Property OptionType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OptionType))
            End Get
            Set(ByVal value As String)
                _OptionType = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' Raw Short with no swap.
        ''' </summary>
        Dim CALevel As Short

    End Structure

    ''' <summary>
    ''' A one-byte group. A value of 3 makes both Eligibility and Reserved true, and 0 makes both
    ''' false.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure ST_SEC_ELIGIBILITY_PER_MARKET_NU
        '******* Eligibility indicator for NSEC,  BSEC and MCX ************
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte
        'Used to indicate buyer ws permitted to trade in an Instr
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

    End Structure

    ''' <summary>
    ''' The first byte carries the flags tested by the properties. A value of 6 makes AON and
    ''' MinimumFill true and ParticipateInMarketIndex false.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure ST_ELIGIBLITY_INDICATORS_NU
        '******* Eligibility indicator for NSEC,  BSEC and MCX ************
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte

        Public ReadOnly Property ParticipateInMarketIndex() As Boolean
            Get
                Return (_Reserved1 And 1) = 1
            End Get
        End Property

        Public ReadOnly Property AON() As Boolean
            Get
                Return (_Reserved1 And 2) = 2
            End Get
        End Property

        Public ReadOnly Property MinimumFill() As Boolean
            Get
                Return (_Reserved1 And 4) = 4
            End Get
        End Property

        Public ReadOnly Property Reserved1() As Boolean
            Get
                Return (_Reserved1 And 8) = 8
            End Get
        End Property

        ''' <summary>
        ''' Not decoded; it only fills out the group's second byte.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte

    End Structure

    ''' <summary>
    ''' Dividend through ExerciseStyle test bit values 1 to 128 of the first byte, one bit each;
    ''' ExAllowed through IsCorporateAdjusted test bit values 1 to 16 of the second byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure ST_PURPOSE_NU
        ''' <summary>
        ''' Layout follows field declaration order only, so this byte comes first and _Reserved2
        ''' second, even though _Reserved2 is declared below the properties. Properties take no
        ''' space in the record.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte

        'Used to indicate dividend
        Public ReadOnly Property Dividend() As Boolean
            Get
                Return (_Reserved1 And 1) = 1
            End Get
        End Property

        'Used to indicate right
        Public ReadOnly Property Rights() As Boolean
            Get
                Return (_Reserved1 And 2) = 2
            End Get
        End Property

        'Used to indicate bonus
        Public ReadOnly Property Bonus() As Boolean
            Get
                Return (_Reserved1 And 4) = 4
            End Get
        End Property

        'Used to indicate interest
        Public ReadOnly Property Interest() As Boolean
            Get
                Return (_Reserved1 And 8) = 8
            End Get
        End Property

        'Used to indicate agm
        Public ReadOnly Property AGM() As Boolean
            Get
                Return (_Reserved1 And 16) = 16
            End Get
        End Property

        'Used To Indicate egm
        Public ReadOnly Property EGM() As Boolean
            Get
                Return (_Reserved1 And 32) = 32
            End Get
        End Property

        Public ReadOnly Property Reserved1() As Boolean
            Get
                Return (_Reserved1 And 64) = 64
            End Get
        End Property

        Public ReadOnly Property ExerciseStyle() As Boolean
            Get
                Return (_Reserved1 And 128) = 128
            End Get
        End Property

        Public ReadOnly Property ExAllowed() As Boolean
            Get
                Return (_Reserved2 And 1) = 1
            End Get
        End Property

        Public ReadOnly Property ExRejectionAllowed() As Boolean
            Get
                Return (_Reserved2 And 2) = 2
            End Get
        End Property

        Public ReadOnly Property PlAllowed() As Boolean
            Get
                Return (_Reserved2 And 4) = 4
            End Get
        End Property


        Public ReadOnly Property IsThisAsset() As Boolean
            Get
                Return (_Reserved2 And 8) = 8
            End Get
        End Property

        Public ReadOnly Property IsCorporateAdjusted() As Boolean
            Get
                Return (_Reserved2 And 16) = 16
            End Get
        End Property

        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte

    End Structure

    ''' <summary>
    ''' Header, then a 2-byte id, 6- and 25-character texts, a 4-byte update time and a 1-byte
    ''' delete flag. All numeric fields are swapped through their properties.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure MS_INSTRUMENT_UPDATE_INFO_NU
        '******* Common Header Structure *******
        <MarshalAs(UnmanagedType.Struct)> Dim BCAST_HEADER As BCAST_HEADER_NU

        Private _InstrumentId As Short
        Public Property InstrumentId() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_InstrumentId)
            End Get
            Set(ByVal value As Short)
                _InstrumentId = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _InstrumentName As Byte()
        Public Property InstrumentName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InstrumentName))
            End Get
            Set(ByVal value As String)
                _InstrumentName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(7).Remove(6))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _InstrumentDescription As Byte()
        Public Property InstrumentDescription() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InstrumentDescription))
            End Get
            Set(ByVal value As String)
                _InstrumentDescription = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property

        Private _InstrumentUpdateDateTime As Integer
        ''' <summary>
        ''' Swapped as a whole 4-byte integer; its encoding is not interpreted here.
        ''' </summary>
        Public Property InstrumentUpdateDateTime() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_InstrumentUpdateDateTime)
            End Get
            Set(ByVal value As Integer)
                _InstrumentUpdateDateTime = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _DeleteFlag As Byte()
        Public Property DeleteFlag() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_DeleteFlag))
            End Get
            Set(ByVal value As String)
                _DeleteFlag = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The id (12), name (25) and status (1) texts total 38 bytes. The update time that follows
    ''' therefore keeps the even offset the header leaves it at.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure PARTICIPANT_UPDATE_INFO_NU
        '******* Common Header Structure *******
        <MarshalAs(UnmanagedType.Struct)> Dim BCAST_HEADER As BCAST_HEADER_NU

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ParticipantId As Byte()

        Public Property ParticipantId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantId))
            End Get
            Set(ByVal value As String)
                _ParticipantId = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _ParticipantName As Byte()
        Public Property ParticipantName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantName))
            End Get
            Set(ByVal value As String)
                _ParticipantName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ParticipantStatus As Byte()
        Public Property ParticipantStatus() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantStatus))
            End Get
            Set(ByVal value As String)
                _ParticipantStatus = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Private _ParticipantUpdateDateTime As Integer
        Public Property ParticipantUpdateDateTime() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_ParticipantUpdateDateTime)
            End Get
            Set(ByVal value As Integer)
                _ParticipantUpdateDateTime = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _DeleteFlag As Byte()
        Public Property DeleteFlag() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_DeleteFlag))
            End Get
            Set(ByVal value As String)
                _DeleteFlag = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A 4-byte token followed by a 2-byte status group, making a 6-byte entry with no padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure TOKEN_AND_ELIGIBILITY_NU
        Private _Token As Integer
        Public Property Token() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Integer)
                _Token = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.Struct)> Dim ST_SEC_STATUS_PER_MARKET As ST_SEC_STATUS_PER_MARKET_NU

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure ST_SEC_STATUS_PER_MARKET_NU
        Private _Status As Short
        ''' <summary>
        ''' The status is converted as a Short, so only its two bytes are swapped.
        ''' </summary>
        Public Property Status() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Status)
            End Get
            Set(ByVal value As Short)
                _Status = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' The Sizeconst spelling below is the same SizeConst argument, since Visual Basic named
    ''' arguments ignore case.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure MS_BROADCAST_LIMIT_EXCEEDED_NU
        <MarshalAs(UnmanagedType.Struct)> Dim BCAST_HEADER As BCAST_HEADER_NU


        <MarshalAs(UnmanagedType.ByValArray, Sizeconst:=5)> Private _BrokerCode As Byte()
        Public Property BrokerCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerCode))
            End Get
            Set(ByVal value As String)
                _BrokerCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, Sizeconst:=5)> Private _CounterBrokerCode As Byte()
        Public Property CounterBrokerCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CounterBrokerCode))
            End Get
            Set(ByVal value As String)
                _CounterBrokerCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property

        Private _WarningType As Short
        ''' <summary>
        ''' Two-byte code, swapped on each access like the other Short fields.
        ''' </summary>
        Public Property WarningType() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_WarningType)
            End Get
            Set(ByVal value As Short)
                _WarningType = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, Sizeconst:=10)> Private _Symbol As Byte()
        ''' <summary>
        ''' Ten-character symbol and two-character series, the same widths as in SEC_INFO_NU.
        ''' </summary>
        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol))
            End Get
            Set(ByVal value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, Sizeconst:=2)> Private _Series As Byte()
        Public Property Series() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Series))
            End Get
            Set(ByVal value As String)
                _Series = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        Private _TradeNumber As Integer
        ''' <summary>
        ''' Four-byte integers stored big-endian, converted on each access.
        ''' </summary>
        Public Property TradeNumber() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TradeNumber)
            End Get
            Set(ByVal value As Integer)
                _TradeNumber = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _TradePrice As Integer
        Public Property TradePrice() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TradePrice) / 10000000
            End Get
            Set(ByVal value As Integer)
                _TradePrice = System.Net.IPAddress.HostToNetworkOrder(value * 10000000)
            End Set
        End Property

        Private _TradeVolume As Integer
        Public Property TradeVolume() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TradeVolume)
            End Get
            Set(ByVal value As Integer)
                _TradeVolume = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Final As Byte()
        ''' <summary>
        ''' A single character; longer input keeps only its first character.
        ''' </summary>
        Public Property Final() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Final))
            End Get
            Set(ByVal value As String)
                _Final = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

#End Region


End Module
