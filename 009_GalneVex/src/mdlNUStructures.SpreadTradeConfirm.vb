' Declares fixed-layout binary records whose private fields hold values exactly as they appear in
' the byte stream: integers in network (big-endian) order, text as fixed-width ASCII byte arrays,
' and prices as 32-bit integers scaled by 10,000,000. The public properties are the translation
' layer. Getters swap to host order, decode text or divide out the scale, and setters do the
' reverse, so a record filled through its properties can be marshalled onto the wire and one
' marshalled from received bytes can be read through them. Nested records (message header,
' contract descriptor, order flags, statistics rows) are embedded by value and convert their own
' fields. Writing a backing field directly skips the byte-order swap and puts host-order bytes on
' the wire.
Imports System.Net
Imports System.Runtime.InteropServices
Imports ClassLibrary.mdlCommon

Partial Public Module mdlNUStructures

#Region "    BCAST Common Structures"

    Partial Public Structure MS_SPD_OE_REQUEST_NU
#Region "     Spread Data"

        ''' <summary>
        ''' Getter and setter each byte-swap with IPAddress, so the backing field always holds
        ''' big-endian bytes. On a little-endian host, setting 1 stores the Short 256, which
        ''' marshals as bytes 00 01. Swapping twice restores the value, so a read followed by a
        ''' write-back leaves the bytes unchanged.
        ''' </summary>
        Public Property filler10() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler10)
            End Get
            Set(ByVal Value As Short)
                _filler10 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property filler11() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler11)
            End Get
            Set(ByVal Value As Short)
                _filler11 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property filler12() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler12)
            End Get
            Set(ByVal Value As Short)
                _filler12 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property filler13() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler13)
            End Get
            Set(ByVal Value As Short)
                _filler13 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property filler14() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler14)
            End Get
            Set(ByVal Value As Short)
                _filler14 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property filler15() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler15)
            End Get
            Set(ByVal Value As Short)
                _filler15 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property filler16() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_filler16)
            End Get
            Set(ByVal Value As Short)
                _filler16 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' One-character text field. PadRight(2).Remove(1) always leaves exactly one character: ""
        ''' becomes " ", and "XY" becomes "X". ASCII encoding gives one byte per character, and
        ''' non-ASCII characters become "?". A Nothing value fails at PadRight. The getter's Trim
        ''' turns a stored single space back into "".
        ''' </summary>
        Public Property filler17() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_filler17))
            End Get
            Set(ByVal Value As String)
                _filler17 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property filler18() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_filler18))
            End Get
            Set(ByVal Value As String)
                _filler18 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' The eight bytes hold the IEEE double bit pattern of the value, not a plain big-endian
        ''' Long. Setting 5 converts to Double 5.0, takes its bits 0x4014000000000000 and byte-swaps
        ''' them. The getter swaps back, reinterprets the bits as 5.0 and narrows to Long 5. Values
        ''' stay exact only up to 2^53 in magnitude, where a Double can still hold every integer.
        ''' </summary>
        Public Property NNFField() As Long
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_NnfField))
            End Get
            Set(ByVal Value As Long)
                _NnfField = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        ''' <summary>
        ''' Uses the same Double bit-pattern encoding as NNFField, so both fields must be read and
        ''' written through their properties.
        ''' </summary>
        Public Property MktReplay() As Long
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_MktReplay))
            End Get
            Set(ByVal Value As Long)
                _MktReplay = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        ''' <summary>
        ''' Fixed-point price with a factor of 10,000,000. Setting 12.5 stores 125,000,000 and
        ''' reading it returns 12.5. CInt rounds to the nearest integer (half to even) and throws
        ''' OverflowException past Int32, so values beyond about ±214.748 cannot be set. Because
        ''' Value is a Single, the multiplied result carries only about seven significant digits.
        ''' Negative differences encode as negative integers.
        ''' </summary>
        Public Property PriceDiff() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_PriceDiff)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _PriceDiff = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property

#End Region
    End Structure
    ''' <summary>
    ''' Sequential layout with Pack:=2: fields marshal in declaration order, and each multi-byte
    ''' field is aligned to at most two bytes. The declaration order and each SizeConst therefore
    ''' define the wire format, so reordering fields or changing a width shifts every later byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_SPD_LEG_INFO_NU
        Private _Token2 As Integer
        ''' <summary>
        ''' Embedded by value; its own fields and their conversions belong to CONTRACT_DESC_NU.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC As CONTRACT_DESC_NU
        ''' <summary>
        ''' The five broker-id bytes plus the one-byte filler make six bytes, an even count, so
        ''' together they add no padding before the Short that follows.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _OpBrokerId2() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Fillerx2() As Byte
        Private _OrderType2 As Short
        Private _BuySell2 As Short
        Private _DisclosedVol2 As Integer

        Private _DisclosedVolRemaining2 As Integer

        Private _TotalVolRemaining2 As Integer
        Private _Volume2 As Integer
        Private _VolumeFilledToday2 As Integer
        Private _Price2 As Integer
        Private _TriggerPrice2 As Integer
        Private _MinFillAon2 As Integer

        ''' <summary>
        ''' Order-flag record taken from the FNO module's layout, embedded inline at this point of
        ''' the leg.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As mdlFNOStructures.ST_ORDER_FLAGS_OEREQ_FNO
        ''' <summary>
        ''' Four single-byte text fields close the leg. Each setter writes exactly one byte, so the
        ''' marshalled array length always matches SizeConst:=1.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _OpenClose2() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _CoverUncover2() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _GiveupFlag2() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _FillerY() As Byte

        Public Property Token2() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Token2)
            End Get
            Set(ByVal Value As Integer)
                _Token2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Five-character field. "AB" pads to "AB    " and is cut to "AB   ", so exactly five bytes
        ''' are stored. "ABCDEFG" is cut to "ABCDE". The getter trims the trailing spaces back off.
        ''' </summary>
        Public Property OpBrokerId2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OpBrokerId2))
            End Get
            Set(ByVal Value As String)
                _OpBrokerId2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property Fillerx2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Fillerx2))
            End Get
            Set(ByVal Value As String)
                _Fillerx2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Numeric codes are swapped like any other Short; no value is checked against a set of
        ''' allowed codes.
        ''' </summary>
        Public Property OrderType2() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_OrderType2)
            End Get
            Set(ByVal Value As Short)
                _OrderType2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BuySell2() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BuySell2)
            End Get
            Set(ByVal Value As Short)
                _BuySell2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedVol2() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVol2)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVol2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedVolRemaining2() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVolRemaining2)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolRemaining2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TotalVolRemaining2() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TotalVolRemaining2)
            End Get
            Set(ByVal Value As Integer)
                _TotalVolRemaining2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property Volume2() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Volume2)
            End Get
            Set(ByVal Value As Integer)
                _Volume2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property VolumeFilledToday2() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VolumeFilledToday2)
            End Get
            Set(ByVal Value As Integer)
                _VolumeFilledToday2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Same fixed-point scale as PriceDiff. Reading a raw 98,765 gives 0.0098765: Integer
        ''' divided by Integer with "/" yields a Double, which is narrowed to Single on return.
        ''' </summary>
        Public Property Price2() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_Price2)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _Price2 = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
        Public Property TriggerPrice2() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_TriggerPrice2)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _TriggerPrice2 = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
        ''' <summary>
        ''' Integer fields use the four-byte IPAddress swap overloads; the value range is the full
        ''' Int32 range.
        ''' </summary>
        Public Property MinFillAon2() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_MinFillAon2)
            End Get
            Set(ByVal Value As Integer)
                _MinFillAon2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OpenClose2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OpenClose2))
            End Get
            Set(ByVal Value As String)
                _OpenClose2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property CoverUncover2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CoverUncover2))
            End Get
            Set(ByVal Value As String)
                _CoverUncover2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property GiveupFlag2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_GiveupFlag2))
            End Get
            Set(ByVal Value As String)
                _GiveupFlag2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property FillerY() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_FillerY))
            End Get
            Set(ByVal Value As String)
                _FillerY = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Trade-confirmation layout: a message header, then order, fill and counterparty fields, then
    ''' a contract descriptor and old/new pairs of modified values. Its text getters go through
    ''' Byte2String instead of the ASCII decode-and-trim used by the other records here. Its text
    ''' setters use the same fixed-width ASCII encoding as the rest of this module.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_TRADE_CONFIRM_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        ''' <summary>
        ''' Eight-byte field holding the Double bit pattern written by ResponseOrderNumber, not a
        ''' big-endian integer.
        ''' </summary>
        Private _ResponseOrderNumber As Long
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        ''' <summary>
        ''' The reserved byte brings the five-byte broker id to six bytes, so TraderNumber follows
        ''' without padding.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved() As Byte
        Private _TraderNumber As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AccountNumber() As Byte
        Private _BuySell As Short
        Private _OriginalVolume As Integer
        Private _DisclosedVolume As Integer
        Private _RemainingVolume As Integer
        Private _DisclosedVolumeRemaining As Integer
        Private _Price As Integer

        <MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As mdlNCStructures.ST_ORDER_FLAGS_NC

        Private _GoodTillDate As Integer
        Private _FillNumber As Integer
        Private _FillQuantity As Integer
        Private _FillPrice As Integer
        Private _VolumeFilledToday As Integer
        ''' <summary>
        ''' Two-character activity code; its setter pads or truncates to exactly two bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _ActivityType() As Byte
        Private _ActivityTime As Integer

        Private _CounterTraderOrderNumber As Long
        ''' <summary>
        ''' An odd-length array followed by an Integer. Under Pack:=2, a padding byte is inserted
        ''' when the array ends on an odd offset, which depends on the sizes of the header and
        ''' earlier fields.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _CounterBrokerId() As Byte
        Private _Token As Integer

        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC As CONTRACT_DESC_NU

        ''' <summary>
        ''' Three single-byte fields run back to back before the Integer _NewVolume, so the same
        ''' odd-offset padding rule applies there.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _OpenClose() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _OldOpenClose() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _BookType() As Byte
        Private _NewVolume As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OldAccountNumber() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Participant() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _OldParticipant() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _CoverUncover() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _OldCoverUncover() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _GiveUpTrade() As Byte

        ''' <summary>
        ''' Follows the NNFField encoding: the Long is widened to Double, and its bit pattern is
        ''' stored byte-swapped. Order numbers above 2^53 lose low-order digits in that step.
        ''' </summary>
        Public Property ResponseOrderNumber() As Long
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_ResponseOrderNumber))
            End Get
            Set(ByVal Value As Long)
                _ResponseOrderNumber = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        ''' <summary>
        ''' "AB123" fits the five-byte width exactly: PadRight(6) gives "AB123 ", and Remove(5)
        ''' drops the extra space.
        ''' </summary>
        Public Property BrokerId() As String
            Get
                Return Byte2String(_BrokerId)
            End Get
            Set(ByVal Value As String)
                _BrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property Reserved() As String
            Get
                Return Byte2String(_Reserved)
            End Get
            Set(ByVal Value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property TraderNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TraderNumber)
            End Get
            Set(ByVal Value As Short)
                _TraderNumber = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Ten-byte account field. "ACC1" is stored as "ACC1" plus six spaces, and anything past
        ''' ten characters is cut off.
        ''' </summary>
        Public Property AccountNumber() As String
            Get
                Return Byte2String(_AccountNumber)
            End Get
            Set(ByVal Value As String)
                _AccountNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property BuySell() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BuySell)
            End Get
            Set(ByVal Value As Short)
                _BuySell = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OriginalVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_OriginalVolume)
            End Get
            Set(ByVal Value As Integer)
                _OriginalVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVolume)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property RemainingVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_RemainingVolume)
            End Get
            Set(ByVal Value As Integer)
                _RemainingVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedVolumeRemaining() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVolumeRemaining)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolumeRemaining = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Order price. Setting 100.05 targets 1,000,500,000 raw, but the Single multiply may land
        ''' one or two units off, so the stored integer carries only about seven significant digits.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_Price)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
        Public Property GoodTillDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_GoodTillDate)
            End Get
            Set(ByVal Value As Integer)
                _GoodTillDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property FillNumber() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_FillNumber)
            End Get
            Set(ByVal Value As Integer)
                _FillNumber = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property FillQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_FillQuantity)
            End Get
            Set(ByVal Value As Integer)
                _FillQuantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Fill price on the same scale. A raw value of 1,234,500,000 reads back as 123.45 (to
        ''' Single precision).
        ''' </summary>
        Public Property FillPrice() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_FillPrice)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _FillPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
        Public Property VolumeFilledToday() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VolumeFilledToday)
            End Get
            Set(ByVal Value As Integer)
                _VolumeFilledToday = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' PadRight(3).Remove(2) keeps two characters: "A" becomes "A ", and "ABC" becomes "AB".
        ''' </summary>
        Public Property ActivityType() As String
            Get
                Return Byte2String(_ActivityType)
            End Get
            Set(ByVal Value As String)
                _ActivityType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        ''' <summary>
        ''' Stored and returned as a raw Int32 after the byte swap; no time conversion happens here.
        ''' </summary>
        Public Property ActivityTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ActivityTime)
            End Get
            Set(ByVal Value As Integer)
                _ActivityTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Same Double bit-pattern encoding as ResponseOrderNumber, applied to the counterparty's
        ''' order number.
        ''' </summary>
        Public Property CounterTraderOrderNumber() As Long
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_CounterTraderOrderNumber))
            End Get
            Set(ByVal Value As Long)
                _CounterTraderOrderNumber = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        Public Property CounterBrokerId() As String
            Get
                Return Byte2String(_CounterBrokerId)
            End Get
            Set(ByVal Value As String)
                _CounterBrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property Token() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Integer)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OpenClose() As String
            Get
                Return Byte2String(_OpenClose)
            End Get
            Set(ByVal Value As String)
                _OpenClose = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property OldOpenClose() As String
            Get
                Return Byte2String(_OldOpenClose)
            End Get
            Set(ByVal Value As String)
                _OldOpenClose = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property BookType() As String
            Get
                Return Byte2String(_BookType)
            End Get
            Set(ByVal Value As String)
                _BookType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Plain Int32 with network-order swap, like the other volume fields.
        ''' </summary>
        Public Property NewVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_NewVolume)
            End Get
            Set(ByVal Value As Integer)
                _NewVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Ten-byte width, identical to AccountNumber, so old and new account values occupy
        ''' matching slots.
        ''' </summary>
        Public Property OldAccountNumber() As String
            Get
                Return Byte2String(_OldAccountNumber)
            End Get
            Set(ByVal Value As String)
                _OldAccountNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' Twelve-byte text field. PadRight(13).Remove(12) always yields twelve ASCII bytes,
        ''' matching SizeConst:=12.
        ''' </summary>
        Public Property Participant() As String
            Get
                Return Byte2String(_Participant)
            End Get
            Set(ByVal Value As String)
                _Participant = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property OldParticipant() As String
            Get
                Return Byte2String(_OldParticipant)
            End Get
            Set(ByVal Value As String)
                _OldParticipant = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property CoverUncover() As String
            Get
                Return Byte2String(_CoverUncover)
            End Get
            Set(ByVal Value As String)
                _CoverUncover = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property OldCoverUncover() As String
            Get
                Return Byte2String(_OldCoverUncover)
            End Get
            Set(ByVal Value As String)
                _OldCoverUncover = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Last field of the record; like the other one-byte flags, its setter writes exactly one
        ''' character.
        ''' </summary>
        Public Property GiveUpTrade() As String
            Get
                Return Byte2String(_GiveUpTrade)
            End Get
            Set(ByVal Value As String)
                _GiveUpTrade = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Message record: header, a trader number, four reserved bytes, a length and a 239-byte text
    ''' body.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_TRADER_INT_MSG_NU

        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU

        Private _TraderId As Short
        ''' <summary>
        ''' The three- and one-byte reserved arrays total four bytes, so the Short length that
        ''' follows is not padded.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _Reserved1() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved2() As Byte
        Private _BroadCastMessageLength As Short
        ''' <summary>
        ''' Fixed 239-byte body; the marshalled record always carries all 239 bytes, whatever the
        ''' message length.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> Private _BroadCastMessage() As Byte

        Public Property TraderId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal Value As Short)
                _TraderId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property Reserved1() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal Value As String)
                _Reserved1 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
        Public Property Reserved2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal Value As String)
                _Reserved2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' Stored separately from the text. The BroadCastMessage setter does not update this field,
        ''' and the getter does not read it, so a caller writing a message sets both.
        ''' </summary>
        Public Property BroadCastMessageLength() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BroadCastMessageLength)
            End Get
            Set(ByVal Value As Short)
                _BroadCastMessageLength = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' The getter decodes all 239 bytes and trims surrounding spaces. Text longer than 239
        ''' characters is cut to 239; shorter text is padded with spaces.
        ''' </summary>
        Public Property BroadCastMessage() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BroadCastMessage))
            End Get
            Set(ByVal Value As String)
                _BroadCastMessage = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(240).Remove(239))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Report header: a message header, a one-byte type, then date, user type, broker, firm and
    ''' trader identity fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_RP_HDR_BHAV_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        ''' <summary>
        ''' A single Byte is public and needs no byte-order swap.
        ''' </summary>
        Public MessageType As Byte
        ''' <summary>
        ''' Under Pack:=2, a padding byte sits between MessageType and this Integer whenever
        ''' MessageType starts on an even offset.
        ''' </summary>
        Private _ReportDate As Integer
        Private _UserType As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _FirmName() As Byte
        Private _TraderNumber As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _TraderName() As Byte

        Public Property ReportDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ReportDate)
            End Get
            Set(ByVal Value As Integer)
                _ReportDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property UserType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_UserType)
            End Get
            Set(ByVal Value As Short)
                _UserType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BrokerId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerId))
            End Get
            Set(ByVal Value As String)
                _BrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' Twenty-five bytes wide; a longer firm name is truncated, and a shorter one is
        ''' space-padded and trimmed again on read.
        ''' </summary>
        Public Property FirmName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_FirmName))
            End Get
            Set(ByVal Value As String)
                _FirmName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property
        Public Property TraderNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TraderNumber)
            End Get
            Set(ByVal Value As Short)
                _TraderNumber = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Twenty-six bytes wide: PadRight(27).Remove(26) keeps the first 26 characters.
        ''' </summary>
        Public Property TraderName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TraderName))
            End Get
            Set(ByVal Value As String)
                _TraderName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(27).Remove(26))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Statistics record: header, type, reserved byte, a record count and a fixed array of
    ''' statistics rows.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_RP_MARKET_STATS_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _MessageType() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved() As Byte
        Private _NumberOfRecords As Short
        ''' <summary>
        ''' Marshalled as exactly six MKT_STATS_DATA_NU rows laid inline, each copied element by
        ''' element. The array must hold six elements when the structure is written out.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public MKT_STATS_DATA() As MKT_STATS_DATA_NU

        Public Property MessageType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MessageType))
            End Get
            Set(ByVal Value As String)
                _MessageType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal Value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Kept separately from the fixed six-row array; nothing here limits it to six or ties it
        ''' to the rows that are filled.
        ''' </summary>
        Public Property NumberOfRecords() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal Value As Short)
                _NumberOfRecords = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure


    <StructLayout(LayoutKind.Sequential, Pack:=2)> Partial Public Structure MKT_STATS_DATA_NU

        ''' <summary>
        ''' Each statistics row starts with a contract descriptor. Six rows sit back to back in
        ''' MS_RP_MARKET_STATS_NU, so any change to this row's size shifts every later row.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC As CONTRACT_DESC_NU
        Private _MarketType As Short
        Private _OpenPrice As Integer
        Private _HighPrice As Integer
        Private _LowPrice As Integer
        Private _ClosingPrice As Integer
        Private _TotalQuantityTraded As Integer
        ''' <summary>
        ''' Eight-byte field; under Pack:=2 it is aligned to two bytes, not eight.
        ''' </summary>
        Private _TotalValueTraded As Long
        Private _PreviousClosePrice As Integer
        Private _OpenInterest As Integer
        Private _ChgOpenInterest As Integer
        ''' <summary>
        ''' Four raw bytes closing the row.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Indicator() As Byte


        ''' <summary>
        ''' Short code swapped to host order on read and back to network order on write.
        ''' </summary>
        Public Property MarketType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal Value As Short)
                _MarketType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Open, high, low and closing prices share the 10,000,000 scale used for order prices: raw
        ''' 505,000,000 reads as 50.5.
        ''' </summary>
        Public Property OpenPrice() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_OpenPrice)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _OpenPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
        Public Property HighPrice() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_HighPrice)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _HighPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
        Public Property LowPrice() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_LowPrice)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _LowPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
        Public Property ClosingPrice() As Single
            Get
                Return (IPAddress.NetworkToHostOrder(_ClosingPrice)) / 10000000
            End Get
            Set(ByVal Value As Single)
                _ClosingPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
        ''' <summary>
        ''' Raw Int32 quantity, byte-swapped only; it is not scaled like the price fields.
        ''' </summary>
        Public Property TotalQuantityTraded() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TotalQuantityTraded)
            End Get
            Set(ByVal Value As Integer)
                _TotalQuantityTraded = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure
#End Region
End Module
