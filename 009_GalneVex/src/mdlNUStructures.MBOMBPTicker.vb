' Defines sequential, 2-byte-packed structures whose fields mirror a big-endian wire layout for
' broadcast packets: depth records, ticker trade records, an inquiry response and a text message.
' Each private field holds raw network-order bytes, and each property converts on access. Integers
' are byte-swapped with IPAddress.NetworkToHostOrder and HostToNetworkOrder, prices are integers
' scaled by 10,000,000, the two totals are the bits of a 64-bit double, and text fields are
' fixed-length space-padded ASCII. Outer message structures start with an embedded BCAST_HEADER_NU
' and then nest inner structures and fixed-length arrays, so a whole packet marshals in one pass.
' Field order, field types and SizeConst values set the byte layout; properties add no bytes.
Imports ClassLibrary.mdlCommon
Imports System.Net
Imports System.Runtime.InteropServices

Partial Public Module mdlNUStructures

    ' MBO MBP Structures of MWClient
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
      Public Structure MS_BCAST_MBO_MBP_NU
        ''' <summary>
        ''' Fields are laid out in declaration order with 2-byte alignment: header, interactive
        ''' data, indicator byte pair, ten depth records, then the totals and prices. Reordering or
        ''' retyping any field shifts the offset of every field after it.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NU
        <MarshalAs(UnmanagedType.Struct)> Public ST_INTERACTIVE_MBO_DATA As ST_INTERACTIVE_MBO_DATA_NU
        <MarshalAs(UnmanagedType.Struct)> Public ST_INDICATOR As ST_INDICATOR_NU
        ' MBO MBP Records
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public RecordBuffer As ST_MBP_INFO_NU()
        ''' <summary>
        ''' The two totals hold the network-order bit pattern of an IEEE double, not a plain integer
        ''' count.
        ''' </summary>
        Private _TotalBuyQuantity As Int64
        Private _TotalSellQuantity As Int64
        ''' <summary>
        ''' Prices are Int32 values scaled by 10,000,000 and stored in network order; the properties
        ''' below do the scaling and the byte swap.
        ''' </summary>
        Private _ClosingPrice As Int32
        Private _OpenPrice As Int32
        Private _HighPrice As Int32
        Private _LowPrice As Int32

        ''' <summary>
        ''' The getter swaps the eight bytes to host order, reinterprets them as a double and rounds
        ''' to Int64 with CLng. The setter reverses those steps, so setting 1500 stores the swapped
        ''' bits of 1500.0 and reading gives 1500 again. Integers up to 2^53 in magnitude round-trip
        ''' exactly; larger ones come back rounded to the nearest representable double.
        ''' </summary>
        Property TotalBuyQuantity() As Int64
            Get
                TotalBuyQuantity = CLng(BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_TotalBuyQuantity)))
            End Get
            Set(ByVal Value As Int64)
                ' CDbl comes first because the wire holds a double. DoubleToInt64Bits then exposes
                ' its raw bits so HostToNetworkOrder can reverse them as one 64-bit integer.
                _TotalBuyQuantity = System.Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same double-bit encoding as TotalBuyQuantity, applied to the sell-side total.
        ''' </summary>
        Property TotalSellQuantity() As Int64
            Get
                TotalSellQuantity = CLng(BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_TotalSellQuantity)))
            End Get
            Set(ByVal Value As Int64)
                _TotalSellQuantity = System.Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property

        ''' <summary>
        ''' The getter divides the host-order integer by 10,000,000.0 as a Double and narrows the
        ''' result to Single. The setter multiplies in Single precision and rounds with CInt, so
        ''' 12.5 is stored as 125000000 and reads back as 12.5. CInt throws OverflowException once
        ''' the scaled value leaves the Int32 range, which limits prices to about ±214.75. Because
        ''' of Single precision, prices near that limit can lose their lowest scaled digits on the
        ''' way in.
        ''' </summary>
        Property ClosingPrice() As Single
            Get
                ClosingPrice = (System.Net.IPAddress.NetworkToHostOrder(_ClosingPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _ClosingPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same scaled-integer encoding and range as ClosingPrice.
        ''' </summary>
        Property OpenPrice() As Single
            Get
                OpenPrice = (System.Net.IPAddress.NetworkToHostOrder(_OpenPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _OpenPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same scaled-integer encoding and range as ClosingPrice.
        ''' </summary>
        Property HighPrice() As Single
            Get
                HighPrice = (System.Net.IPAddress.NetworkToHostOrder(_HighPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _HighPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same scaled-integer encoding and range as ClosingPrice.
        ''' </summary>
        Property LowPrice() As Single
            Get
                LowPrice = (System.Net.IPAddress.NetworkToHostOrder(_LowPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _LowPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Per-instrument trade state embedded in MS_BCAST_MBO_MBP_NU. Offsets run Token 0-3, BookType
    ''' 4-5, TradingStatus 6-7, VolumeTradedToday 8-11, LastTradedPrice 12-15 and NetChangeIndicator
    ''' 16. With 2-byte packing, one padding byte follows, so _NetPriceChangeFromClosingPrice starts
    ''' at 18.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
      Public Structure ST_INTERACTIVE_MBO_DATA_NU

        Private _Token As Int32
        Private _BookType As Int16
        Private _TradingStatus As Int16
        Private _VolumeTradedToday As Int32
        Private _LastTradedPrice As Int32
        ''' <summary>
        ''' A public raw byte, read and written as-is; as a single byte it needs no byte swap.
        ''' </summary>
        Public NetChangeIndicator As Byte
        Private _NetPriceChangeFromClosingPrice As Int32
        Private _LastTradeQuantity As Int32
        Private _LastTradeTime As Int32
        Private _AverageTradePrice As Int32
        Private _AuctionNumber As Int16
        Private _AuctionStatus As Int16
        Private _InitiatorType As Int16
        Private _InitiatorPrice As Int32
        Private _InitiatorQuantity As Int32
        Private _AuctionPrice As Int32
        Private _AuctionQuantity As Int32
        ''' <summary>
        ''' Marshals as exactly 100 bytes; the RecordBuffer property below is the only code here
        ''' that fills it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _RecordBuffer As Byte()

        ''' <summary>
        ''' Each Int16 and Int32 property in this structure swaps bytes on every get and set. On a
        ''' little-endian host, the private field itself holds the value in reversed byte order.
        ''' </summary>
        Property Token() As Int32
            Get
                Token = System.Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Int32)
                _Token = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property BookType() As Int16
            Get
                BookType = System.Net.IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal Value As Int16)
                _BookType = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property TradingStatus() As Int16
            Get
                TradingStatus = System.Net.IPAddress.NetworkToHostOrder(_TradingStatus)
            End Get
            Set(ByVal Value As Int16)
                _TradingStatus = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property VolumeTradedToday() As Int32
            Get
                VolumeTradedToday = System.Net.IPAddress.NetworkToHostOrder(_VolumeTradedToday)
            End Get
            Set(ByVal Value As Int32)
                _VolumeTradedToday = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' The getter divides by 10,000,000 and the setter multiplies by 10,000,000, as with the
        ''' prices in MS_BCAST_MBO_MBP_NU, with the same CInt overflow limit.
        ''' </summary>
        Property LastTradedPrice() As Single
            Get
                LastTradedPrice = (System.Net.IPAddress.NetworkToHostOrder(_LastTradedPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _LastTradedPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same scaled encoding, so a negative change such as -0.5 is stored as -5000000
        ''' in network order.
        ''' </summary>
        Property NetPriceChangeFromClosingPrice() As Single
            Get
                NetPriceChangeFromClosingPrice = (System.Net.IPAddress.NetworkToHostOrder(_NetPriceChangeFromClosingPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _NetPriceChangeFromClosingPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property LastTradeQuantity() As Int32
            Get
                LastTradeQuantity = System.Net.IPAddress.NetworkToHostOrder(_LastTradeQuantity)
            End Get
            Set(ByVal Value As Int32)
                _LastTradeQuantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Conversion to and from DateTime is left to SecondsFrom1980ToDt and SecondsFrom1980 from
        ''' ClassLibrary.mdlCommon. Only the Int32 they consume or produce is byte-swapped.
        ''' </summary>
        Property LastTradeTime() As DateTime
            Get
                LastTradeTime = SecondsFrom1980ToDt(System.Net.IPAddress.NetworkToHostOrder(_LastTradeTime))
            End Get
            Set(ByVal Value As DateTime)
                _LastTradeTime = System.Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same ×10,000,000 encoding and ±214.75 limit as the other prices in this
        ''' structure.
        ''' </summary>
        Property AverageTradePrice() As Single
            Get
                AverageTradePrice = (System.Net.IPAddress.NetworkToHostOrder(_AverageTradePrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _AverageTradePrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property AuctionNumber() As Int16
            Get
                AuctionNumber = System.Net.IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal Value As Int16)
                _AuctionNumber = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property AuctionStatus() As Int16
            Get
                AuctionStatus = System.Net.IPAddress.NetworkToHostOrder(_AuctionStatus)
            End Get
            Set(ByVal Value As Int16)
                _AuctionStatus = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property InitiatorType() As Int16
            Get
                InitiatorType = System.Net.IPAddress.NetworkToHostOrder(_InitiatorType)
            End Get
            Set(ByVal Value As Int16)
                _InitiatorType = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same scaled-integer encoding as LastTradedPrice.
        ''' </summary>
        Property InitiatorPrice() As Single
            Get
                InitiatorPrice = (System.Net.IPAddress.NetworkToHostOrder(_InitiatorPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _InitiatorPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property InitiatorQuantity() As Int32
            Get
                InitiatorQuantity = System.Net.IPAddress.NetworkToHostOrder(_InitiatorQuantity)
            End Get
            Set(ByVal Value As Int32)
                _InitiatorQuantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same scaled-integer encoding as LastTradedPrice.
        ''' </summary>
        Property AuctionPrice() As Single
            Get
                AuctionPrice = (System.Net.IPAddress.NetworkToHostOrder(_AuctionPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _AuctionPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property AuctionQuantity() As Int32
            Get
                AuctionQuantity = System.Net.IPAddress.NetworkToHostOrder(_AuctionQuantity)
            End Get
            Set(ByVal Value As Int32)
                _AuctionQuantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' The setter pads the text with spaces to at least 101 characters and cuts it at index
        ''' 100, so exactly 100 ASCII bytes are stored. For example, "ABC" becomes ABC plus 97
        ''' spaces, and a 120-character string keeps only its first 100. Non-ASCII characters are
        ''' encoded as '?', and a Nothing value throws NullReferenceException at PadRight. The
        ''' getter decodes all 100 bytes, and Trim removes only leading and trailing spaces, so NUL
        ''' bytes from a zero-filled buffer remain. Until the array is set or marshalled in it is
        ''' Nothing, and GetString then throws ArgumentNullException.
        ''' </summary>
        Public Property RecordBuffer() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RecordBuffer))
            End Get
            Set(ByVal Value As String)
                _RecordBuffer = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' One order entry of 16 bytes: _TraderId at 0, _Qty at 2 (2-byte packing leaves no gap),
    ''' _Price at 6, the terms flags at 10-11 and _MinFillQty at 12.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
        Public Structure ST_MBO_INFO_NU

        Private _TraderId As Int16
        Private _Qty As Int32
        Private _Price As Int32
        ''' <summary>
        ''' The two flag bytes are copied raw with no byte swap; ST_MBO_MBP_TERMS_NU decodes them.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_MBO_MBP_TERMS As ST_MBO_MBP_TERMS_NU
        Private _MinFillQty As Int32

        Property TraderId() As Int16
            Get
                TraderId = System.Net.IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal Value As Int16)
                _TraderId = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property Qty() As Int32
            Get
                Qty = System.Net.IPAddress.NetworkToHostOrder(_Qty)
            End Get
            Set(ByVal Value As Int32)
                _Qty = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same ×10,000,000 scaling and Int32 overflow limit as the other prices in this
        ''' module.
        ''' </summary>
        Property Price() As Single
            Get
                Price = (System.Net.IPAddress.NetworkToHostOrder(_Price) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _Price = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property MinFillQty() As Int32
            Get
                MinFillQty = System.Net.IPAddress.NetworkToHostOrder(_MinFillQty)
            End Get
            Set(ByVal Value As Int32)
                _MinFillQty = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Two raw flag bytes, of which only the first is decoded, one bit per property; neither is
    ''' byte-swapped. With _Reserved1 = 5 (binary 101), MF and Reserved1 read True and AON reads
    ''' False. There are no setters, so these flags are only ever filled by marshalling data in.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
        Public Structure ST_MBO_MBP_TERMS_NU
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte
        Public ReadOnly Property MF() As Boolean
            Get
                Return (_Reserved1 And 1) = 1
            End Get
        End Property
        Public ReadOnly Property AON() As Boolean
            Get
                Return (_Reserved1 And 2) = 2
            End Get
        End Property
        Public ReadOnly Property Reserved1() As Boolean
            Get
                Return (_Reserved1 And 4) = 4
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' One price level of 10 bytes (4 for quantity, 4 for scaled price, 2 for order count) with no
    ''' padding under 2-byte packing. MS_BCAST_MBO_MBP_NU carries ten of them back to back, 100
    ''' bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
        Public Structure ST_MBP_INFO_NU

        Private _Quantity As Int32
        Private _Price As Int32
        Private _NoOfOrders As Int16

        Property Quantity() As Int32
            Get
                Quantity = System.Net.IPAddress.NetworkToHostOrder(_Quantity)
            End Get
            Set(ByVal Value As Int32)
                _Quantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same scaled encoding, so a level at 99.75 is stored as 997500000.
        ''' </summary>
        Property Price() As Single
            Get
                Price = (System.Net.IPAddress.NetworkToHostOrder(_Price) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _Price = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property NoOfOrders() As Int16
            Get
                NoOfOrders = System.Net.IPAddress.NetworkToHostOrder(_NoOfOrders)
            End Get
            Set(ByVal Value As Int16)
                _NoOfOrders = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' The first byte holds bit flags, read from the lowest bit upward: 1 LastTradeMore, 2
    ''' LastTradeLess, 4 Buy, 8 Sell, 16 Reserved1. The second byte is carried but not decoded. Each
    ''' property tests its own bit, so a value of 6 reports LastTradeLess and Buy at the same time.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
        Public Structure ST_INDICATOR_NU
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte            ' 1 byte
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte            ' 1 byte
        Public ReadOnly Property LastTradeMore() As Boolean
            Get
                Return (_Reserved1 And 1) = 1
            End Get
        End Property
        Public ReadOnly Property LastTradeLess() As Boolean
            Get
                Return (_Reserved1 And 2) = 2
            End Get
        End Property
        Public ReadOnly Property Buy() As Boolean
            Get
                Return (_Reserved1 And 4) = 4
            End Get
        End Property
        Public ReadOnly Property Sell() As Boolean
            Get
                Return (_Reserved1 And 8) = 8
            End Get
        End Property
        Public ReadOnly Property Reserved1() As Boolean
            Get
                Return (_Reserved1 And 16) = 16
            End Get
        End Property

    End Structure


    ' In New 5220
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
       Public Structure MS_BCAST_ONLY_MBP_NU
        ''' <summary>
        ''' Header, a swapped Int16 count, then exactly two INTERACTIVE_ONLY_MBP_DATA_NU entries.
        ''' The array always occupies two slots in the layout, whatever NoOfRecords holds, and
        ''' nothing in this structure ties the count to the array.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NU
        Private _NoOfRecords As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public INTERACTIVE_ONLY_MBP_DATA As INTERACTIVE_ONLY_MBP_DATA_NU()

        Property NoOfRecords() As Int16
            Get
                NoOfRecords = System.Net.IPAddress.NetworkToHostOrder(_NoOfRecords)
            End Get
            Set(ByVal Value As Int16)
                _NoOfRecords = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Combined trade state and depth for one instrument. Up to _AuctionQuantity the field order
    ''' and sizes match ST_INTERACTIVE_MBO_DATA_NU, with the net-change indicator held as a
    ''' one-element byte array instead of a Byte. After that come ten depth levels, two Int16 flags,
    ''' the two double-encoded totals, the indicator byte pair and four scaled prices.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
      Public Structure INTERACTIVE_ONLY_MBP_DATA_NU
        Private _Token As Int32
        Private _BookType As Int16
        Private _TradingStatus As Int16
        Private _VolumeTradedToday As Int32
        ''' <summary>
        ''' Several raw fields here are Public. Reading one directly gives the network-order
        ''' integer, so host-order or scaled values come only through the matching property.
        ''' </summary>
        Public _LastTradedPrice As Int32
        ''' <summary>
        ''' A one-element ByValArray takes the same single byte as a plain Byte field, and is
        ''' followed by one padding byte before the next Int32.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _NetChangeIndicator As Byte()
        Public _NetPriceChangeFromClosingPrice As Int32
        Private _LastTradeQuantity As Int32
        Private _LastTradeTime As Int32
        Public _AverageTradePrice As Int32
        Private _AuctionNumber As Int16
        Private _AuctionStatus As Int16
        Private _InitiatorType As Int16
        Public _InitiatorPrice As Int32
        Private _InitiatorQuantity As Int32
        Public _AuctionPrice As Int32
        Private _AuctionQuantity As Int32

        ''' <summary>
        ''' Ten 12-byte MBP_INFORMATION_NU levels, 120 bytes in all.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public RecordBuffer As MBP_INFORMATION_NU()         ' MBP Records
        Private _BbTotalBuyFlag As Int16
        Private _BbTotalSellFlag As Int16
        Private _TotalBuyQuantity As Int64
        Private _TotalSellQuantity As Int64
        <MarshalAs(UnmanagedType.Struct)> Public ST_INDICATOR As ST_INDICATOR_NU
        Public _ClosingPrice As Int32
        Public _OpenPrice As Int32
        Public _HighPrice As Int32
        Public _LowPrice As Int32

        Property Token() As Int32
            Get
                Token = System.Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Int32)
                _Token = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property BookType() As Int16
            Get
                BookType = System.Net.IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal Value As Int16)
                _BookType = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property TradingStatus() As Int16
            Get
                TradingStatus = System.Net.IPAddress.NetworkToHostOrder(_TradingStatus)
            End Get
            Set(ByVal Value As Int16)
                _TradingStatus = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property VolumeTradedToday() As Int32
            Get
                VolumeTradedToday = System.Net.IPAddress.NetworkToHostOrder(_VolumeTradedToday)
            End Get
            Set(ByVal Value As Int32)
                _VolumeTradedToday = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property LastTradedPrice() As Single
            Get
                LastTradedPrice = (System.Net.IPAddress.NetworkToHostOrder(_LastTradedPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _LastTradedPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        ''' <summary>
        ''' PadRight(2).Remove(1) always leaves exactly one character: "" becomes a space, "+" stays
        ''' "+", and "AB" keeps only "A". Because the getter trims, a stored space reads back as an
        ''' empty string.
        ''' </summary>
        Public Property NetChangeIndicator() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NetChangeIndicator))
            End Get
            Set(ByVal Value As String)
                _NetChangeIndicator = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Property NetPriceChangeFromClosingPrice() As Single
            Get
                NetPriceChangeFromClosingPrice = (System.Net.IPAddress.NetworkToHostOrder(_NetPriceChangeFromClosingPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _NetPriceChangeFromClosingPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property LastTradeQuantity() As Int32
            Get
                LastTradeQuantity = System.Net.IPAddress.NetworkToHostOrder(_LastTradeQuantity)
            End Get
            Set(ByVal Value As Int32)
                _LastTradeQuantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property LastTradeTime() As DateTime
            Get
                LastTradeTime = SecondsFrom1980ToDt(System.Net.IPAddress.NetworkToHostOrder(_LastTradeTime))
            End Get
            Set(ByVal Value As DateTime)
                _LastTradeTime = System.Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property

        Property AverageTradePrice() As Single
            Get
                AverageTradePrice = (System.Net.IPAddress.NetworkToHostOrder(_AverageTradePrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _AverageTradePrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property AuctionNumber() As Int16
            Get
                AuctionNumber = System.Net.IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal Value As Int16)
                _AuctionNumber = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property AuctionStatus() As Int16
            Get
                AuctionStatus = System.Net.IPAddress.NetworkToHostOrder(_AuctionStatus)
            End Get
            Set(ByVal Value As Int16)
                _AuctionStatus = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property InitiatorType() As Int16
            Get
                InitiatorType = System.Net.IPAddress.NetworkToHostOrder(_InitiatorType)
            End Get
            Set(ByVal Value As Int16)
                _InitiatorType = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property InitiatorPrice() As Single
            Get
                InitiatorPrice = (System.Net.IPAddress.NetworkToHostOrder(_InitiatorPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _InitiatorPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property InitiatorQuantity() As Int32
            Get
                InitiatorQuantity = System.Net.IPAddress.NetworkToHostOrder(_InitiatorQuantity)
            End Get
            Set(ByVal Value As Int32)
                _InitiatorQuantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property AuctionPrice() As Single
            Get
                AuctionPrice = (System.Net.IPAddress.NetworkToHostOrder(_AuctionPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _AuctionPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property AuctionQuantity() As Int32
            Get
                AuctionQuantity = System.Net.IPAddress.NetworkToHostOrder(_AuctionQuantity)
            End Get
            Set(ByVal Value As Int32)
                _AuctionQuantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' A plain Int16 byte swap; the value is passed through without interpretation.
        ''' </summary>
        Property BbTotalBuyFlag() As Int16
            Get
                BbTotalBuyFlag = System.Net.IPAddress.NetworkToHostOrder(_BbTotalBuyFlag)
            End Get
            Set(ByVal Value As Int16)
                _BbTotalBuyFlag = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property BbTotalSellFlag() As Int16
            Get
                BbTotalSellFlag = System.Net.IPAddress.NetworkToHostOrder(_BbTotalSellFlag)
            End Get
            Set(ByVal Value As Int16)
                _BbTotalSellFlag = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same double-bit encoding as MS_BCAST_MBO_MBP_NU.TotalBuyQuantity: swap to host
        ''' order, reinterpret as double, then round with CLng.
        ''' </summary>
        Property TotalBuyQuantity() As Int64
            Get
                TotalBuyQuantity = CLng(BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_TotalBuyQuantity)))
            End Get
            Set(ByVal Value As Int64)
                _TotalBuyQuantity = System.Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same double-bit encoding as TotalBuyQuantity, applied to the sell-side total.
        ''' </summary>
        Property TotalSellQuantity() As Int64
            Get
                TotalSellQuantity = CLng(BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_TotalSellQuantity)))
            End Get
            Set(ByVal Value As Int64)
                _TotalSellQuantity = System.Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property

        ''' <summary>
        ''' The public raw _ClosingPrice field and this property view the same four bytes; only the
        ''' property applies the swap and the ÷10,000,000 scaling.
        ''' </summary>
        Property ClosingPrice() As Single
            Get
                ClosingPrice = (System.Net.IPAddress.NetworkToHostOrder(_ClosingPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _ClosingPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property OpenPrice() As Single
            Get
                OpenPrice = (System.Net.IPAddress.NetworkToHostOrder(_OpenPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _OpenPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property HighPrice() As Single
            Get
                HighPrice = (System.Net.IPAddress.NetworkToHostOrder(_HighPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _HighPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property LowPrice() As Single
            Get
                LowPrice = (System.Net.IPAddress.NetworkToHostOrder(_LowPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _LowPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' The price level used by INTERACTIVE_ONLY_MBP_DATA_NU: the three ST_MBP_INFO_NU fields
    ''' followed by an Int16 flag, 12 bytes with no padding. Its _Price field is public but holds
    ''' the raw network-order integer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
       Public Structure MBP_INFORMATION_NU
        Private _Quantity As Int32
        Public _Price As Int32
        Private _NoOfOrders As Int16
        Private _BbBuySellFlag As Int16

        Property Quantity() As Int32
            Get
                Quantity = System.Net.IPAddress.NetworkToHostOrder(_Quantity)
            End Get
            Set(ByVal Value As Int32)
                _Quantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property Price() As Single
            Get
                Price = (System.Net.IPAddress.NetworkToHostOrder(_Price) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _Price = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property NoOfOrders() As Int16
            Get
                NoOfOrders = System.Net.IPAddress.NetworkToHostOrder(_NoOfOrders)
            End Get
            Set(ByVal Value As Int16)
                _NoOfOrders = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' A plain Int16 byte swap; the flag value is passed through without interpretation.
        ''' </summary>
        Property BbBuySellFlag() As Int16
            Get
                BbBuySellFlag = System.Net.IPAddress.NetworkToHostOrder(_BbBuySellFlag)
            End Get
            Set(ByVal Value As Int16)
                _BbBuySellFlag = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure


    '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

    ' Ticker Structures
    '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
        Public Structure MS_TICKER_TRADE_DATA_NU

        ''' <summary>
        ''' Header, a swapped Int16 count, then a fixed block of cNumberofRecords ticker entries, 30
        ''' × 26 = 780 bytes. The count and the array length are independent.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NU
        Private _NoofRecords As Int16

        ''' <summary>
        ''' SizeConst is bound to this constant, so changing it changes the marshalled size of the
        ''' whole structure, not just a limit checked in code.
        ''' </summary>
        Public Const cNumberofRecords As Int16 = 30
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNumberofRecords)> _
        Public ST_TICKER_INDEX_INFO() As ST_TICKER_INDEX_INFO_NU

        Property NoOfRecords() As Short
            Get
                NoOfRecords = System.Net.IPAddress.NetworkToHostOrder(_NoofRecords)
            End Get
            Set(ByVal Value As Short)
                _NoofRecords = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' A 26-byte entry: an Int32 token, an Int16 market type, then five Int32 values. With 2-byte
    ''' packing, _FillPrice starts at offset 6 with no gap.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
       Public Structure ST_TICKER_INDEX_INFO_NU
        Private _Token As Int32
        Private _MarketType As Int16
        Private _FillPrice As Int32
        Private _FillVolume As Int32
        Private _OpenInterest As Int32
        Private _DayHiOI As Int32
        Private _DayLoOI As Int32

        Property Token() As Int32
            Get
                Token = System.Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Int32)
                _Token = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property MarketType() As Int16
            Get
                MarketType = System.Net.IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal Value As Int16)
                _MarketType = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same ×10,000,000 scaling as the depth prices; for example, a fill at 45.5 is
        ''' stored as 455000000.
        ''' </summary>
        Property FillPrice() As Single
            Get
                FillPrice = (System.Net.IPAddress.NetworkToHostOrder(_FillPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                _FillPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Property FillVolume() As Int32
            Get
                FillVolume = System.Net.IPAddress.NetworkToHostOrder(_FillVolume)
            End Get
            Set(ByVal Value As Int32)
                _FillVolume = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property OpenInterest() As Int32
            Get
                OpenInterest = System.Net.IPAddress.NetworkToHostOrder(_OpenInterest)
            End Get
            Set(ByVal Value As Int32)
                _OpenInterest = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property DayHiOI() As Int32
            Get
                DayHiOI = System.Net.IPAddress.NetworkToHostOrder(_DayHiOI)
            End Get
            Set(ByVal Value As Int32)
                _DayHiOI = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property DayLoOI() As Int32
            Get
                DayLoOI = System.Net.IPAddress.NetworkToHostOrder(_DayLoOI)
            End Get
            Set(ByVal Value As Int32)
                _DayLoOI = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

    End Structure

    '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    ' Inquiry Request Broadcast Structures
    '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
      Public Structure MS_BCAST_INQ_RESP_2_NU
        ''' <summary>
        ''' After the count comes a single embedded ST_MARKET_WATCH_BCAST_NU, not an array, so
        ''' NumberofRecords never changes the layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NU
        Private _NumberofRecords As Int16
        <MarshalAs(UnmanagedType.Struct)> Public ST_MARKET_WATCH_BCAST As ST_MARKET_WATCH_BCAST_NU

        Property NumberofRecords() As Short
            Get
                NumberofRecords = System.Net.IPAddress.NetworkToHostOrder(_NumberofRecords)
            End Get
            Set(ByVal Value As Short)
                _NumberofRecords = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
       Public Structure ST_MARKET_WATCH_BCAST_NU
        ''' <summary>
        ''' A swapped token, an embedded ST_MKT_WISE_INFO_NU that marshals in place with its own
        ''' field order, then a swapped open interest.
        ''' </summary>
        Private _Token As Int32
        <MarshalAs(UnmanagedType.Struct)> Public ST_MKT_WISE_INFO As ST_MKT_WISE_INFO_NU
        Private _OpenInterest As Int32

        Property Token() As Int32
            Get
                Token = System.Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Int32)
                _Token = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property OpenInterest() As Int32
            Get
                OpenInterest = System.Net.IPAddress.NetworkToHostOrder(_OpenInterest)
            End Get
            Set(ByVal Value As Int32)
                _OpenInterest = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property


    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
       Public Structure MS_BCAST_VCT_MSGS_NU
        ''' <summary>
        ''' Header, token, embedded SEC_INFO_NU and ST_BCAST_DESTINATION_NU, market type, then a
        ''' length and a 239-byte text block, all marshalled in this order.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NU
        Private _Token As Int32
        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NU
        Private _MarketType As Int16
        <MarshalAs(UnmanagedType.Struct)> Public ST_BCAST_DESTINATION As ST_BCAST_DESTINATION_NU
        Private _BroadcastMessageLength As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> _
        Private _BroadcastMessage() As Byte

        Property Token() As Int32
            Get
                Token = System.Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Int32)
                _Token = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Property MarketType() As Int16
            Get
                MarketType = System.Net.IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal Value As Int16)
                _MarketType = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' The length is stored independently of the text; setting BroadcastMessage does not update
        ''' it.
        ''' </summary>
        Property BroadcastMessageLength() As Int16
            Get
                BroadcastMessageLength = System.Net.IPAddress.NetworkToHostOrder(_BroadcastMessageLength)
            End Get
            Set(ByVal Value As Int16)
                _BroadcastMessageLength = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' The setter pads to at least 240 characters and cuts at index 239, so exactly 239 ASCII
        ''' bytes are stored and longer text is truncated. The getter decodes the whole buffer
        ''' regardless of BroadcastMessageLength and trims spaces from both ends.
        ''' </summary>
        Property BroadcastMessage() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BroadcastMessage))
            End Get
            Set(ByVal Value As String)
                _BroadcastMessage = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(240).Remove(239))
            End Set
        End Property

    End Structure

End Module
