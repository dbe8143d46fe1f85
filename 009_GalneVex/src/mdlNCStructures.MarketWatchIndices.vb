Option Explicit On
Option Strict On

Imports System
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Text
Imports ClassLibrary.mdlCommon

Partial Public Module mdlNCStructures

#Region " BC-INTER_ONLY_MBP (43123) "

    ''' <summary>
    ''' Field order, types and array sizes define the wire layout byte for byte. Adding, removing or
    ''' reordering a field shifts every later offset. Pack:=2 puts fields wider than two bytes on
    ''' even offsets only. Every private numeric field holds network byte order, so the structure
    ''' can be copied to or from the received bytes unchanged, and the properties do the swapping.
    ''' CharSet does not apply here because text is kept in Byte arrays.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure INTERACTIVE_ONLY_MBP_DATA_NC
        ''' <summary>
        ''' Private fields are stored in network byte order; read and write them only through the
        ''' properties.
        ''' </summary>
        Private _Token As Int16                      ' Token of the scrip
        Private _BookType As Int16                   ' book type
        Private _TradingStatus As Int16              ' Trading status of the scrip
        Private _VolumeTradedToday As Int32          ' Total Volume traded today in number of shares
        Private _LastTradedPrice As Int32            ' Last traded price for the scrip
        ''' <summary>
        ''' One byte on the wire. With Pack:=2 the marshaller inserts one padding byte after it, so
        ''' the next Int32 starts on an even offset.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _NetChangeIndicator As Byte()            ' (Positive [+] or Negative [-] Price change) from the previous close price 
        Private _NetPriceChangeFromClosingPrice As Int32 ' It denotes Net change in price from the close price 
        Private _LastTradeQuantity As Int32          ' It denotes Last trade quantity for a given scrip 
        Private _LastTradeTime As Int32              ' It denotes Last trade time for a given scrip
        Private _AverageTradePrice As Int32          ' It denotes Average trade price for a given scrip
        Private _AuctionNumber As Int16              ' It denotes Auction number 
        Private _AuctionStatus As Int16              ' Auction status
        Private _InitiatorType As Int16              ' Initiator type
        Private _InitiatorPrice As Int32             ' Initiator price
        Private _InitiatorQuantity As Int32          ' Initiator quantity
        Private _AuctionPrice As Int32               ' Auction price
        Private _AuctionQuantity As Int32            ' Auction quantity
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
        Public RecordBuffer As MBP_INFORMATION_NC()
        Private _BbTotalBuyFlag As Int16             ' Buy order is valid or not for total quantity
        Private _BbTotalSellFlag As Int16            ' Sell order is valid or not for total quantity
        ''' <summary>
        ''' Holds the network-order bit pattern of a double; only the TotalBuyQuantity property
        ''' decodes it.
        ''' </summary>
        Private _TotalBuyQuantity As Int64           ' Total buy quantity
        ''' <summary>
        ''' Same double-bit encoding as the total buy quantity.
        ''' </summary>
        Private _TotalSellQuantity As Int64          ' Total Sell quantity
        ''' <summary>
        ''' Embedded inline, not as a reference, so its size sets the offsets of the price fields
        ''' after it.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MBP_INDICATOR As MBO_MBP_INDICATOR_NC
        ''' <summary>
        ''' Stored in paisa; the ClosingPrice property returns rupees.
        ''' </summary>
        Private _ClosingPrice As Int32               ' Previous day close price in paisa
        Private _OpenPrice As Int32                  ' Open Price in paisa
        Private _HighPrice As Int32                  ' High Price in paisa 
        Private _LowPrice As Int32                   ' Low Price in paisa

        ''' <summary>
        ''' Token of the script  (ALL)
        ''' </summary>
        ''' <returns>Short Int (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property Token() As Int16
            Get
                ' NetworkToHostOrder swaps bytes on a little-endian host and is its own inverse,
                ' so getter and setter round-trip exactly. On such a host a token of 258 (0x0102)
                ' is held in the field as 0x0201.
                Return IPAddress.NetworkToHostOrder(Me._Token)
            End Get
            Set(ByVal value As Int16)
                ' Swapped before storing, so the field is already in wire order.
                Me._Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Book Type  (ALL)
        ''' </summary>
        ''' <returns>Short Int (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property BookType() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._BookType)
            End Get
            Set(ByVal value As Int16)
                Me._BookType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Trading Status of the script  (ALL)
        ''' </summary>
        ''' <returns>Short Int (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property TradingStatus() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._TradingStatus)
            End Get
            Set(ByVal value As Int16)
                Me._TradingStatus = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property


        ''' <summary>
        ''' Total Volume traded today in number of shares (ALL)
        ''' </summary>
        ''' <returns>Int32 integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property VolumeTradedToday() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._VolumeTradedToday)
            End Get
            Set(ByVal value As Int32)
                Me._VolumeTradedToday = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Last traded price for the scrip (ALL)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property LastTradedPrice() As Single
            Get
                ' Wire prices are whole paisa, and dividing by 100 gives rupees, so 123456 becomes
                ' 1234.56. Single keeps about seven significant digits, so 123456789 paisa reads
                ' back as 1234567.875 rather than 1234567.89.
                Return CSng(IPAddress.NetworkToHostOrder(Me._LastTradedPrice) / 100)
            End Get
            Set(ByVal value As Single)
                ' CInt rounds to the nearest integer rather than truncating, which absorbs float
                ' error. If 12.34 times 100 comes out as 1233.9999, 1234 is still stored. Halves
                ' round to even, so 0.125 rupees stores 12 paisa. A value above 21,474,836.47
                ' rupees overflows Int32 and throws OverflowException.
                Me._LastTradedPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' (Positive [+] or Negative [-] Price change) from the previous close price  (ALL)
        ''' </summary>
        ''' <returns>String</returns>
        ''' <remarks>No Conversions (Ascii String)</remarks>
        Public Property NetChangeIndicator() As String
            Get
                ' A space byte reads back as an empty string because Trim removes it. On a
                ' default-constructed structure the array is Nothing and GetString throws.
                Return Trim(Encoding.ASCII.GetString(Me._NetChangeIndicator))
            End Get
            Set(ByVal Value As String)
                ' PadRight(2) guarantees at least two characters, so Remove(1) never throws and
                ' leaves exactly one. The array therefore always has the single element the layout
                ' declares. "" becomes " " and "+12" becomes "+". A Nothing value throws, and a
                ' non-ASCII character is encoded as "?".
                Me._NetChangeIndicator = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' It denotes Net change in price from the close price  (ALL)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property NetPriceChangeFromClosingPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._NetPriceChangeFromClosingPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._NetPriceChangeFromClosingPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' It denotes Last trade quantity for a given scrip  (ALL)
        ''' </summary>
        ''' <returns>Int32 integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property LastTradeQuantity() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._LastTradeQuantity)
            End Get
            Set(ByVal value As Int32)
                Me._LastTradeQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' It denotes Last trade time for a given scrip  (ALL)
        ''' </summary>
        ''' <returns>Datetime (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Int32 Bytes Will Be Expected, 
        ''' Int32 to DateTime (Datetime conversion will be performed automatically </remarks>
        Public Property LastTradeTime() As DateTime
            Get
                ' The wire holds the exchange's 1980-based seconds count. Its bytes must be
                ' swapped to host order before the helper turns it into a DateTime.
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(Me._LastTradeTime))
            End Get
            Set(ByVal value As DateTime)
                ' Converted to the 1980-based count first and swapped last, the reverse of the
                ' getter.
                Me._LastTradeTime = IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        ''' <summary>
        ''' It denotes Average trade price for a given scrip  (ALL)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property AverageTradePrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._AverageTradePrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._AverageTradePrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Auction number for a given scrip (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>short integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property AuctionNumber() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._AuctionNumber)
            End Get
            Set(ByVal value As Int16)
                Me._AuctionNumber = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Auction status for the stock (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>short integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property AuctionStatus() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._AuctionStatus)
            End Get
            Set(ByVal value As Int16)
                Me._AuctionStatus = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Initiator type (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>short integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property InitiatorType() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._InitiatorType)
            End Get
            Set(ByVal value As Int16)
                Me._InitiatorType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Initiator price (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property InitiatorPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._InitiatorPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._InitiatorPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Initiator quantity (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>Int32 integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property InitiatorQuantity() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._InitiatorQuantity)
            End Get
            Set(ByVal value As Int32)
                Me._InitiatorQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Auction price (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property AuctionPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._AuctionPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._AuctionPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Auction quantity (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>Int32 integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property AuctionQuantity() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._AuctionQuantity)
            End Get
            Set(ByVal value As Int32)
                Me._AuctionQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Buy order is valid or not for total quantity (ONLY GREEN CARD)
        ''' </summary>
        ''' <returns>short integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property BbTotalBuyFlag() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._BbTotalBuyFlag)
            End Get
            Set(ByVal value As Int16)
                Me._BbTotalBuyFlag = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Sell order is valid or not for total quantity (ONLY GREEN CARD)
        ''' </summary>
        ''' <returns>short integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property BbTotalSellFlag() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._BbTotalSellFlag)
            End Get
            Set(ByVal value As Int16)
                Me._BbTotalSellFlag = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Total buy quantity (ONLY GREEN CARD)
        ''' </summary>
        ''' <returns>long integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set. double and int64 conversion is used to save every byte.</remarks>
        Public Property TotalBuyQuantity() As Int64
            Get
                ' The wire field carries the eight bytes of an IEEE double, not an integer. The
                ' bytes are swapped to host order, reinterpreted as a Double, then rounded to
                ' Int64. For 1000 the host-order bits are 0x408F400000000000, so reading the
                ' private field as a plain count gives a huge number.
                Return CType(BitConverter.Int64BitsToDouble((IPAddress.NetworkToHostOrder(Me._TotalBuyQuantity))), Int64)
            End Get
            Set(ByVal value As Int64)
                ' The Int64 passes through Double before its bits are stored. Quantities above
                ' 2^53 (9,007,199,254,740,992) are rounded to the nearest representable double and
                ' do not read back exactly.
                Me._TotalBuyQuantity = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CType(value, Double)))
            End Set
        End Property

        ''' <summary>
        ''' Total Sell quantity (ONLY GREEN CARD)
        ''' </summary>
        ''' <returns>long integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set. double and int64 conversion is used to save every byte.</remarks>
        Public Property TotalSellQuantity() As Int64
            Get
                ' Decoded the same way as TotalBuyQuantity: swap, reinterpret as Double, round to
                ' Int64.
                Return CType(BitConverter.Int64BitsToDouble((IPAddress.NetworkToHostOrder(Me._TotalSellQuantity))), Int64)
            End Get
            Set(ByVal value As Int64)
                ' Same Double round trip as TotalBuyQuantity, with the same loss above 2^53.
                Me._TotalSellQuantity = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CType(value, Double)))
            End Set
        End Property

        ''' <summary>
        ''' Previous day close price in paisa (BROADCAST)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property ClosingPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._ClosingPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._ClosingPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' open price in paisa (BROADCAST)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property OpenPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._OpenPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._OpenPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' High price in paisa (BROADCAST)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property HighPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._HighPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._HighPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Low price in paisa (BROADCAST)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property LowPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._LowPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._LowPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

    End Structure

#End Region

#Region " BC-MARKET_WATCH_RESPONSE (4320) "

    ''' <summary>
    ''' Market watch broadcast: a broadcast header, a record count and five fixed record slots.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BROADCAST_INQUIRY_RESPONSE_NC

        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC

        ''' <summary>
        ''' Network order like every other private numeric field here.
        ''' </summary>
        Private _NumberOfRecords As Int16

        ''' <summary>
        ''' The layout always carries five slots; NumberOfRecords is a separate field and does not
        ''' change the marshalled size.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> _
        Public MarketWatchBroadcast As MARKETWATCHBROADCAST_NC()

        Public Property NumberOfRecords() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._NumberOfRecords)
            End Get
            Set(ByVal value As Int16)
                Me._NumberOfRecords = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' One market watch record, keyed by token.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MARKETWATCHBROADCAST_NC

        Private _Token As Int16

        <MarshalAs(UnmanagedType.Struct)> Public MARKET_WISE_INFORMATION As MARKET_WISE_INFORMATION_NC()

        Public Property Token() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._Token)
            End Get
            Set(ByVal value As Int16)
                Me._Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Net order book figures for one market. Prices are paisa on the wire and rupees through the
    ''' properties.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MARKET_WISE_INFORMATION_NC
        <MarshalAs(UnmanagedType.Struct)> Public MBO_MBP_INDICATOR As MBO_MBP_INDICATOR_NC

        Private _BuyVolume As Int32     ' net order book buy volume
        Private _BuyPrice As Int32      ' net order book buy price
        Private _SellVolume As Int32    ' net order book sell volume
        Private _SellPrice As Int32     ' net order book sell price
        Private _LastTradePrice As Int32 ' last trade price
        Private _LastTradeTime As Int32  ' last trade time

        Public Property BuyVolume() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._BuyVolume)
            End Get
            Set(ByVal value As Int32)
                Me._BuyVolume = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property BuyPrice() As Single
            Get
                ' 12345 on the wire reads as 123.45 rupees.
                Return CSng(IPAddress.NetworkToHostOrder(Me._BuyPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._BuyPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property SellVolume() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._SellVolume)
            End Get
            Set(ByVal value As Int32)
                Me._SellVolume = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property SellPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._SellPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._SellPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property LastTradePrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._LastTradePrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._LastTradePrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property LastTradeTime() As DateTime
            Get
                ' The 1980-based seconds count is swapped to host order before conversion.
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(Me._LastTradeTime))
            End Get
            Set(ByVal value As DateTime)
                Me._LastTradeTime = IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

    End Structure

#End Region

#Region " BC-CALL_AUCTION_MBP (43122) "

    'used for call auction
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BCAST_CALL_AUCTION_MBP_NC

        ''' <summary>
        ''' Broadcast header embedded inline at the start of the message.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC
        Private _NoOfRecords As Int16
        ''' <summary>
        ''' The layout always reserves two record slots regardless of NoOfRecords.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public CALL_AUCTION_MBP_DATA As CALL_AUCTION_MBP_DATA_NC()

        Public Property NoOfRecords() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._NoOfRecords)
            End Get
            Set(ByVal value As Int16)
                Me._NoOfRecords = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Call auction variant of the depth record. It adds IndicativeTradedQty after the traded
    ''' volume and carries FirstOpenPrice in place of the auction block of
    ''' INTERACTIVE_ONLY_MBP_DATA_NC, so the two records cannot share offsets.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure CALL_AUCTION_MBP_DATA_NC
        Private _Token As Int16                      ' Token of the scrip
        Private _BookType As Int16                   ' book type
        Private _TradingStatus As Int16              ' Trading status of the scrip
        Private _VolumeTradedToday As Int32          ' Total Volume traded today in number of shares
        ''' <summary>
        ''' Because of this field, LastTradedPrice through AverageTradePrice sit four bytes further
        ''' along than in the interactive record.
        ''' </summary>
        Private _IndicativeTradedQty As Int32        ' indicative traded quantity
        Private _LastTradedPrice As Int32            ' Last traded price for the scrip
        ''' <summary>
        ''' One byte on the wire, followed by one padding byte so the next Int32 starts on an even
        ''' offset.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _NetChangeIndicator As Byte()            ' (Positive [+] or Negative [-] Price change) from the previous close price 
        Private _NetPriceChangeFromClosingPrice As Int32 ' It denotes Net change in price from the close price 
        Private _LastTradeQuantity As Int32          ' It denotes Last trade quantity for a given scrip 
        Private _LastTradeTime As Int32              ' It denotes Last trade time for a given scrip
        Private _AverageTradePrice As Int32          ' It denotes Average trade price for a given scrip
        Private _FirstOpenPrice As Int32             ' First open price
        ''' <summary>
        ''' Ten depth entries are always marshalled, whatever the book holds.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
        Public RecordBuffer As MBP_INFORMATION_NC()
        Private _BbTotalBuyFlag As Int16             ' Buy order is valid or not for total quantity
        Private _BbTotalSellFlag As Int16            ' Sell order is valid or not for total quantity
        Private _TotalBuyQuantity As Int64           ' Total buy quantity
        Private _TotalSellQuantity As Int64          ' Total Sell quantity
        <MarshalAs(UnmanagedType.Struct)> Public MBP_INDICATOR As MBO_MBP_INDICATOR_NC
        Private _ClosingPrice As Int32               ' Previous day close price in paisa
        Private _OpenPrice As Int32                  ' Open Price in paisa
        Private _HighPrice As Int32                  ' High Price in paisa 
        Private _LowPrice As Int32                   ' Low Price in paisa

        ''' <summary>
        ''' Token of the script  (ALL)
        ''' </summary>
        ''' <returns>Short Int (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property Token() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._Token)
            End Get
            Set(ByVal value As Int16)
                Me._Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Book Type  (ALL)
        ''' </summary>
        ''' <returns>Short Int (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property BookType() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._BookType)
            End Get
            Set(ByVal value As Int16)
                Me._BookType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Trading Status of the script  (ALL)
        ''' </summary>
        ''' <returns>Short Int (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property TradingStatus() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._TradingStatus)
            End Get
            Set(ByVal value As Int16)
                Me._TradingStatus = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property


        ''' <summary>
        ''' Total Volume traded today in number of shares (ALL)
        ''' </summary>
        ''' <returns>Int32 integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property VolumeTradedToday() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._VolumeTradedToday)
            End Get
            Set(ByVal value As Int32)
                Me._VolumeTradedToday = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' indicative traded quantity (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>Int32 integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property IndicativeTradedQty() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._IndicativeTradedQty)
            End Get
            Set(ByVal value As Int32)
                Me._IndicativeTradedQty = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Last traded price for the scrip (ALL)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property LastTradedPrice() As Single
            Get
                ' Paisa on the wire, rupees here; Single precision limits apply as in the
                ' interactive record.
                Return CSng(IPAddress.NetworkToHostOrder(Me._LastTradedPrice) / 100)
            End Get
            Set(ByVal value As Single)
                ' CInt rounds to nearest, and values above 21,474,836.47 rupees throw
                ' OverflowException.
                Me._LastTradedPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' (Positive [+] or Negative [-] Price change) from the previous close price  (ALL)
        ''' </summary>
        ''' <returns>String</returns>
        ''' <remarks>No Conversions (Ascii String)</remarks>
        Public Property NetChangeIndicator() As String
            Get
                ' A space byte reads back as an empty string. A default-constructed structure has
                ' a Nothing array, and this throws.
                Return Trim(Encoding.ASCII.GetString(Me._NetChangeIndicator))
            End Get
            Set(ByVal Value As String)
                ' PadRight(2).Remove(1) always yields exactly one character, so the array matches
                ' the declared size. A Nothing value throws.
                Me._NetChangeIndicator = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' It denotes Net change in price from the close price  (ALL)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property NetPriceChangeFromClosingPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._NetPriceChangeFromClosingPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._NetPriceChangeFromClosingPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' It denotes Last trade quantity for a given scrip  (ALL)
        ''' </summary>
        ''' <returns>Int32 integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property LastTradeQuantity() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._LastTradeQuantity)
            End Get
            Set(ByVal value As Int32)
                Me._LastTradeQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' It denotes Last trade time for a given scrip  (ALL)
        ''' </summary>
        ''' <returns>Datetime (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Int32 Bytes Will Be Expected, 
        ''' Int32 to DateTime (Datetime conversion will be performed automatically </remarks>
        Public Property LastTradeTime() As DateTime
            Get
                ' Swap to host order before converting the 1980-based seconds count.
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(Me._LastTradeTime))
            End Get
            Set(ByVal value As DateTime)
                ' Converted to the 1980-based count first and swapped last.
                Me._LastTradeTime = IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        ''' <summary>
        ''' It denotes Average trade price for a given scrip  (ALL)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property AverageTradePrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._AverageTradePrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._AverageTradePrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' first open price (AUCTION MESSAGE)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property FirstOpenPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._FirstOpenPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._FirstOpenPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Buy order is valid or not for total quantity (ONLY GREEN CARD)
        ''' </summary>
        ''' <returns>short integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property BbTotalBuyFlag() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._BbTotalBuyFlag)
            End Get
            Set(ByVal value As Int16)
                Me._BbTotalBuyFlag = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Sell order is valid or not for total quantity (ONLY GREEN CARD)
        ''' </summary>
        ''' <returns>short integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set</remarks>
        Public Property BbTotalSellFlag() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._BbTotalSellFlag)
            End Get
            Set(ByVal value As Int16)
                Me._BbTotalSellFlag = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Total buy quantity (ONLY GREEN CARD)
        ''' </summary>
        ''' <returns>long integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set. double and int64 conversion is used to save every byte.</remarks>
        Public Property TotalBuyQuantity() As Int64
            Get
                ' The wire field is a double's bit pattern; it is swapped, reinterpreted as Double
                ' and rounded to Int64, as in the interactive record.
                Return CType(BitConverter.Int64BitsToDouble((IPAddress.NetworkToHostOrder(Me._TotalBuyQuantity))), Int64)
            End Get
            Set(ByVal value As Int64)
                ' Passes through Double, so counts above 2^53 are rounded before their bits are
                ' stored.
                Me._TotalBuyQuantity = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CType(value, Double)))
            End Set
        End Property

        ''' <summary>
        ''' Total Sell quantity (ONLY GREEN CARD)
        ''' </summary>
        ''' <returns>long integer (Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set. double and int64 conversion is used to save every byte.</remarks>
        Public Property TotalSellQuantity() As Int64
            Get
                ' Same double-bit decoding as TotalBuyQuantity.
                Return CType(BitConverter.Int64BitsToDouble((IPAddress.NetworkToHostOrder(Me._TotalSellQuantity))), Int64)
            End Get
            Set(ByVal value As Int64)
                ' Same Double round trip, with the same loss above 2^53.
                Me._TotalSellQuantity = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CType(value, Double)))
            End Set
        End Property

        ''' <summary>
        ''' Previous day close price in paisa (BROADCAST)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property ClosingPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._ClosingPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._ClosingPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property


        ''' <summary>
        ''' open price in paisa (BROADCAST)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property OpenPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._OpenPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._OpenPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property


        ''' <summary>
        ''' High price in paisa (BROADCAST)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property HighPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._HighPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._HighPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Low price in paisa (BROADCAST)
        ''' </summary>
        ''' <returns>int integer (Paisa to Rupee :: Network to Host Order will be performed.)</returns>
        ''' <remarks>Host to Network order conversion will be performed on set :: Float Amount Will Be Expected, 
        ''' Rupee to Paisa conversion will be performed automatically </remarks>
        Public Property LowPrice() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._LowPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._LowPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

    End Structure

#End Region

#Region " BC-CA_MW (4304) "

    ''' <summary>
    ''' Call auction market watch: header, count, then five CA_MW_NC records.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BROADCAST_CA_MW_NC

        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC

        Private _NumberOfRecords As Int16

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> _
        Public MarketWatchBroadcast As CA_MW_NC()

        Public Property NumberOfRecords() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._NumberOfRecords)
            End Get
            Set(ByVal value As Int16)
                Me._NumberOfRecords = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Like MARKETWATCHBROADCAST_NC, but with a market type after the token and a single embedded
    ''' record rather than an array.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure CA_MW_NC

        Private _Token As Int16

        Private _MktType As Int16

        ''' <summary>
        ''' A structure field without MarshalAs is embedded inline, so its bytes follow MktType
        ''' directly.
        ''' </summary>
        Public MARKET_WISE_INFORMATION As MARKET_WISE_INFORMATION_NC

        Public Property Token() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._Token)
            End Get
            Set(ByVal value As Int16)
                Me._Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property MktType() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._MktType)
            End Get
            Set(ByVal value As Int16)
                Me._MktType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property


    End Structure
#End Region

#Region " BC-MS_SEC_OPEN (14103) "

    ''' <summary>
    ''' Security open message. It starts with MSG_HDR_NC rather than the broadcast header used by
    ''' the other messages here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_SEC_OPEN_MSGS_NC

        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC

        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC

        Private _Token As Int16              ' scrip id

        Private _OpeningPrice As Int32 ' opening auction price

        Public Property Token() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._Token)
            End Get
            Set(ByVal value As Int16)
                Me._Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property OpeningPrice() As Single
            Get
                ' Opening auction price is paisa on the wire and is returned in rupees.
                Return CSng(IPAddress.NetworkToHostOrder(Me._OpeningPrice) / 100)
            End Get
            Set(ByVal value As Single)
                Me._OpeningPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
    End Structure

#End Region

#Region " BC-INDICES (4111) "

    ''' <summary>
    ''' Index broadcast: header, count and six fixed index slots.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BROADCAST_INDICES_NC

        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC

        Private _NumberOfRecords As Int16

        ''' <summary>
        ''' Six slots are always marshalled, whatever NumberOfRecords says.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> _
        Public Indices As Indices_NC()

        Public Property NumberOfRecords() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._NumberOfRecords)
            End Get
            Set(ByVal value As Int16)
                Me._NumberOfRecords = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' One index record of 72 bytes. The name takes offsets 0 to 20, padding 21, the ten Int32
    ''' fields 22 to 61, market capitalisation 62 to 69, then the sign and filler bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure Indices_NC
        ''' <summary>
        ''' 21 bytes. With Pack:=2 one padding byte follows, so IndexValue starts at offset 22.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=21)> Private _IndexName As Byte() ' Index name
        Private _IndexValue As Int32 ' current index value
        Private _HighIndexValue As Int32 ' high index value
        Private _LowIndexValue As Int32 ' low index value
        Private _OpeningIndex As Int32 ' open index value
        Private _ClosingIndex As Int32 ' close index value
        Private _PercentChange As Int32 ' % age change from previous close
        Private _YearlyHigh As Int32 ' year to date high
        Private _YearlyLow As Int32 ' year to date low
        Private _NoOfUpmoves As Int32 ' number of stocks advanced
        Private _NoOfDownmoves As Int32 ' number of stocks declined
        Private _MarketCapitalisation As Int64 ' total market capitalisation
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _NetChangeIndicator As Byte() ' (Negative or Positive price change)sign from close price
        ''' <summary>
        ''' Explicit pad byte after the sign; together they make up the last two bytes of the
        ''' 72-byte record.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Filler As Byte() 'dummy byte

        Public Property IndexName() As String
            Get
                ' On a default-constructed structure the array is Nothing and GetString throws.
                Return Trim(Encoding.ASCII.GetString(Me._IndexName))
            End Get
            Set(ByVal Value As String)
                ' PadRight(22).Remove(21) yields exactly 21 characters: shorter names are
                ' space-padded and longer ones are cut. "ABC" becomes "ABC" followed by 18 spaces,
                ' which the getter trims away. A Nothing value throws.
                Me._IndexName = Encoding.ASCII.GetBytes(Value.PadRight(22).Remove(21))
            End Set
        End Property

        Public Property IndexValue() As Single
            Get
                ' Index values are held in hundredths, so 1234567 on the wire reads as 12345.67.
                Return CSng(IPAddress.NetworkToHostOrder(Me._IndexValue) / 100)
            End Get
            Set(ByVal Value As Single)
                ' Multiplied by 100 and rounded to nearest; values beyond Int32 range after
                ' scaling throw OverflowException.
                Me._IndexValue = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        Public Property HighIndexValue() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._HighIndexValue) / 100)
            End Get
            Set(ByVal Value As Single)
                Me._HighIndexValue = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        Public Property LowIndexValue() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._LowIndexValue) / 100)
            End Get
            Set(ByVal Value As Single)
                Me._LowIndexValue = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        Public Property OpeningIndex() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._OpeningIndex) / 100)
            End Get
            Set(ByVal Value As Single)
                Me._OpeningIndex = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        Public Property ClosingIndex() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._ClosingIndex) / 100)
            End Get
            Set(ByVal Value As Single)
                Me._ClosingIndex = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        Public Property PercentChange() As Single
            Get
                ' The percentage is held in hundredths, so 125 on the wire reads as 1.25.
                Return CSng(IPAddress.NetworkToHostOrder(Me._PercentChange) / 100)
            End Get
            Set(ByVal Value As Single)
                Me._PercentChange = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        Public Property YearlyHigh() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._YearlyHigh) / 100)
            End Get
            Set(ByVal Value As Single)
                Me._YearlyHigh = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        Public Property YearlyLow() As Single
            Get
                Return CSng(IPAddress.NetworkToHostOrder(Me._YearlyLow) / 100)
            End Get
            Set(ByVal Value As Single)
                Me._YearlyLow = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

        Public Property NoOfUpmoves() As Int32
            Get
                ' Plain count; no scaling, only the byte swap.
                Return IPAddress.NetworkToHostOrder(Me._NoOfUpmoves)
            End Get
            Set(ByVal Value As Int32)
                Me._NoOfUpmoves = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property NoOfDownmoves() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(Me._NoOfDownmoves)
            End Get
            Set(ByVal Value As Int32)
                Me._NoOfDownmoves = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property MarketCapitalisation() As Double
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(Me._MarketCapitalisation))
            End Get
            Set(ByVal Value As Double)
                Me._MarketCapitalisation = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property

        Public Property NetChangeIndicator() As String
            Get
                Return Trim(Encoding.ASCII.GetString(Me._NetChangeIndicator))
            End Get
            Set(ByVal Value As String)
                ' Always stores exactly one byte, as the layout requires; a Nothing value throws.
                Me._NetChangeIndicator = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property Filler() As String
            Get
                ' A space reads back as empty. On a default-constructed structure the array is
                ' Nothing and this throws.
                Return Trim(Encoding.ASCII.GetString(Me._Filler))
            End Get
            Set(ByVal Value As String)
                ' Same one-character rule as NetChangeIndicator.
                Me._Filler = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property


    End Structure


#End Region

#Region " BC_INDUSTRY_WISE_INDICES (43131) "

    ''' <summary>
    ''' Industry-wise index broadcast: header, count and a single embedded IndicesBII_NC.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure Broadcast_Industry_Indices_NC

        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC

        Private _NumberOfRecords As Int16

        ''' <summary>
        ''' One record embedded inline rather than an array.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public Indices As IndicesBII_NC

        Public Property NumberOfRecords() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(Me._NumberOfRecords)
            End Get
            Set(ByVal value As Int16)
                Me._NumberOfRecords = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Partial Public Structure IndicesBII_NC
        ''' <summary>
        ''' 21-byte name as in Indices_NC; one padding byte follows before the Int32.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=21)> Private _IndustryName As Byte() ' Index name
        Private _IndexValue As Int32 ' current index value

    End Structure

#End Region

End Module
