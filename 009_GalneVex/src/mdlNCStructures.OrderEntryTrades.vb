' Defines sequential, 2-byte-packed structures that mirror fixed-size binary messages for order
' entry, trade inquiry, trade confirmation, message download, status updates and trader messages,
' plus a two-byte order-flag block embedded in two of them. Each multi-byte number sits in its
' backing field in network (big-endian) byte order, and its property swaps it to host order on
' read and back on write, so a whole structure can be marshalled to or from a byte buffer
' unchanged. Text fields are fixed-length ASCII byte arrays whose setters pad or cut the string to
' exactly the declared size. Prices travel as integer hundredths, and several 64-bit fields travel
' as the bit pattern of an IEEE double.
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Text.Encoding
Imports System.BitConverter
Imports System.Double
Imports System.Int16
Imports ClassLibrary.mdlCommon

Partial Public Module mdlNCStructures
	''' <summary>
	''' After the header the wire layout is two Int32 times, one ASCII byte, one reserved byte and
	''' four Int16 statuses, 18 bytes in all; field order and sizes here are the wire format, so
	''' reordering shifts every later field.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=2)> _
	Public Structure UPDATE_LDB_DATA_NC
		''' <summary>
		''' The header is laid out inline first, so every field below starts immediately after its
		''' bytes.
		''' </summary>
		<MarshalAs(UnmanagedType.Struct)> Public InnerHeader As MSG_HDR_NC
		''' <summary>
		''' This field is public but holds the big-endian wire value, so reading it directly on a
		''' little-endian host gives a byte-swapped number; a host value of 1 is stored as
		''' &amp;H01000000, which reads as 16777216. Use the property instead.
		''' </summary>
		Public _LastUpdateSecurityTime As Int32
		Public Property LastUpdateSecurityTime() As Date
			Get
				' The getter swaps to host order before passing the Int32 to the mdlCommon helper,
				' and the setter runs the same two steps in reverse, so a value set here reads
				' back through the matching helper pair.
				Return ClassLibrary.mdlCommon.SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(_LastUpdateSecurityTime))
			End Get
			Set(ByVal Value As Date)
				_LastUpdateSecurityTime = IPAddress.HostToNetworkOrder(ClassLibrary.mdlCommon.SecondsFrom1980(Value))
			End Set
		End Property
		''' <summary>
		''' Same encoding, and the same public wire-order caveat, as _LastUpdateSecurityTime.
		''' </summary>
		Public _LastUpdateParticipantTime As Int32
		Public Property LastUpdateParticipantTime() As Date
			Get
				Return ClassLibrary.mdlCommon.SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(_LastUpdateParticipantTime))
			End Get
			Set(ByVal Value As Date)
				_LastUpdateParticipantTime = IPAddress.HostToNetworkOrder(ClassLibrary.mdlCommon.SecondsFrom1980(Value))
			End Set
		End Property
		''' <summary>
		''' The setter always produces an array of exactly SizeConst bytes, which is the length the
		''' marshaller lays out for this field.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _RequestForOpenOrders() As Byte
		Public Property RequestforOpenOrders() As String
			Get
				Return ASCII.GetString(_RequestForOpenOrders)
			End Get
			Set(ByVal Value As String)
				' PadRight(2) makes the string at least two characters and Remove(1) keeps only
				' the first, so any input becomes exactly one character: "" becomes " " and "YES"
				' becomes "Y". A Nothing value throws before padding, and non-ASCII characters are
				' encoded as "?".
				_RequestForOpenOrders = ASCII.GetBytes(Value.PadRight(2).Remove(1))
			End Set
		End Property
		''' <summary>
		''' Follows the one-byte field so the Int16 statuses below start on the even offsets that
		''' Pack:=2 aligns them to; without it the marshaller would insert a padding byte of its
		''' own.
		''' </summary>
		Public Reserved As Byte
		''' <summary>
		''' These four statuses are private and converted by their properties, so callers only ever
		''' see host-order values.
		''' </summary>
		Private _NormalMarketStatus As Int16
		Public Property NormalMarketStatus() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_NormalMarketStatus)
			End Get
			Set(ByVal Value As Int16)
				_NormalMarketStatus = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _OddLotMarketStatus As Int16
		Public Property OddLotMarketStatus() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_OddLotMarketStatus)
			End Get
			Set(ByVal Value As Int16)
				_OddLotMarketStatus = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _SpotMarketStatus As Int16
		Public Property SpotMarketStatus() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_SpotMarketStatus)
			End Get
			Set(ByVal Value As Int16)
				_SpotMarketStatus = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _AuctionMarketStatus As Int16
		Public Property AuctionMarketStatus() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_AuctionMarketStatus)
			End Get
			Set(ByVal Value As Int16)
				_AuctionMarketStatus = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
	End Structure
	'request by a participant to re-send messages that he has missed due to communication gap
	<StructLayout(LayoutKind.Sequential, Pack:=2)> _
	Public Structure MESSAGE_DOWNLOAD_REQUEST_NC
		<MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
		''' <summary>
		''' The eight bytes carry the bit pattern of an IEEE double, not a plain integer. The getter
		''' swaps to host order, reinterprets the bits as a Double and converts that to Int64; the
		''' setter widens the Int64 to Double, takes its bits and swaps them back. Whole numbers up
		''' to 2^53 in magnitude round-trip exactly.
		''' </summary>
		Private _SequenceNumber As Int64
		Public Property SequenceNumber() As Int64
			Get
				Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_SequenceNumber))
			End Get
			Set(ByVal Value As Int64)
				_SequenceNumber = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
			End Set
		End Property
	End Structure
	''' <summary>
	''' Every field's order and size here is part of the wire format, because the marshaller lays
	''' fields out one after another with at most two-byte alignment. One-byte fields such as
	''' Reserved1, Filler9 and Suspended sit beside odd-length text so the following numeric fields
	''' land on even offsets.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=2)> _
	Public Structure ORDER_ENTRY_REQUEST_NC
		<MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
		'trade details
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ParticipantType() As Byte
		Public Property ParticipantType() As String
			Get
				Return Byte2String(_ParticipantType)
			End Get
			Set(ByVal Value As String)
				' Same pad-then-cut rule as RequestforOpenOrders: the stored value is exactly one
				' ASCII character.
				_ParticipantType = ASCII.GetBytes(Value.PadRight(2).Remove(1))
			End Set
		End Property
		Public Reserved1 As Byte
		Private _CompetitorPeriod As Int16
		Public Property CompetitorPeriod() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_CompetitorPeriod)
			End Get
			Set(ByVal Value As Int16)
				_CompetitorPeriod = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _SolicitorPeriod As Int16
		Public Property SolicitorPeriod() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_SolicitorPeriod)
			End Get
			Set(ByVal Value As Int16)
				_SolicitorPeriod = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' ModCxlBy's one byte plus Filler9 make two, so ReasonCode starts on an even offset.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ModCxlBy() As Byte
		Public Property ModCxlBy() As String
			Get
				Return Byte2String(_ModCxlBy)
			End Get
			Set(ByVal Value As String)
				_ModCxlBy = ASCII.GetBytes(Value.PadRight(2).Remove(1))
			End Set
		End Property
		Public Filler9 As Byte
		Private _ReasonCode As Int16
		Public Property ReasonCode() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_ReasonCode)
			End Get
			Set(ByVal Value As Int16)
				_ReasonCode = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Reserved2() As Byte
		Public Property Reserved2() As String
			Get
				Return Byte2String(_Reserved2)
			End Get
			Set(ByVal Value As String)
				' PadRight(5).Remove(4) yields exactly four characters; "AB" is stored as "AB"
				' followed by two spaces, and "ABCDEF" as "ABCD".
				_Reserved2 = ASCII.GetBytes(Value.PadRight(5).Remove(4))
			End Set
		End Property
		''' <summary>
		''' The security block is embedded inline, so its full size sits between Reserved2 and
		''' AuctionNumber on the wire.
		''' </summary>
		<MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
		Private _AuctionNumber As Int16
		Public Property AuctionNumber() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_AuctionNumber)
			End Get
			Set(ByVal Value As Int16)
				_AuctionNumber = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' OpBrokerId's five bytes plus the Suspended byte make six, keeping OrderNumber on an even
		''' offset.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _OpBrokerId() As Byte
		Public Property OpBrokerId() As String
			Get
				Return Byte2String(_OpBrokerId)
			End Get
			Set(ByVal Value As String)
				_OpBrokerId = ASCII.GetBytes(Value.PadRight(6).Remove(5))
			End Set
		End Property
		Public Suspended As Byte
		''' <summary>
		''' Uses the same double-bit-pattern encoding as SequenceNumber in the download request.
		''' </summary>
		Private _OrderNumber As Int64
		Public Property OrderNumber() As Int64
			Get
				Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_OrderNumber))
			End Get
			Set(ByVal Value As Int64)
				_OrderNumber = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
			End Set
		End Property
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AccountNumber() As Byte
		Public Property AccountNumber() As String
			Get
				Return Byte2String(_AccountNumber)
			End Get
			Set(ByVal Value As String)
				' A 12-character account is cut to its first 10 characters; a 3-character one is
				' padded with 7 spaces.
				_AccountNumber = ASCII.GetBytes(Value.PadRight(11).Remove(10))
			End Set
		End Property
		Private _BookType As Int16
		Public Property BookType() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_BookType)
			End Get
			Set(ByVal Value As Int16)
				_BookType = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _BuySell As Int16
		Public Property BuySell() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_BuySell)
			End Get
			Set(ByVal Value As Int16)
				_BuySell = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' Each volume property converts its own field independently; nothing in this structure
		''' keeps DisclosedVol, Volume and the remaining counts consistent with one another.
		''' </summary>
		Private _DisclosedVol As Int32
		Public Property DisclosedVol() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_DisclosedVol)
			End Get
			Set(ByVal Value As Int32)
				_DisclosedVol = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _DisclosedVolRemaining As Int32
		Public Property DisclosedVolRemaining() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_DisclosedVolRemaining)
			End Get
			Set(ByVal Value As Int32)
				_DisclosedVolRemaining = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _TotalVolRemaining As Int32
		Public Property TotalVolRemaining() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_TotalVolRemaining)
			End Get
			Set(ByVal Value As Int32)
				_TotalVolRemaining = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _Volume As Int32
		Public Property Volume() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_Volume)
			End Get
			Set(ByVal Value As Int32)
				_Volume = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _VolumeFilledToday As Int32
		Public Property VolumeFilledToday() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_VolumeFilledToday)
			End Get
			Set(ByVal Value As Int32)
				_VolumeFilledToday = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' The wire value is the price in hundredths as a big-endian Int32. The getter divides by
		''' 100, so 12345 reads as 123.45; the setter multiplies by 100 and CInt rounds to the
		''' nearest integer, with ties going to even. A price whose hundredths exceed the Int32
		''' range, roughly above 21,474,836.47, makes CInt throw OverflowException.
		''' </summary>
		Private _Price As Int32
		Public Property Price() As Single
			Get
				Return IPAddress.NetworkToHostOrder(_Price) / 100
			End Get
			Set(ByVal Value As Single)
				_Price = IPAddress.HostToNetworkOrder(CInt(Value * 100))
			End Set
		End Property
		''' <summary>
		''' Uses the same hundredths encoding as Price; setting 99.5 stores 9950.
		''' </summary>
		Private _TriggerPrice As Int32
		Public Property TriggerPrice() As Single
			Get
				Return IPAddress.NetworkToHostOrder(_TriggerPrice) / 100
			End Get
			Set(ByVal Value As Single)
				_TriggerPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
			End Set
		End Property
		''' <summary>
		''' GoodTillDate, EntryDateTime and LastModified are only byte-swapped. Unlike the times in
		''' UPDATE_LDB_DATA_NC, no Date conversion is applied, so callers get and set the raw
		''' number.
		''' </summary>
		Private _GoodTillDate As Int32
		Public Property GoodTillDate() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_GoodTillDate)
			End Get
			Set(ByVal Value As Int32)
				_GoodTillDate = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _EntryDateTime As Int32
		Public Property EntryDateTime() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_EntryDateTime)
			End Get
			Set(ByVal Value As Int32)
				_EntryDateTime = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _MinFillAon As Int32
		Public Property MinFillAON() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_MinFillAon)
			End Get
			Set(ByVal Value As Int32)
				_MinFillAon = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _LastModified As Int32
		Public Property LastModified() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_LastModified)
			End Get
			Set(ByVal Value As Int32)
				_LastModified = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' The flag block is two single bytes, so no byte-order swap applies to it.
		''' </summary>
		<MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As ST_ORDER_FLAGS_NC
		Private _BranchId As Int16
		Public Property BranchId() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_BranchId)
			End Get
			Set(ByVal Value As Int16)
				_BranchId = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _TraderId As Int32
		Public Property TraderId() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_TraderId)
			End Get
			Set(ByVal Value As Int32)
				_TraderId = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' BrokerId (5), OERemarks (25) and Settlor (12) run back to back as 42 bytes of byte
		''' arrays. That total is even, so ProClient stays on an even offset after them.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
		Public Property BrokerId() As String
			Get
				Return Byte2String(_BrokerId)
			End Get
			Set(ByVal Value As String)
				_BrokerId = ASCII.GetBytes(Value.PadRight(6).Remove(5))
			End Set
		End Property
		''' <summary>
		''' OERemarks has no property: callers assign a 25-byte array directly, and nothing pads,
		''' trims or encodes it.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Public OERemarks() As Byte
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Settlor() As Byte
		Public Property Settlor() As String
			Get
				Return Byte2String(_Settlor)
			End Get
			Set(ByVal Value As String)
				_Settlor = ASCII.GetBytes(Value.PadRight(13).Remove(12))
			End Set
		End Property
		Private _ProClient As Int16
		Public Property ProClient() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_ProClient)
			End Get
			Set(ByVal Value As Int16)
				_ProClient = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _SettlementPeriod As Int16
		Public Property SettlementPeriod() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_SettlementPeriod)
			End Get
			Set(ByVal Value As Int16)
				_SettlementPeriod = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' NNFField and ExecTimeStamp use the same double-bit-pattern encoding as OrderNumber.
		''' </summary>
		Private _NNFField As Int64
		Public Property NNFField() As Int64
			Get
				Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_NNFField))
			End Get
			Set(ByVal Value As Int64)
				_NNFField = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
			End Set
		End Property
		Private _ExecTimeStamp As Int64
		Public Property ExecTimeStamp() As Int64
			Get
				Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_ExecTimeStamp))
			End Get
			Set(ByVal Value As Int64)
				_ExecTimeStamp = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
			End Set
		End Property
		Private _Reserved3 As Int32
		Public Property Reserved3() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_Reserved3)
			End Get
			Set(ByVal Value As Int32)
				_Reserved3 = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
	End Structure
	''' <summary>
	''' Two bytes of independent bit flags, with one property per bit. _Byte1 holds MF, AON, FOK,
	''' GTC, Day, OnStop, Market and ATO at masks &amp;H1 to &amp;H80. _Byte2 uses only &amp;H8 to
	''' &amp;H80, so its low three bits have no property. For example, _Byte1 = &amp;H12 reads as
	''' AON and Day True and all other _Byte1 flags False.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=2)> _
	Public Structure ST_ORDER_FLAGS_NC
		''' <summary>
		''' These are public, so callers can copy or clear a whole byte at once; single bytes need
		''' no byte-order swap.
		''' </summary>
		Public _Byte1, _Byte2 As Byte
		Public Property MF() As Boolean
			Get
				' Each getter masks its byte and tests for non-zero, so only its own bit affects
				' the result. Each setter passes the current byte, the mask and the new value to
				' Convert2Byte and stores what that returns.
				Return (_Byte1 And &H1) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte1 = Convert2Byte(_Byte1, &H1, Value)
			End Set
		End Property
		Public Property AON() As Boolean
			Get
				Return (_Byte1 And &H2) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte1 = Convert2Byte(_Byte1, &H2, Value)
			End Set
		End Property
		Public Property FOK() As Boolean
			Get
				Return (_Byte1 And &H4) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte1 = Convert2Byte(_Byte1, &H4, Value)
			End Set
		End Property
		Public Property GTC() As Boolean
			Get
				Return (_Byte1 And &H8) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte1 = Convert2Byte(_Byte1, &H8, Value)
			End Set
		End Property
		Public Property Day() As Boolean
			Get
				Return (_Byte1 And &H10) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte1 = Convert2Byte(_Byte1, &H10, Value)
			End Set
		End Property
		Public Property OnStop() As Boolean
			Get
				Return (_Byte1 And &H20) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte1 = Convert2Byte(_Byte1, &H20, Value)
			End Set
		End Property
		Public Property Market() As Boolean
			Get
				Return (_Byte1 And &H40) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte1 = Convert2Byte(_Byte1, &H40, Value)
			End Set
		End Property
		Public Property ATO() As Boolean
			Get
				Return (_Byte1 And &H80) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte1 = Convert2Byte(_Byte1, &H80, Value)
			End Set
		End Property
		''' <summary>
		''' The _Byte2 masks start at &amp;H8; masks &amp;H1, &amp;H2 and &amp;H4 of _Byte2 are not
		''' read by any property here.
		''' </summary>
		Public Property PreOpen() As Boolean
			Get
				Return (_Byte2 And &H8) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte2 = Convert2Byte(_Byte2, &H8, Value)
			End Set
		End Property
		Public Property Frozen() As Boolean
			Get
				Return (_Byte2 And &H10) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte2 = Convert2Byte(_Byte2, &H10, Value)
			End Set
		End Property
		Public Property Modified() As Boolean
			Get
				Return (_Byte2 And &H20) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte2 = Convert2Byte(_Byte2, &H20, Value)
			End Set
		End Property
		Public Property Traded() As Boolean
			Get
				Return (_Byte2 And &H40) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte2 = Convert2Byte(_Byte2, &H40, Value)
			End Set
		End Property
		Public Property MatchedInd() As Boolean
			Get
				Return (_Byte2 And &H80) <> 0
			End Get
			Set(ByVal Value As Boolean)
				_Byte2 = Convert2Byte(_Byte2, &H80, Value)
			End Set
		End Property
	End Structure
	<StructLayout(LayoutKind.Sequential, Pack:=2)> _
	Public Structure TRADE_INQUIRY_DATA_NC
		<MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
		<MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
		Private _lFillNumber As Int32
		Public Property lFillNumber() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_lFillNumber)
			End Get
			Set(ByVal Value As Int32)
				_lFillNumber = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _lFillQty As Int32
		Public Property lFillQty() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_lFillQty)
			End Get
			Set(ByVal Value As Int32)
				_lFillQty = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' Hundredths encoding as in the order entry Price; a wire value of 9950 reads as 99.5.
		''' </summary>
		Private _lFillPrice As Int32
		Public Property lFillPrice() As Single
			Get
				Return IPAddress.NetworkToHostOrder(_lFillPrice) / 100
			End Get
			Set(ByVal Value As Single)
				_lFillPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
			End Set
		End Property
		Private _iMktType As Int16
		Public Property iMktType() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_iMktType)
			End Get
			Set(ByVal Value As Int16)
				_iMktType = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _lNewVolume As Int32
		Public Property lNewVolume() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_lNewVolume)
			End Get
			Set(ByVal Value As Int32)
				_lNewVolume = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' The getter trims the decoded text, so the spaces the setter pads with disappear and an
		''' all-space field reads as "". VB's Trim removes spaces only, so NUL bytes received in the
		''' field stay in the string.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _BuyParticipantId() As Byte
		Public Property BuyParticipantId() As String
			Get
				Return Trim(ASCII.GetString(_BuyParticipantId))
			End Get
			Set(ByVal Value As String)
				_BuyParticipantId = ASCII.GetBytes(Value.PadRight(13).Remove(12))
			End Set
		End Property
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _SellParticipantId() As Byte
		Public Property SellParticipantId() As String
			Get
				Return Trim(ASCII.GetString(_SellParticipantId))
			End Get
			Set(ByVal Value As String)
				_SellParticipantId = ASCII.GetBytes(Value.PadRight(13).Remove(12))
			End Set
		End Property
		''' <summary>
		''' The two single broker bytes follow the 24 bytes of participant ids, an even total of 26,
		''' so TraderId stays on an even offset.
		''' </summary>
		Public BuyBrokerId As Byte
		Public SellBrokerId As Byte
		''' <summary>
		''' This field is four bytes on the wire and the property is Int32, so every received value
		''' fits the getter's return type.
		''' </summary>
		Private _TraderId As Int32
		Public Property TraderId() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_TraderId)
			End Get
			Set(ByVal Value As Int32)
				_TraderId = IPAddress.HostToNetworkOrder(CInt(Value))
			End Set
		End Property
		Private _RequestedBy As Int16
		Public Property RequestedBy() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_RequestedBy)
			End Get
			Set(ByVal Value As Int16)
				_RequestedBy = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
	End Structure
	''' <summary>
	''' This structure carries volume, price, flag and book-type fields like ORDER_ENTRY_REQUEST_NC,
	''' but in different positions and with fill details added. The two layouts therefore cannot be
	''' copied into each other byte for byte.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=2)> _
	Public Structure MS_TRADE_CONFIRM_NC
		<MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
		Private _ResponseOrderNumber As Int64
		Public Property ResponseOrderNumber() As Int64
			Get
				Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_ResponseOrderNumber))
			End Get
			Set(ByVal Value As Int64)
				_ResponseOrderNumber = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
			End Set
		End Property
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
		Public Property BrokerId() As String
			Get
				Return Byte2String(_BrokerId)
			End Get
			Set(ByVal Value As String)
				_BrokerId = ASCII.GetBytes(Value.PadRight(6).Remove(5))
			End Set
		End Property
		''' <summary>
		''' One byte after the five-byte BrokerId makes six, keeping TraderNum on an even offset.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private Reserved1() As Byte
		Private _TraderNum As Int32
		Public Property TraderNum() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_TraderNum)
			End Get
			Set(ByVal Value As Int32)
				_TraderNum = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AccountNum() As Byte
		Public Property AccountNum() As String
			Get
				Return Byte2String(_AccountNum)
			End Get
			Set(ByVal Value As String)
				_AccountNum = ASCII.GetBytes(Value.PadRight(11).Remove(10))
			End Set
		End Property
		Private _BuySell As Int16
		Public Property BuySell() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_BuySell)
			End Get
			Set(ByVal Value As Int16)
				_BuySell = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _OriginalVol As Int32
		Public Property OriginalVol() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_OriginalVol)
			End Get
			Set(ByVal Value As Int32)
				_OriginalVol = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _DisclosedVol As Int32
		Public Property DisclosedVol() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_DisclosedVol)
			End Get
			Set(ByVal Value As Int32)
				_DisclosedVol = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _RemainingVol As Int32
		Public Property RemainingVol() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_RemainingVol)
			End Get
			Set(ByVal Value As Int32)
				_RemainingVol = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _DisclosedVolRemaining As Int32
		Public Property DisclosedVolRemaining() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_DisclosedVolRemaining)
			End Get
			Set(ByVal Value As Int32)
				_DisclosedVolRemaining = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' Price and FillPrice both use hundredths; setting 250.5 stores 25050.
		''' </summary>
		Private _Price As Int32
		Public Property Price() As Single
			Get
				Return IPAddress.NetworkToHostOrder(_Price) / 100
			End Get
			Set(ByVal Value As Single)
				_Price = IPAddress.HostToNetworkOrder(CInt(Value * 100))
			End Set
		End Property
		<MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As ST_ORDER_FLAGS_NC
		Private _Gtd As Int32
		Public Property Gtd() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_Gtd)
			End Get
			Set(ByVal Value As Int32)
				_Gtd = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _FillNumber As Int32
		Public Property FillNumber() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_FillNumber)
			End Get
			Set(ByVal Value As Int32)
				_FillNumber = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _FillQty As Int32
		Public Property FillQty() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_FillQty)
			End Get
			Set(ByVal Value As Int32)
				_FillQty = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _FillPrice As Int32
		Public Property FillPrice() As Single
			Get
				Return IPAddress.NetworkToHostOrder(_FillPrice) / 100
			End Get
			Set(ByVal Value As Single)
				_FillPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
			End Set
		End Property
		Private _VolFilledToday As Int32
		Public Property VolFilledToday() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_VolFilledToday)
			End Get
			Set(ByVal Value As Int32)
				_VolFilledToday = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' Exactly two characters on the wire; "B" is stored as "B ".
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _ActivityType() As Byte
		Public Property ActivityType() As String
			Get
				Return Byte2String(_ActivityType)
			End Get
			Set(ByVal Value As String)
				_ActivityType = ASCII.GetBytes(Value.PadRight(3).Remove(2))
			End Set
		End Property
		''' <summary>
		''' _ActivityTime is public but holds the big-endian value; read ActivityTime to get the
		''' host-order number.
		''' </summary>
		Public _ActivityTime As Int32
		Public Property ActivityTime() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_ActivityTime)
			End Get
			Set(ByVal Value As Int32)
				_ActivityTime = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' Uses the same double-bit-pattern encoding as ResponseOrderNumber.
		''' </summary>
		Private _OpOrderNumber As Int64
		Public Property OpOrderNumber() As Int64
			Get
				Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_OpOrderNumber))
			End Get
			Set(ByVal Value As Int64)
				_OpOrderNumber = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
			End Set
		End Property
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _OpBrokerId() As Byte
		Public Property OpBrokerId() As String
			Get
				Return Byte2String(_OpBrokerId)
			End Get
			Set(ByVal Value As String)
				_OpBrokerId = ASCII.GetBytes(Value.PadRight(6).Remove(5))
			End Set
		End Property
		<MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private Reserved2() As Byte
		Private _BookType As Int16
		Public Property BookType() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_BookType)
			End Get
			Set(ByVal Value As Int16)
				_BookType = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _NewVolume As Int32
		Public Property NewVolume() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_NewVolume)
			End Get
			Set(ByVal Value As Int32)
				_NewVolume = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		Private _ProClient As Int16
		Public Property ProClient() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_ProClient)
			End Get
			Set(ByVal Value As Int16)
				_ProClient = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
	End Structure
	''' <summary>
	''' This is the trader message layout. TraderId has the same four-byte field and Int32 property
	''' as in TRADE_INQUIRY_DATA_NC.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=2)> _
	Public Structure MS_TRADER_INT_MSG_NC
		<MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
		Private _TraderId As Int32
		Public Property TraderId() As Int32
			Get
				Return IPAddress.NetworkToHostOrder(_TraderId)
			End Get
			Set(ByVal Value As Int32)
				_TraderId = IPAddress.HostToNetworkOrder(CInt(Value))
			End Set
		End Property
		''' <summary>
		''' ActionCode's three bytes plus the one-byte _Reserved make four, so MsgLength starts on
		''' an even offset. The getter trims, so a stored "AB " reads back as "AB".
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _ActionCode() As Byte
		Public Property ActionCode() As String
			Get
				Return Trim(ASCII.GetString(_ActionCode))
			End Get
			Set(ByVal Value As String)
				_ActionCode = ASCII.GetBytes(Value.PadRight(4).Remove(3))
			End Set
		End Property
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved() As Byte
		''' <summary>
		''' MsgLength is a separate wire field; setting Msg does not change it, so callers set both.
		''' </summary>
		Private _MsgLength As Int16
		Public Property MsgLength() As Int16
			Get
				Return IPAddress.NetworkToHostOrder(_MsgLength)
			End Get
			Set(ByVal Value As Int16)
				_MsgLength = IPAddress.HostToNetworkOrder(Value)
			End Set
		End Property
		''' <summary>
		''' Msg is 239 bytes of fixed-length text. Longer strings keep only their first 239
		''' characters, shorter ones are padded with spaces, and the getter trims that padding off.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> Private _Msg() As Byte
		Public Property Msg() As String
			Get
				Return Trim(ASCII.GetString(_Msg))
			End Get
			Set(ByVal Value As String)
				_Msg = ASCII.GetBytes(Value.PadRight(240).Remove(239))
			End Set
		End Property
		''' <summary>
		''' The destination block comes last, immediately after the 239 bytes of message text.
		''' </summary>
		<MarshalAs(UnmanagedType.Struct)> Public BROADCAST_DESTINATION As BROADCAST_DESTINATION_NC
	End Structure
End Module
