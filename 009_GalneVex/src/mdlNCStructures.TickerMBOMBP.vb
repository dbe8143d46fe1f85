' Defines fixed-layout structures that mirror broadcast messages byte for byte, so a received
' buffer can be marshaled straight into them and a filled structure can be marshaled back out.
' Each private field holds its value exactly as it sits on the wire, in big-endian order. The
' public properties convert on every read and write with IPAddress.NetworkToHostOrder and
' HostToNetworkOrder, so callers see host-order numbers while the field stays in wire order.
' Prices travel as whole hundredths and are scaled by 100. Text travels as fixed-width ASCII byte
' arrays padded with spaces, and flag bytes are exposed as bit tests. Message structures nest a
' broadcast header, security info, a destination and record structures declared here, so each
' nested type must keep its size for the outer offsets to stay right.
Option Strict On

Imports ClassLibrary.mdlCommon
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Module mdlNCStructures

#Region "Structures"

    Partial Public Structure BROADCAST_LIMIT_EXCEEDED_NC

        ''' <summary>
        ''' The setter forces the text to exactly five characters before encoding. "AB" becomes "AB
        ''' " through PadRight(6).Remove(5), and "ABCDEFG" is cut to "ABCDE", so the byte array is
        ''' always five bytes long. A Nothing value throws on PadRight. The getter's Trim removes
        ''' the padding spaces again, so "AB" round-trips as "AB".
        ''' </summary>
        Public Property CounterBrokerCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CounterBrokerCode))
            End Get
            Set(ByVal value As String)
                _CounterBrokerCode = Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property

        ''' <summary>
        ''' Short values are stored byte-swapped. On a little-endian host, setting 1 stores 256 in
        ''' the field (bytes 00 01), and the getter swaps that back to 1. Code that reads or writes
        ''' the private field directly skips this swap and sees the wire value.
        ''' </summary>
        Public Property WarningType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_WarningType)
            End Get
            Set(ByVal value As Short)
                _WarningType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Int32 values follow the same rule as the Short ones: all four bytes are reversed on a
        ''' little-endian host, so 1 is held in the field as 16777216.
        ''' </summary>
        Public Property TradeNumber() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_TradeNumber)
            End Get
            Set(ByVal value As Integer)
                _TradeNumber = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Prices are carried as integer hundredths. Setting 123.45 multiplies to about 12345 in
        ''' single precision, and CInt rounds that to the nearest whole number, 12345, before the
        ''' swap. Reading divides 12345 by 100 as a Double and narrows the result to Single. Digits
        ''' past the second decimal are rounded away, and magnitudes above about 21474836.47
        ''' overflow CInt and throw.
        ''' </summary>
        Public Property TradePrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_TradePrice) / 100)
            End Get
            Set(ByVal value As Single)
                _TradePrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property TradeVolume() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_TradeVolume)
            End Get
            Set(ByVal value As Integer)
                _TradeVolume = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' This is a one-character field. PadRight(2).Remove(1) keeps only the first character, or
        ''' a single space for an empty string, and that space reads back as an empty string after
        ''' Trim.
        ''' </summary>
        Public Property Final() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Final))
            End Get
            Set(ByVal value As String)
                _Final = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' Sequential layout with Pack 2 keeps the members in declaration order with at most two-byte
    ''' alignment. Int32 members may therefore start on any even offset, and marshaled sizes match
    ''' the packed wire layout rather than natural alignment.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_AUCTION_INQ_DATA_NC

        <MarshalAs(UnmanagedType.Struct)> _
        Public MsgHeader As BCAST_HEADER_NC
        ''' <summary>
        ''' This field is kept in network order, so use NumberOfRecords. Exactly one
        ''' ST_AUCTION_INQ_INFO record is embedded, whatever count this field reports.
        ''' </summary>
        Private _NumberOfRecords As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public ST_AUCTION_INQ_INFO As ST_AUCTION_INQ_INFO_NC

        Public Property NumberOfRecords() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Short)
                _NumberOfRecords = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' There are no single-byte members here, so with Pack 2 the fields land exactly at the offsets
    ''' in the table below. Four Shorts fill bytes 0 to 7, six Int32 values fill 8 to 31, and the
    ''' settlement Short sits at 32, for 34 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_AUCTION_INQ_INFO_NC
        '--------------------------------------------------------------
        'AUCTION INQUIRY INFO MBO/MBP
        '--------------------------------------------------------------
        'Name           Type(Size) Offset Description
        '--------------------------------------------------------------
        'TOKEN          S16         0 Unique number for contract
        'AUCTIONNO      S16         2 Auction number for particular token
        'AUCTION_STAU   S16         4 Auction status 
        '                               1. Non -zero - others
        '                               2. 0 - sealed bid
        'REQUESTERTYPE  S16         6 Requestor type
        '                               P - Partcipant
        '                               C - Client
        '                               M - Market maker
        'TOTBUYQTY      S32         8 Best Quantity buy limit at full depth (in case of partial auction)
        '                               Quantity for specified volume in case of ST_FILL_AND_KILL
        'BESTBUYPRICE   S32        12 Best price at which buy available in market
        'TOTSELLQTY     S32        16 Best Quantity buy limit at full depth (in case of partial auction)
        '                               Quantity for specified volume in case of ST_FILL_AND_KILL
        'BESTSELLPRICE  S32        20 Best price at which sell available in the market
        'AUCTIONPRICE   S32        24 Price at which auction Outcome
        'AUCTION_QTY    S32        28 Total quantity matched at above buy\sell price
        'SETTLEMENT     S16        32 Settlement period. Relevent if Auction_Status 0 [2]
        '--------------------------------------------------------------
        Private _Token As Short
        Private _AuctionNumber As Short
        Private _AuctionStatus As Short
        ''' <summary>
        ''' This occupies the REQUESTERTYPE slot at offset 6 and is handled as a two-byte number,
        ''' not as a character.
        ''' </summary>
        Private _InitiatorType As Short
        ''' <summary>
        ''' Quantities are plain counts and are only byte-swapped. Only the price fields in this
        ''' structure are scaled by 100.
        ''' </summary>
        Private _TotalBuyQty As Int32
        Private _BestBuyPrice As Int32
        Private _TotalSellQty As Int32
        Private _BestSellPrice As Int32
        Private _AuctionPrice As Int32
        Private _AuctionQty As Int32
        Private _SettlementPeriod As Short

        Public Property Token() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Short)
                _Token = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property AuctionNumber() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal value As Short)
                _AuctionNumber = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property AuctionStatus() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_AuctionStatus)
            End Get
            Set(ByVal value As Short)
                _AuctionStatus = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property InitiatorType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_InitiatorType)
            End Get
            Set(ByVal value As Short)
                _InitiatorType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property TotalBuyQty() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_TotalBuyQty)
            End Get
            Set(ByVal value As Integer)
                _TotalBuyQty = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The same hundredths scaling applies as for the other prices: a host-order wire value of
        ''' 9950 reads back as 99.5.
        ''' </summary>
        Public Property BestBuyPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_BestBuyPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _BestBuyPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property TotalSellQty() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_TotalSellQty)
            End Get
            Set(ByVal value As Integer)
                _TotalSellQty = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property BestSellPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_BestSellPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _BestSellPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' AuctionPrice is scaled the same way. Setting 250.5 stores 25050 in swapped form.
        ''' </summary>
        Public Property AuctionPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_AuctionPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _AuctionPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property AuctionQty() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_AuctionQty)
            End Get
            Set(ByVal value As Integer)
                _AuctionQty = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The settlement period is a plain two-byte number with no scaling.
        ''' </summary>
        Public Property SettlementPeriod() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_SettlementPeriod)
            End Get
            Set(ByVal value As Short)
                _SettlementPeriod = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' The table's offsets count from the auction number. In the marshaled layout that field comes
    ''' after MsgHeader and SEC_INFO, and BROADCAST_DESTINATION follows the action code.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure AUCTION_STATUS_CHANGE_NC
        '--------------------------------------------------------------
        'AUCTIONS STATUS CHANGE IN MBP/MBO
        '--------------------------------------------------------------
        'Name           Type(Size)  Offset  Description
        '--------------------------------------------------------------
        'AUCTION_No     S16         0   Unique Auction Number
        'AUCTION_STATUS C1          2   A openning of Auction
        '                               B For Closing of Auction
        'ACTION CODE    C3          3   Action Code
        '--------------------------------------------------------------
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As BCAST_HEADER_NC
        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
        Private _AuctionNumber As Short
        ''' <summary>
        ''' ByValArray with SizeConst makes the array marshal inline as exactly one byte, and the
        ''' setter always supplies an array of that length. On a freshly created structure the array
        ''' is Nothing until it is unmarshaled or set, and Encoding.GetString throws on a Nothing
        ''' array.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _AuctionStatus() As Byte
        ''' <summary>
        ''' The one-byte status and the three-byte code sit back to back with byte alignment, four
        ''' bytes in total. The member that follows them therefore stays on the same even offset it
        ''' would have without them.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _ActionCode() As Byte
        <MarshalAs(UnmanagedType.Struct)> Public BROADCAST_DESTINATION As BROADCAST_DESTINATION_NC

        Public Property AuctionNumber() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal value As Short)
                _AuctionNumber = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Single bytes need no byte-order conversion. The getter only decodes ASCII and trims, so
        ''' a stored "A" reads as "A" and a stored space reads as an empty string.
        ''' </summary>
        Public Property AuctionStatus() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_AuctionStatus))
            End Get
            Set(ByVal value As String)
                _AuctionStatus = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' The setter pads or cuts to exactly three characters with PadRight(4).Remove(3): "X1"
        ''' becomes "X1 " and "ABCD" becomes "ABC", matching the three-byte array.
        ''' </summary>
        Public Property ActionCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ActionCode))
            End Get
            Set(ByVal value As String)
                _ActionCode = Encoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The fixed part ends with a two-byte length and a 239-byte message buffer. The whole message
    ''' body always marshals at full size, however short the text is.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure CHANGE_OF_MARKET_STATUS_NC
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC
        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
        Private _MarketType As Short
        <MarshalAs(UnmanagedType.Struct)> Public BROADCAST_DESTINATION As BROADCAST_DESTINATION_NC
        Private _BroadcastMessageLength As Short
        ''' <summary>
        ''' This field marshals inline as exactly 239 bytes. The setter always produces that many,
        ''' padding with spaces.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> Private _BroadcastMessage() As Byte

        Public Property MarketType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal value As Short)
                _MarketType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' BroadcastMessageLength is only byte-swapped. Nothing in this structure ties it to the
        ''' text held in BroadcastMessage.
        ''' </summary>
        Public Property BroadcastMessageLength() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_BroadcastMessageLength)
            End Get
            Set(ByVal value As Short)
                _BroadcastMessageLength = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The getter decodes all 239 bytes and trims surrounding spaces without consulting
        ''' BroadcastMessageLength, so any non-space bytes beyond the stated length stay in the
        ''' result. The setter pads or cuts the text to exactly 239 characters and leaves
        ''' BroadcastMessageLength unchanged, so callers set that field themselves.
        ''' </summary>
        Public Property BroadcastMessage() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BroadcastMessage))
            End Get
            Set(ByVal value As String)
                _BroadcastMessage = Encoding.ASCII.GetBytes(value.PadRight(240).Remove(239))
            End Set
        End Property

        ''' <summary>
        ''' Builds one comma-separated line in wire order: header, security info, market type,
        ''' destination, message length and message. The nested parts contribute whatever their own
        ''' ToString returns. The numbers come from the properties, so they appear in host order and
        ''' with their text trimmed.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder
            sb.Append(BCAST_HEADER.ToString).Append(",").Append(SEC_INFO.ToString).Append(",").Append(MarketType).Append(",")
            sb.Append(BROADCAST_DESTINATION.ToString).Append(",")
            sb.Append(BroadcastMessageLength).Append(",").Append(BroadcastMessage)
            Return sb.ToString
        End Function
    End Structure

    ''' <summary>
    ''' This carries the usual header, security info and market type, followed by a reserved Short
    ''' and the action code held as a TransactionCode enum.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure SECURITY_TRADING_STATUS_CHANGE_NC
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC
        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
        Private _MarketType As Short
        ''' <summary>
        ''' Reserved and ActionCode are public fields with no byte-order conversion. Their in-memory
        ''' values are the wire bytes as this host reads them, and ActionCode takes the size of the
        ''' enum's underlying type.
        ''' </summary>
        Public Reserved As Short
        Public ActionCode As TransactionCode

        Public Property MarketType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal value As Short)
                _MarketType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The action code is written as its enum name followed by its numeric value in brackets.
        ''' If the raw value matches no enum member, Enum.ToString returns the number itself, so the
        ''' number appears twice, as in "7[7]".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder
            sb.Append(BCAST_HEADER.ToString).Append(",").Append(SEC_INFO.ToString).Append(",").Append(MarketType).Append(",")
            sb.Append(ActionCode.ToString).Append("[").Append(CShort(ActionCode)).Append("]")
            Return sb.ToString
        End Function
    End Structure

    ''' <summary>
    ''' This holds the header, a record count and exactly one embedded ticker record, whatever the
    ''' count says.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure TICKER_TRADE_DATA_NC
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC
        Private _NumberOfRecords As Short
        <MarshalAs(UnmanagedType.Struct)> Public TICKER_INDEX_INFORMATION As TICKER_INDEX_INFORMATION_NC


        Public Property NumberOfRecords() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Short)
                _NumberOfRecords = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' With Pack 2 the members sit at offsets 0, 2, 4, 8 and 12, giving 16 bytes per record.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure TICKER_INDEX_INFORMATION_NC
        Private _Token As Short         'Contract Identifier 
        Private _MarketType As Short    'Markey type of Contract, Normal(N) Spot(S), Auction(A), Rolling Settlement(W), Corrective(C), Odd-Lot(O), and Primary Clearing(P) markets.
        Private _FillPrice As Int32     'Last/Fill Price
        Private _FillVolume As Int32    'Last/Fill Volume
        Private _MarketIndexValue As Int32 'Current market-index value

        Public Property Token() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Short)
                _Token = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property MarketType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal value As Short)
                _MarketType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Fill prices use hundredths: a host-order wire value of 10025 reads as 100.25.
        ''' </summary>
        Public Property FillPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_FillPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _FillPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property FillVolume() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_FillVolume)
            End Get
            Set(ByVal value As Integer)
                _FillVolume = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The index value uses the same hundredths scaling as prices, so a host-order wire value
        ''' of 1234567 reads as 12345.67. Setting it runs through CInt with the same overflow limit.
        ''' </summary>
        Public Property MarketIndexValue() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_MarketIndexValue) / 100)
            End Get
            Set(ByVal value As Single)
                _MarketIndexValue = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The members appear in this order: header, the interactive MBO block, ten fixed MBP entries,
    ''' the two total-display flags, two eight-byte totals, the indicator bytes and four day prices.
    ''' Every numeric field after the arrays is reached through a converting property.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BROADCAST_MBO_MBP_NC
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC
        <MarshalAs(UnmanagedType.Struct)> Public INTERACTIVE_MBO_DATA As INTERACTIVE_MBO_DATA_NC
        ''' <summary>
        ''' The array always marshals inline as ten entries of MBP_INFORMATION_NC, 12 bytes each.
        ''' Its elements carry wire-order fields, so read them through the element properties.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public MBPBUFFER() As MBP_INFORMATION_NC 'This field is 140-byets long. Contains information about the MBP (Market by price) parameters

        'These fields indicate whether or not total row display (buy/sell) will be shown. Variable is 2 -byetes long. 
        '0: total not to be displayed
        '1: total should be displayed
        Private _BbTotalBuyFlag As Short
        Private _BbTotalSellFlag As Short

        'Sum of orders for above given price.More populated data is as below:
        '- This field should be used, if the field total quantity is greater than 4,294,967,295(0xFFFFFFFF). Else, the Quantity field should be used.
        '- Total volume of buy/sell orders, Taking in description for example, for Price 300 if there are two orders of Volume 100 and 340 then these fields (this field and 'Quantity' field are exclusive of each other) will have total 100+340=440
        Private _TotalBuyQuantity As Long
        ''' <summary>
        ''' Although declared as Long, these eight bytes hold the bit pattern of an IEEE double in
        ''' network order. See TotalBuyQuantity for the conversion.
        ''' </summary>
        Private _TotalSellQuantity As Long


        'Trading ticker indicator. Relevent details given below:
        '- Trading tickers can be used for allowing or disallowing ITCH to display directional arrow on the ticker 
        '- Isalways associated with the ticker data 
        <MarshalAs(UnmanagedType.Struct)> Public MBO_MBP_INDICATOR As MBO_MBP_INDICATOR_NC

        'Yesterday closing price .It is the closing price of previous day of the contract.
        Private _ClosingPrice As Int32
        'Opening price. It is the opening price of current day of the contract.
        Private _OpenPrice As Int32 'S32
        'Day's highest price
        Private _HighPrice As Int32 'S32
        'Day's lowest price
        Private _LowPrice As Int32

        ''' <summary>
        ''' This flag is a plain two-byte number, byte-swapped only. Per the comment above it, 0
        ''' hides the total row and 1 shows it.
        ''' </summary>
        Public Property BbTotalBuyFlag() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_BbTotalBuyFlag)
            End Get
            Set(ByVal value As Short)
                _BbTotalBuyFlag = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property BbTotalSellFlag() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_BbTotalSellFlag)
            End Get
            Set(ByVal value As Short)
                _BbTotalSellFlag = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The Long is widened to Double, its raw bits are taken with DoubleToInt64Bits, and those
        ''' eight bytes are swapped. Setting 440 yields the double 440.0, whose bits are
        ''' 0x407B800000000000 before the swap. Reading swaps back, reinterprets the bits as a
        ''' Double and rounds with CLng. Because the value passes through a Double, quantities are
        ''' exact only up to 2^53.
        ''' </summary>
        Public Property TotalBuyQuantity() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(Net.IPAddress.NetworkToHostOrder(_TotalBuyQuantity)))
            End Get
            Set(ByVal value As Long)
                _TotalBuyQuantity = Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property

        Public Property TotalSellQuantity() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(Net.IPAddress.NetworkToHostOrder(_TotalSellQuantity)))
            End Get
            Set(ByVal value As Long)
                _TotalSellQuantity = Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property

        ''' <summary>
        ''' The four day prices below use hundredths scaling like every other price here: a
        ''' host-order 5000 reads as 50.
        ''' </summary>
        Public Property ClosingPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_ClosingPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _ClosingPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property OpenPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_OpenPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _OpenPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property HighPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_HighPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _HighPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property LowPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_LowPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _LowPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' These are two raw bytes, so no byte-order conversion is needed. The first byte carries the
    ''' flag bits, and the second only fills the structure out to two bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MBO_MBP_INDICATOR_NC
        <MarshalAs(UnmanagedType.U1)> _
        Public _Reserved1 As Byte
        <MarshalAs(UnmanagedType.U1)> _
        Private _Reserved2 As Byte

        ''' <summary>
        ''' Each property tests one bit of the first byte, and CBool turns any non-zero result into
        ''' True. A byte of 160 (0xA0) has bits 128 and 32 set, so LastTradeMore and Buy are True
        ''' while LastTradeLess, Sell and Reserved1 are False.
        ''' </summary>
        Public ReadOnly Property LastTradeMore() As Boolean
            Get
                Return CBool(CInt(_Reserved1) And 128)
            End Get
        End Property

        Public ReadOnly Property LastTradeLess() As Boolean
            Get
                Return CBool(CInt(_Reserved1) And 64)
            End Get
        End Property

        Public ReadOnly Property Buy() As Boolean
            Get
                Return CBool(CInt(_Reserved1) And 32)
            End Get
        End Property

        Public ReadOnly Property Sell() As Boolean
            Get
                Return CBool(CInt(_Reserved1) And 16)
            End Get
        End Property

        ''' <summary>
        ''' Despite its name, this property returns the bit with value 8 from the field _Reserved1.
        ''' The three lowest bits are not exposed by any property.
        ''' </summary>
        Public ReadOnly Property Reserved1() As Boolean
            Get
                Return CBool(CInt(_Reserved1) And 8)
            End Get
        End Property

    End Structure


    ''' <summary>
    ''' Pack 2 matters here. The fields up to LastTradedPrice fill bytes 0 to 13, the one-byte net
    ''' change indicator sits at 14, and a pad byte at 15 puts the next Int32 at offset 16.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure INTERACTIVE_MBO_DATA_NC

        'Unique Identifier for scrip.
        Private _Token As Short                     'S16

        'Currently, two types of book form, Full Depth and Interactive flag mechanism is available.
        Private _BookType As Short               'S16

        'Trading status of scrip.Notrade(0) ,Pre-open(1), Normal(2), Suspended(3) Closing(4), Pre-close(5) and Block(6)
        Private _TradingStatus As Short          'S16

        'Total quantity traded today until last trade . This field indicates total quantity traded today.
        Private _VolumeTradedToday As Int32          'S32

        'Last trade rate at which trade has taken place.
        Private _LastTradedPrice As Int32            'S32

        'Indicates the positive/negative net change from the closing price of previous day. 
        '+ - Positive 'N' - Negative 
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _NetChangeIndicator() As Byte            'C1

        'Difference between last trade price and previous day's closing price
        Private _NetPriceChangeFromClosingPrice As Int32     'S32

        'This field indicates last trade quantity
        Private _LastTradeQuantity As Int32      'S32

        'Last traded time 1st Jan,1980 00:00:00 Hrs GMT.(Number of seconds elapsed
        'since 1st Jan,1980 00:00:00 Hrs GMT. Please refer to the note below
        Private _LastTradeTime As Int32              'S32

        'This field indicates average traded price .This field can be sent in broadcast
        'and also can be inquirable field
        Private _AverageTradePrice As Int32          'S32

        'Auction number of scrip which is running currently
        Private _AuctionNumber As Short          'S16

        'Auction Status 0-Sealed Bid 1- Indicative 2- Final
        Private _AuctionStatus As Short          'S16

        'Initiator type such as participant, market maker and client
        Private _InitiatorType As Short          'S16

        'Initiator price indicates the price at which auction is initiated.
        Private _InitiatorPrice As Int32         'S32

        'Initiator quantity indicates the quantity for which auction is initiated
        Private _InitiatorQuantity As Int32      'S32

        'If auction status is final then auction price indicates outcome of auction
        'process.
        Private _AuctionPrice As Int32               'S32

        'Total quantity matched at above buy/sell price
        Private _AuctionQuantity As Int32            'S32

        'Yesterday's close price of scrip.
        Private _ClosingPrice As Int32               'S32

        'Opening Price of the contract
        Private _OpenPrice As Int32          'S32

        'Day's Highest Price
        Private _HighPrice As Int32                  'S32

        'Day's Lowest Price
        Private _LowPrice As Int32               'S32

        ''' <summary>
        ''' This always marshals inline as ten MBO_INFORMATION_NC entries of 16 bytes each, 160
        ''' bytes in all, placed after the last day price.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
        Public MBOBUFFER() As MBO_INFORMATION_NC  'This structure defined below


        Public Property Token() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Short)
                _Token = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property BookType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal value As Short)
                _BookType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property TradingStatus() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_TradingStatus)
            End Get
            Set(ByVal value As Short)
                _TradingStatus = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property VolumeTradedToday() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_VolumeTradedToday)
            End Get
            Set(ByVal value As Integer)
                _VolumeTradedToday = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property LastTradedPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_LastTradedPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _LastTradedPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' This is a single character from the one-byte array; the comment above lists "+" and "N".
        ''' The setter keeps only the first character, and a blank reads back as an empty string.
        ''' </summary>
        Public Property NetChangeIndicator() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_NetChangeIndicator))
            End Get
            Set(ByVal value As String)
                _NetChangeIndicator = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' The net change is a signed hundredths value, so a host-order -150 reads as -1.5. The
        ''' sign lives in the number as well as in NetChangeIndicator.
        ''' </summary>
        Public Property NetPriceChangeFromClosingPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_NetPriceChangeFromClosingPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _NetPriceChangeFromClosingPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property LastTradeQuantity() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_LastTradeQuantity)
            End Get
            Set(ByVal value As Integer)
                _LastTradeQuantity = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The wire holds a count of seconds. The getter swaps it to host order and hands it to
        ''' SecondsFrom1980ToDt, and the setter takes SecondsFrom1980 of the DateTime and swaps the
        ''' result. Any range or time-zone handling is whatever those two helpers do.
        ''' </summary>
        Public Property LastTradeTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(Net.IPAddress.NetworkToHostOrder(_LastTradeTime))
            End Get
            Set(ByVal value As DateTime)
                _LastTradeTime = Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        ''' <summary>
        ''' The average traded price is kept in hundredths, the same as the last traded price.
        ''' </summary>
        Public Property AverageTradePrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_AverageTradePrice) / 100)
            End Get
            Set(ByVal value As Single)
                _AverageTradePrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property AuctionNumber() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal value As Short)
                _AuctionNumber = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The auction status is a two-byte number here, unlike AUCTION_STATUS_CHANGE_NC, where it
        ''' is a one-character code.
        ''' </summary>
        Public Property AuctionStatus() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_AuctionStatus)
            End Get
            Set(ByVal value As Short)
                _AuctionStatus = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property InitiatorType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_InitiatorType)
            End Get
            Set(ByVal value As Short)
                _InitiatorType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' The initiator price uses hundredths. Setting 75.25 stores 7525 in swapped form.
        ''' </summary>
        Public Property InitiatorPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_InitiatorPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _InitiatorPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property InitiatorQuantity() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_InitiatorQuantity)
            End Get
            Set(ByVal value As Integer)
                _InitiatorQuantity = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property AuctionPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_AuctionPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _AuctionPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property AuctionQuantity() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_AuctionQuantity)
            End Get
            Set(ByVal value As Integer)
                _AuctionQuantity = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property ClosingPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_ClosingPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _ClosingPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property OpenPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_OpenPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _OpenPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property HighPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_HighPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _HighPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property LowPrice() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_LowPrice) / 100)
            End Get
            Set(ByVal value As Single)
                _LowPrice = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' With Pack 2 the layout is TraderId at 0, Qty at 2, Price at 6, the two-byte terms at 10 and
    ''' MinFillQty at 12, for 16 bytes per order. Qty and MinFillQty are plain counts, and Price is
    ''' in hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MBO_INFORMATION_NC
        'MBO BUFFER 720-byte long containing the information of 10 set of order details.
        Private _TraderId As Short                      'ClientIdentifier
        Private _Qty As Int32                          'Volume
        Private _Price As Int32                        'Price
        ''' <summary>
        ''' The nested terms structure is two raw bytes of flags, read bit by bit with no byte
        ''' swapping.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_MBO_MBP_TERMS As ST_MBO_MBP_TERMS_NC                  'ST_MBO_MBP_TERMS 
        Private _MinFillQty As Int32                   'Minimum Fill Quantity

        Public Property TraderId() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal value As Short)
                _TraderId = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property Qty() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_Qty)
            End Get
            Set(ByVal value As Integer)
                _Qty = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property Price() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_Price) / 100)
            End Get
            Set(ByVal value As Single)
                _Price = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MinFillQty() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_MinFillQty)
            End Get
            Set(ByVal value As Integer)
                _MinFillQty = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' This is two raw bytes. Only the first carries flags, and the second fills the structure out
    ''' to two bytes so the next Int32 starts on an even offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_MBO_MBP_TERMS_NC
        '---------------------------------------------------------------
        'MBO /MBP TERMS
        '---------------------------------------------------------------
        'Name      Type(size)  Offset  Description
        '---------------------------------------------------------------
        'MF_RES8    T8          0      MF - Market or Limit
        '                               AON - All or None
        '                               RESERVED
        '                               Bitwise - is used 
        '---------------------------------------------------------------
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte
        <MarshalAs(UnmanagedType.U1)> Private _Filler2 As Byte

        ''' <summary>
        ''' Each property masks one low bit of the first byte and compares it with that bit's value.
        ''' A byte of 3 makes MF and AON True and Filler1 False, and a byte of 4 makes only Filler1
        ''' True.
        ''' </summary>
        Public ReadOnly Property MF() As Boolean
            Get
                Return (_Reserved1 And &H1S) = 1
            End Get
        End Property

        Public ReadOnly Property AON() As Boolean
            Get
                Return (_Reserved1 And &H2S) = 2
            End Get
        End Property

        Public ReadOnly Property Filler1() As Boolean
            Get
                Return (_Reserved1 And &H4S) = 4
            End Get
        End Property
    End Structure


    ''' <summary>
    ''' With Pack 2 the layout is Quantity at 0, Price at 4, NumberOfOrders at 8 and the buy/sell
    ''' flag at 10, for 12 bytes per entry.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MBP_INFORMATION_NC
        'This field is 140-byets long. Contains information about the MBP (Market by price) parameters

        ' Volume of traded shares 
        Public _Quantity As Int32

        ' Price of the scrip
        Public _Price As Int32
        ''' <summary>
        ''' These raw fields are public but hold network-order values. Assigning them directly, for
        ''' example _Quantity = 100, stores a value the Quantity property then reads back
        ''' byte-swapped, so set them through the properties.
        ''' </summary>
        Public _NumberOfOrders As Short

        '0: Order appearing at 'BUY' side of MBP 1,2,3,4,5 
        '1: Order appearing at 'SELL' side of MBP 6,7,8,9,10
        Public _BbBuySellFlag As Short

        Public Property Quantity() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_Quantity)
            End Get
            Set(ByVal value As Integer)
                _Quantity = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Each level's price is in hundredths: a host-order 20050 reads as 200.5.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return CSng(Net.IPAddress.NetworkToHostOrder(_Price) / 100)
            End Get
            Set(ByVal value As Single)
                _Price = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property NumberOfOrders() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_NumberOfOrders)
            End Get
            Set(ByVal value As Short)
                _NumberOfOrders = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Per the comment above, 0 marks a buy-side level and 1 a sell-side level. The value is
        ''' only byte-swapped.
        ''' </summary>
        Public Property BbBuySellFlag() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_BbBuySellFlag)
            End Get
            Set(ByVal value As Short)
                _BbBuySellFlag = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' This is the header, a two-byte record count and a fixed pair of INTERACTIVE_ONLY_MBP_DATA_NC
    ''' records.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BROADCAST_ONLY_MBP_NC
        '---------------------------------------------------------------
        'BROADCAST ONLY MBP
        '---------------------------------------------------------------
        'Name                           Type(Size)      Offset  Description
        '---------------------------------------------------------------
        'BCAST_HEADER                   T12             0       Structure defined above
        'Number_OF_Records              S16             12      Number of records in this message   
        '                                                       (6 or 2 for MBP , 1 for MBO)
        'INTERACTIVE_ONLY_MBP_DATA      T120            14      Structure defined below
        '---------------------------------------------------------------
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NC
        Private _NoOfRecords As Short
        ''' <summary>
        ''' The array always marshals inline as two records, whatever NoOfRecords holds. Any records
        ''' the count does not cover still occupy their bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public INTERACTIVE_ONLY_MBP_DATA() As INTERACTIVE_ONLY_MBP_DATA_NC

        ''' <summary>
        ''' The record count is stored in network order and converted here, the same as the other
        ''' Short fields.
        ''' </summary>
        Public Property NoOfRecords() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_NoOfRecords)
            End Get
            Set(ByVal value As Short)
                _NoOfRecords = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

#End Region

End Module
