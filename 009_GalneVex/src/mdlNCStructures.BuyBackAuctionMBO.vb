' Defines fixed-layout structures that mirror binary exchange messages: index values, buy-back
' statistics, a global contract snapshot, auction inquiry requests and responses, and
' market-by-order requests and data. Raw fields are held exactly as they travel, in network
' (big-endian) byte order, and public properties convert on each access. Integers are swapped with
' IPAddress. Prices are stored as whole hundredths and exposed as Single. Times pass through the
' SecondsFrom1980 helpers, and text lives in fixed-width ASCII byte arrays. Sequential layout with
' 2-byte packing makes field order and type fix the byte image, while nested structures embed
' their bytes inline where they are declared.
Option Strict Off
Option Explicit On 
Imports System.Net
Imports ClassLibrary.mdlCommon
Imports System.BitConverter
Imports System.Text
Imports System.Runtime.InteropServices
Imports GalneVex.mdlConstants

Partial Public Module mdlNCStructures


#Region "IndicesBII_NC  (46)"
      Partial Public Structure IndicesBII_NC

        ''' <summary>
        ''' Exposes the fixed-width ASCII name field as a string. The setter always produces exactly
        ''' 21 bytes, while the getter decodes whatever bytes the field holds and strips surrounding
        ''' spaces.
        ''' </summary>
        Public Property IndustryName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_IndustryName))
            End Get
            Set(ByVal value As String)
                ' PadRight(22) guarantees at least 22 characters, so Remove(21) always has an
                ' index to cut from. "STEEL" becomes "STEEL" plus 16 spaces, and a 30-character
                ' name keeps only its first 21. A Nothing value fails at PadRight, and non-ASCII
                ' characters encode as '?'.
                _IndustryName = Encoding.ASCII.GetBytes(value.PadRight(22).Remove(21))
            End Set
        End Property
        ''' <summary>
        ''' The backing value is kept in network order, so the getter swaps it back on every read.
        ''' On a little-endian host, 100 sits in memory as bytes 00 00 00 64 and reads back as 100.
        ''' </summary>
        Public Property IndexValue() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_IndexValue)
            End Get
            Set(ByVal value As Integer)
                _IndexValue = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

    End Structure
#End Region

#Region "Broadcast_Buy_back_NC (518)"
    ''' <summary>
    ''' Sequential layout with Pack 2 places the broadcast header first, then the two-byte record
    ''' count, then one inline buy-back record. No field is aligned beyond 2 bytes, so an Int64 that
    ''' follows a Short starts right after it with no padding to 8.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure Broadcast_Buy_back_NC
        ''' <summary>
        ''' The header is embedded by value, so its bytes form the start of this structure's image
        ''' rather than a reference to another block.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)>
        Public BCAST_HEADER As BCAST_HEADER_NC
        ''' <summary>
        ''' Holds the count exactly as it appears on the wire. Code that copies raw bytes in or out
        ''' must not swap it a second time, because the property already does.
        ''' </summary>
        Private _NumberOfRecords As Short
        ''' <summary>
        ''' Only one BuyBackData_NC is declared inline, so the layout holds room for a single record
        ''' whatever this count says. The count is simply a value carried in the message.
        ''' </summary>
        Public Property NumberOfRecords() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Short)
                _NumberOfRecords = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.Struct)>
      Public BuyBackData As BuyBackData_NC
    End Structure

    ''' <summary>
    ''' One buy-back record for a token: previous-day and current-day volume, high, low and weighted
    ''' average, then a start and an end time. Every field is kept in wire byte order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BuyBackData_NC
        ''' <summary>
        ''' A two-byte token swapped with the Short overload, so on a little-endian host its two
        ''' bytes reverse and nothing else is touched.
        ''' </summary>
        Private _Token As Short
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Short)
                _Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        ''' <summary>
        ''' SizeConst fixes the marshalled field at ten bytes. The setter below produces exactly
        ''' ten, so both sides agree on the width.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)>
        Private _Symbol() As Byte
        Public Property Symbol() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Symbol))
            End Get
            Set(ByVal value As String)
                ' Padding to 11 and removing from index 10 yields exactly ten characters. "ABC"
                ' becomes "ABC" followed by seven spaces, and a twelve-character symbol loses its
                ' last two characters.
                _Symbol = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' A two-byte ASCII field sized to match the two characters the setter keeps.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)>
       Private _Series() As Byte
        Public Property Series() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Series))
            End Get
            Set(ByVal value As String)
                ' "EQ" is stored unchanged, "E" becomes "E" plus a space, and "ABCD" is cut to
                ' "AB". The getter's Trim removes the added space again.
                _Series = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property


        ''' <summary>
        ''' A sixty-four-bit volume swapped with the Long overload, so all eight bytes reverse on a
        ''' little-endian host.
        ''' </summary>
        Private _PdayCumVol As Int64
        Public Property PdayCumVol() As Int64
            Get
                Return IPAddress.NetworkToHostOrder(_PdayCumVol)
            End Get
            Set(ByVal value As Int64)
                _PdayCumVol = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _PdayHighPrice As Integer
        ''' <summary>
        ''' The price is stored as whole hundredths in four bytes. The getter swaps, divides by 100
        ''' as Double and narrows the result to Single, so a wire value of 12345 reads as 123.45.
        ''' </summary>
        Public Property PdayHighPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_PdayHighPrice) / 100
            End Get
            Set(ByVal value As Single)
                ' Multiplying by 100 and applying CInt rounds to the nearest hundredth before the
                ' swap. Writing 98.7 stores 9870. A price whose hundredths exceed Int32.MaxValue,
                ' above about 21,474,836.47, makes CInt raise an OverflowException.
                _PdayHighPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Private _PdayLowPrice As Integer
        Public Property PdayLowPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_PdayLowPrice) / 100
            End Get
            Set(ByVal value As Single)
                _PdayLowPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Int32 and Integer are the same type, so the weighted average follows the same hundredths
        ''' rule as the high and low prices.
        ''' </summary>
        Private _PdayWtAvg As Int32
        Public Property PdayWtAvg() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_PdayWtAvg) / 100
            End Get
            Set(ByVal value As Single)
                _PdayWtAvg = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' The current-day volume mirrors the previous-day volume: eight bytes, swapped whole.
        ''' </summary>
        Private _CdayCumVol As Int64
        Public Property CdayCumVol() As Int64
            Get
                Return IPAddress.NetworkToHostOrder(_CdayCumVol)
            End Get
            Set(ByVal value As Int64)
                _CdayCumVol = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _CdayHighPrice As Integer
        Public Property CdayHighPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_CdayHighPrice) / 100
            End Get
            Set(ByVal value As Single)
                _CdayHighPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Private _CdayLowPrice As Integer
        Public Property CdayLowPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_CdayLowPrice) / 100
            End Get
            Set(ByVal value As Single)
                _CdayLowPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Private _CdayWtAvg As Int32
        Public Property CdayWtAvg() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_CdayWtAvg) / 100
            End Get
            Set(ByVal value As Single)
                _CdayWtAvg = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Private _StartDate As Int32
        ''' <summary>
        ''' The four-byte field holds a count that SecondsFrom1980ToDt maps to a Date. Reading swaps
        ''' the integer first and converts it second.
        ''' </summary>
        Public Property StartDate() As Date
            Get
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(_StartDate))
            End Get
            Set(ByVal value As Date)
                ' Writing reverses the getter's order: the Date is turned into the count first,
                ' and only that integer is swapped into network order.
                _StartDate = IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        Private _EndDate As Int32
        ''' <summary>
        ''' The end time uses the same count-and-swap encoding as the start time. The two fields are
        ''' independent and nothing here checks their order.
        ''' </summary>
        Public Property EndDate() As Date
            Get
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(_EndDate))
            End Get
            Set(ByVal value As Date)
                _EndDate = IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

    End Structure
#End Region

#Region "MS_GLOBAL_CONTRACTS (807)"
    ''' <summary>
    ''' A snapshot of one contract: header, token, identifiers, expiry, trade figures, auction
    ''' fields, ten depth records, buy and sell totals, an indicator block and the day's prices,
    ''' laid out in declaration order. Unlike the other structures here, it embeds the FNO header,
    ''' depth and indicator types.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
   Public Structure MS_GLOBAL_CONTRACTS
        <MarshalAs(UnmanagedType.Struct)>
        Public BCAST_HEADER As BCAST_HEADER_FNO
        ''' <summary>
        ''' The token here is four bytes and swapped with the Integer overload, unlike the two-byte
        ''' tokens in the NC structures.
        ''' </summary>
        Private _Token As Integer
        Public Property Token() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Integer)
                _Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        ' - Symbol of the Contract
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
        Public NseSymbol() As Byte
        '- Selected Instrument
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)>
        Public InstrumentName() As Byte
        ' - Expiry Date of selected instrument
        Private ExpDay As Int16
        ''' <summary>
        ''' ExpDay, ExpMonth and ExpYear have no accessors, yet they remain in the layout as six
        ''' bytes of day, month and year. Removing or reordering them would shift every field that
        ''' follows.
        ''' </summary>
        Private ExpMonth As Int16
        Private ExpYear As Int16
        '- Option type of Selected Instrument
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)>
        Public OptionType() As Byte
        ' - Last Trade Price of contract of Selected security
        Private _LastTradedPrice As Int32
        ''' <summary>
        ''' The last traded price follows the hundredths rule, so 250.5 is written as 25050 and a
        ''' stored 25050 reads back as 250.5.
        ''' </summary>
        Public Property LastTradedPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradedPrice) / 100
            End Get
            Set(ByVal value As Single)
                _LastTradedPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        ' - Net Change indicator for netpricechange filed
        <MarshalAs(UnmanagedType.U1)>
        Public NetChangeIndicator As Byte
        ' - difference between last traded price and last day close price
        Private _NetPriceChangeFromClosingPrice As Int32
        ''' <summary>
        ''' Before this field, the one-byte indicator leaves the offset odd, so Pack 2 inserts one
        ''' padding byte and this Int32 starts on an even offset. The indicator is a public raw Byte
        ''' that no property converts.
        ''' </summary>
        Public Property NetPriceChangeFromClosingPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_NetPriceChangeFromClosingPrice) / 100
            End Get
            Set(ByVal value As Single)
                _NetPriceChangeFromClosingPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        ' - Contract Information of last trade
        Private _LastTradeQuantity As Int32
        ''' <summary>
        ''' A plain quantity with no scaling: the four bytes are swapped and returned as is.
        ''' </summary>
        Public Property LastTradeQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradeQuantity)
            End Get
            Set(ByVal value As Integer)
                _LastTradeQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        ' - Time of last Trade
        Private _LastTradeTime As Int32
        ''' <summary>
        ''' The last trade time uses the same SecondsFrom1980 count and swap as the buy-back dates.
        ''' </summary>
        Public Property LastTradeTime() As Date
            Get
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(_LastTradeTime))
            End Get
            Set(ByVal value As Date)
                _LastTradeTime = IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property
        ' - Average Trade of contract of selected instrument
        Private _AverageTradePrice As Int32
        ''' <summary>
        ''' The average price follows the hundredths rule, like the other prices in this structure.
        ''' </summary>
        Public Property AverageTradePrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_AverageTradePrice) / 100
            End Get
            Set(ByVal value As Single)
                _AverageTradePrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        '- Auction Information of Selected symbol
        Private _AuctionNumber As Int16
        ''' <summary>
        ''' Auction number, status and initiator type are consecutive two-byte fields. Each is
        ''' swapped with the Short overload and carries no scaling.
        ''' </summary>
        Public Property AuctionNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal value As Short)
                _AuctionNumber = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        ' - Auction Status Of Selected Symbol
        Private _AuctionStatus As Int16
        Public Property AuctionStatus() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionStatus)
            End Get
            Set(ByVal value As Short)
                _AuctionStatus = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        '- Auction Initiator Type 
        Private _InitiatorType As Int16
        Public Property InitiatorType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorType)
            End Get
            Set(ByVal value As Short)
                _InitiatorType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        '- Initiator Price
        Private _InitiatorPrice As Int32
        ''' <summary>
        ''' Initiator price is in hundredths, while the initiator quantity after it is an unscaled
        ''' count. Only the price is multiplied or divided by 100.
        ''' </summary>
        Public Property InitiatorPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorPrice) / 100
            End Get
            Set(ByVal value As Single)
                _InitiatorPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        '- Initiator Quantity
        Private _InitiatorQuantity As Int32
        Public Property InitiatorQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorQuantity)
            End Get
            Set(ByVal value As Integer)
                _InitiatorQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '-  Auction Price of Selected Symbol
        Private _AuctionPrice As Int32
        ''' <summary>
        ''' Auction price and auction quantity follow the same split: hundredths for the price and a
        ''' raw integer for the quantity.
        ''' </summary>
        Public Property AuctionPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionPrice) / 100
            End Get
            Set(ByVal value As Single)
                _AuctionPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        ' - Auction Quantity
        Private _AuctionQuantity As Int32
        Public Property AuctionQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionQuantity)
            End Get
            Set(ByVal value As Integer)
                _AuctionQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Best Five Records as per market by price basis
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)>
        Public RecordBuffer() As MBP_INFORMATION_FNO
        '- Total Buy Quantity
        Private _BbTotalBuyFlag As Int16
        ''' <summary>
        ''' A two-byte flag swapped like any Short. It and the sell flag after it sit directly
        ''' before the eight-byte totals, and with Pack 2 no padding is inserted between them.
        ''' </summary>
        Public Property BbTotalBuyFlag() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BbTotalBuyFlag)
            End Get
            Set(ByVal value As Short)
                _BbTotalBuyFlag = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        '- Total Sell Quantity
        Private _BbTotalSellFlag As Int16
        Public Property BbTotalSellFlag() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BbTotalSellFlag)
            End Get
            Set(ByVal value As Short)
                _BbTotalSellFlag = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        '- Sending Total Buy Quantity, Total Sell Quantity,
        '- at which more bid It's in long.Hence assigning 'Converted Value
        Private _TotalBuyQuantity As Int64
        ''' <summary>
        ''' The eight wire bytes carry a Double's bit pattern, not an integer. The getter swaps the
        ''' bytes, reinterprets the bits as Double and lets the implicit conversion round the result
        ''' to Long. A field holding the bits of 1500.0 therefore reads as 1500.
        ''' </summary>
        Public Property TotalBuyQuantity() As Long
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_TotalBuyQuantity))
            End Get
            Set(ByVal value As Long)
                ' The Long is widened to Double before its bits are taken, so writing 1500 stores
                ' the pattern of 1500.0 in network order. Integers larger than 2^53 cannot all be
                ' represented exactly after that widening.
                _TotalBuyQuantity = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property

        Private _TotalSellQuantity As Int64
        ''' <summary>
        ''' The sell total uses the same Double-bit-pattern encoding as the buy total, swapped as
        ''' one eight-byte unit.
        ''' </summary>
        Public Property TotalSellQuantity() As Long
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_TotalSellQuantity))
            End Get
            Set(ByVal value As Long)
                _TotalSellQuantity = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property

        '- Contain Additional Details
        <MarshalAs(UnmanagedType.Struct)>
        Public ST_INDICATOR As ST_INDICATOR_FNO
        '/*Close Price in Terms of paisa - Long Format */
        Private _ClosingPrice As Int32
        ''' <summary>
        ''' The closing price is held in hundredths like every other price here, so a stored 10000
        ''' reads as 100.
        ''' </summary>
        Public Property ClosingPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_ClosingPrice) / 100
            End Get
            Set(ByVal value As Single)
                _ClosingPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        '- Open Price Of Selected Instrument
        Private _OpenPrice As Int32
        ''' <summary>
        ''' Open, high and low prices follow the same hundredths rule. Writing 98.7 to any of them
        ''' stores 9870.
        ''' </summary>
        Public Property OpenPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_OpenPrice) / 100
            End Get
            Set(ByVal value As Single)
                _OpenPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        '- High Price Of Selected Instrument
        Private _HighPrice As Int32
        Public Property HighPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_HighPrice) / 100
            End Get
            Set(ByVal value As Single)
                _HighPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        '- Low Price of Selected Instrument
        Private _LowPrice As Int32
        Public Property LowPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_LowPrice) / 100
            End Get
            Set(ByVal value As Single)
                _LowPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
    End Structure
#End Region

#Region "MS_AUCTION_INQ_REQ_NC (809)"
    ''' <summary>
    ''' The request image is the message header, then the security information block, then a
    ''' two-byte auction number and a two-byte ASCII page indicator.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_AUCTION_INQ_REQ_NC
        <MarshalAs(UnmanagedType.Struct)>
        Public MESSAGE_HEADER As MSG_HDR_NC
        <MarshalAs(UnmanagedType.Struct)>
        Public SEC_INFO As SEC_INFO_NC
        Private _AuctionNo As Int16
        ''' <summary>
        ''' The auction number is swapped on write. Assigning 3 on a little-endian host stores bytes
        ''' 00 03 in field order.
        ''' </summary>
        Public Property AuctionNo() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionNo)
            End Get
            Set(ByVal value As Short)
                _AuctionNo = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        ''' <summary>
        ''' A two-byte character field. The setter below always fills both bytes, padding with a
        ''' space when needed.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)>
         Private _PageIndicator() As Byte
        Public Property PageIndicator() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_PageIndicator))
            End Get
            Set(ByVal value As String)
                ' "A" becomes "A" plus a space, and a longer input keeps only its first two
                ' characters. The getter trims the space so "A" reads back.
                _PageIndicator = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
    End Structure
#End Region

#Region "AUCTION_INQUIRY_RESPONSE_NC (810)"
    ''' <summary>
    ''' The response image is the message header, a two-byte record count and a single inline
    ''' inquiry record. The layout has room for one record whatever the count holds.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure AUCTION_INQUIRY_RESPONSE_NC
        <MarshalAs(UnmanagedType.Struct)>
        Public MsgHeader As MSG_HDR_NC
        Private _NumberOfRecords As Short
        Public Property NumberOfRecords() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Short)
                _NumberOfRecords = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.Struct)>
          Public InquiryData As InquiryData_NC
    End Structure

    ''' <summary>
    ''' Per-auction figures: four shorts, then quantity and price pairs for buy and sell, the
    ''' auction price and quantity, and a closing settlement short. That is 8 + 24 + 2 = 34 bytes.
    ''' The 8 bytes of shorts already leave the Int32 fields on even offsets, so Pack 2 adds no
    ''' padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure InquiryData_NC

        ' - Token Number
        Private _Token As Int16
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Short)
                _Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        '- Auction Information of Selected symbol
        Private _AuctionNumber As Int16
        Public Property AuctionNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal value As Short)
                _AuctionNumber = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        '- Auction Status Of Selected Symbol
        Private _AuctionStatus As Int16
        Public Property AuctionStatus() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionStatus)
            End Get
            Set(ByVal value As Short)
                _AuctionStatus = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Auction Initiator Type 
        Private _InitiatorType As Int16
        Public Property InitiatorType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorType)
            End Get
            Set(ByVal value As Short)
                _InitiatorType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Total Buy Quantity in Auction Book
        Private _TotalBuy As Int32
        ''' <summary>
        ''' The buy total here is an ordinary four-byte integer, not the Double bit pattern used by
        ''' the contract snapshot's totals.
        ''' </summary>
        Public Property TotalBuy() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TotalBuy)
            End Get
            Set(ByVal value As Integer)
                _TotalBuy = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Best Buy Price in Auction Book
        Private _BestBuyPrice As Int32
        ''' <summary>
        ''' The best buy price is in hundredths, so a wire value of 4550 reads as 45.5.
        ''' </summary>
        Public Property BestBuyPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_BestBuyPrice) / 100
            End Get
            Set(ByVal value As Single)
                _BestBuyPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        '- Total Sell Quantity in Auction Book 
        Private _TotalSell As Int32
        ''' <summary>
        ''' The sell total is a four-byte count swapped whole, matching the buy total above.
        ''' </summary>
        Public Property TotalSell() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TotalSell)
            End Get
            Set(ByVal value As Integer)
                _TotalSell = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Best Sell Price in Auction Book
        Private _BestSellPrice As Int32
        ''' <summary>
        ''' The best sell price uses the same hundredths scaling as the best buy price.
        ''' </summary>
        Public Property BestSellPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_BestSellPrice) / 100
            End Get
            Set(ByVal value As Single)
                _BestSellPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        '-  Auction Price of Selected Symbol
        Private _AuctionPrice As Int32
        ''' <summary>
        ''' Auction price and quantity repeat the split used elsewhere: the price is scaled by 100
        ''' and the quantity is not.
        ''' </summary>
        Public Property AuctionPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionPrice) / 100
            End Get
            Set(ByVal value As Single)
                _AuctionPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        '- Auction Quantity of Selected Symbol
        Private _AuctionQuantity As Int32
        Public Property AuctionQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionQuantity)
            End Get
            Set(ByVal value As Integer)
                _AuctionQuantity = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- No of Day to be added to Trade
        Private _SettlementPeriod As Int16
        ''' <summary>
        ''' The last two bytes of the record, swapped with the Short overload and carried unscaled.
        ''' </summary>
        Public Property SettlementPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_SettlementPeriod)
            End Get
            Set(ByVal value As Short)
                _SettlementPeriod = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

#End Region

#Region "MS_MBO_MBP_REQ_NC (844)"
    ''' <summary>
    ''' The request image is the message header followed by three two-byte fields (token, book type
    ''' and auction number), six bytes in all after the header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure MS_MBO_MBP_REQ_NC
        <MarshalAs(UnmanagedType.Struct)>
        Public Message_Header As MSG_HDR_NC
        Private _Token As Int16

        ''' <summary>
        ''' The token is two bytes here, so callers holding a four-byte token must narrow it to
        ''' Short before assigning it.
        ''' </summary>
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Short)
                _Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _BookType As Int16
        ''' <summary>
        ''' The book type is passed through as a swapped Short with no interpretation in this code.
        ''' </summary>
        Public Property BookType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal value As Short)
                _BookType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _AuctionNumber As Int16
        ''' <summary>
        ''' The auction number is written in network order like the other request fields.
        ''' </summary>
        Public Property AuctionNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal value As Short)
                _AuctionNumber = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure
#End Region

#Region "MS_MBO_DATA_NC (846)"
    ''' <summary>
    ''' The reply image is the message header, then the interactive MBO block with its ten order
    ''' records inline, then the buy and sell flags, the Double-pattern totals, the NC indicator
    ''' block, and the high and low prices.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
   Public Structure MS_MBO_DATA_NC


        <MarshalAs(UnmanagedType.Struct)>
        Public Message_Header As MSG_HDR_NC
        <MarshalAs(UnmanagedType.Struct)>
        Public ST_INTERACTIVE_MBO_DATA As ST_INTERACTIVE_MBO_DATA_NC

        Private _BbTotalBuyFlag As Int16
        ''' <summary>
        ''' Like the contract snapshot, this reply places two Short flags just before its eight-byte
        ''' totals.
        ''' </summary>
        Public Property BbTotalBuyFlag() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BbTotalBuyFlag)
            End Get
            Set(ByVal value As Short)
                _BbTotalBuyFlag = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _BbTotalSellFlag As Int16
        Public Property BbTotalSellFlag() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BbTotalSellFlag)
            End Get
            Set(ByVal value As Short)
                _BbTotalSellFlag = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Sending Total Buy Quantity, Total Sell Quantity,As per new requirement
        '- at which more bid It's in long.Hence assigning 'Converted Value
        Private _TotalBuyQty As Int64
        ''' <summary>
        ''' The buy total uses the same Double-bit-pattern encoding as the contract snapshot's
        ''' totals. Assigning 2000 stores the swapped bits of 2000.0, and reading rounds the Double
        ''' back to Long.
        ''' </summary>
        Public Property TotalBuyQty() As Long
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_TotalBuyQty))
            End Get
            Set(ByVal value As Long)
                _TotalBuyQty = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property

        Private _TotalSellQty As Int64
        ''' <summary>
        ''' The sell total is encoded identically to the buy total above it.
        ''' </summary>
        Public Property TotalSellQty() As Long
            Get
                Return BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_TotalSellQty))
            End Get
            Set(ByVal value As Long)
                _TotalSellQty = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property

        ''' <summary>
        ''' The indicator block is the NC variant, unlike the FNO variant embedded in the contract
        ''' snapshot. Its size determines where High begins.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)>
         Public ST_INDICATOR As ST_INDICATOR_NC

        Private _High As Int32
        ''' <summary>
        ''' The day's high price is in hundredths, so 1234.5 is stored as 123450.
        ''' </summary>
        Public Property High() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_High) / 100
            End Get
            Set(ByVal value As Single)
                _High = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property


        Private _Low As Int32
        ''' <summary>
        ''' The day's low price is in hundredths like the high. It is the final field of the reply
        ''' image.
        ''' </summary>
        Public Property Low() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_Low) / 100
            End Get
            Set(ByVal value As Single)
                _Low = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

    End Structure
#End Region

#Region "ST_INTERACTIVE_MBO_DATA_NC (846)"
    ''' <summary>
    ''' The market-by-order block holds the token, book type, trading status, the day's trade
    ''' figures, auction fields and ten inline order records, all in wire byte order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
  Public Structure ST_INTERACTIVE_MBO_DATA_NC
        Private _Token As Int16
        ''' <summary>
        ''' The token is two bytes, matching the token in the request that asks for this data.
        ''' </summary>
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal value As Short)
                _Token = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _BookType As Int16
        Public Property BookType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal value As Short)
                _BookType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _TradingStatus As Int16
        ''' <summary>
        ''' The trading status is a raw Short that is swapped and otherwise left uninterpreted.
        ''' </summary>
        Public Property TradingStatus() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TradingStatus)
            End Get
            Set(ByVal value As Short)
                _TradingStatus = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Total Trade Of selected Symbol
        Private _VolTradedToday As Int32
        ''' <summary>
        ''' The day's traded volume is four bytes here, unlike the eight-byte volumes in the
        ''' buy-back record.
        ''' </summary>
        Public Property VolTradedToday() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VolTradedToday)
            End Get
            Set(ByVal value As Integer)
                _VolTradedToday = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ' - Last Traded prices of Selected Symbol
        Private _LastTradedPrice As Int32
        ''' <summary>
        ''' The last traded price is held in hundredths, so a wire value of 9999 reads as 99.99.
        ''' </summary>
        Public Property LastTradedPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradedPrice) / 100
            End Get
            Set(ByVal value As Single)
                _LastTradedPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        Private _NetChangeIndicator() As Byte
        ''' <summary>
        ''' A single ASCII character kept as a one-byte array. Between the Int32 fields around it,
        ''' Pack 2 adds one padding byte so the next Int32 starts at an even offset.
        ''' </summary>
        Public Property NetChangeIndicator() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_NetChangeIndicator))
            End Get
            Set(ByVal value As String)
                ' Padding to two and removing from index 1 keeps exactly one character. "+" stays
                ' "+", an empty string becomes one space, and the getter trims that space back to
                ' an empty string.
                _NetChangeIndicator = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Private _NetPriceChange As Int32
        ''' <summary>
        ''' The net change is in hundredths. A value of -1.25 is written as -125, and the sign
        ''' survives the swap because the whole Int32 is reversed.
        ''' </summary>
        Public Property NetPriceChange() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_NetPriceChange) / 100
            End Get
            Set(ByVal value As Single)
                _NetPriceChange = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Private _LastTradeQty As Int32
        ''' <summary>
        ''' The last trade quantity is a plain four-byte count with no scaling.
        ''' </summary>
        Public Property LastTradeQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradeQty)
            End Get
            Set(ByVal value As Integer)
                _LastTradeQty = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Time of Last Trade of Selected Symbol
        Private _LastTradeTime As Int32
        ''' <summary>
        ''' The last trade time is stored as a SecondsFrom1980 count, swapped after conversion on
        ''' write and before conversion on read.
        ''' </summary>
        Public Property LastTradeTime() As Date
            Get
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(_LastTradeTime))
            End Get
            Set(ByVal value As Date)
                _LastTradeTime = IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        '- Average Trade of selected Symbol
        Private _AverageTradePrice As Int32
        ''' <summary>
        ''' The average price follows the hundredths rule used by every price in this block.
        ''' </summary>
        Public Property AverageTradePrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_AverageTradePrice) / 100
            End Get
            Set(ByVal value As Single)
                _AverageTradePrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Private _AuctionNumber As Int16
        ''' <summary>
        ''' Auction number, status and initiator type are three consecutive two-byte fields, each
        ''' swapped individually.
        ''' </summary>
        Public Property AuctionNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal value As Short)
                _AuctionNumber = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _AuctionStatus As Int16
        Public Property AuctionStatus() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionStatus)
            End Get
            Set(ByVal value As Short)
                _AuctionStatus = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _InitiatorType As Int16
        Public Property InitiatorType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorType)
            End Get
            Set(ByVal value As Short)
                _InitiatorType = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _InitiatorPrice As Int32
        ''' <summary>
        ''' The initiator price is scaled by 100, while the initiator quantity after it is stored as
        ''' is.
        ''' </summary>
        Public Property InitiatorPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorPrice) / 100
            End Get
            Set(ByVal value As Single)
                _InitiatorPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Private _InitiatorQty As Int32
        Public Property InitiatorQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorQty)
            End Get
            Set(ByVal value As Integer)
                _InitiatorQty = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _AuctionPrice As Int32
        ''' <summary>
        ''' The auction price is in hundredths, so 50.05 is written as 5005.
        ''' </summary>
        Public Property AuctionPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionPrice) / 100
            End Get
            Set(ByVal value As Single)
                _AuctionPrice = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Private _AuctionQty As Int32
        ''' <summary>
        ''' The ten order records follow this field inline. Because they are private with no
        ''' accessor, no member here exposes them, yet their bytes still count toward the size and
        ''' offsets of this block and of the reply that embeds it.
        ''' </summary>
        Public Property AuctionQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionQty)
            End Get
            Set(ByVal value As Integer)
                _AuctionQty = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        '- Array Data of ST_OE_MBO_INFO
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)>
        Private RecordBuffer() As ST_MBO_INFO_NC
    End Structure
#End Region

#Region "ST_MBO_INFO_NC"
    ''//Financial Requirement 23/Aug/2010''
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
Public Structure ST_MBO_INFO_NC

        ''' <summary>
        ''' Each order record starts with this four-byte trader id, followed by quantity, price, the
        ''' terms block and the minimum fill quantity. Ten such records sit back to back in the
        ''' interactive MBO block.
        ''' </summary>
        Private _TraderId As Int32
        ''' <summary>
        ''' The wire field is four bytes and the property is Integer, so the getter's Int32 result
        ''' is returned whole.
        ''' </summary>
        Public Property TraderId() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal value As Integer)
                ' CInt keeps the value 32 bits wide for the swap, so 25 is written as 00 00 00
                ' 19. Swapping a 16-bit value would fill the wrong half of the four-byte field.
                _TraderId = IPAddress.HostToNetworkOrder(CInt(value))
            End Set
        End Property

        Private _Qty As Int32
        ''' <summary>
        ''' The order quantity is a plain four-byte count with no scaling.
        ''' </summary>
        Public Property Qty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Qty)
            End Get
            Set(ByVal value As Integer)
                _Qty = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Private _Price As Int32
        ''' <summary>
        ''' The order price is in hundredths, so 10.1 is written as 1010 and a stored 1010 reads
        ''' back as 10.1.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_Price) / 100
            End Get
            Set(ByVal value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' The terms block is embedded by value between price and minimum fill quantity. Its size
        ''' decides the offset of MinFillQty and of every later record.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)>
        Public MboMbpTerms As ST_MBO_MBP_TERMS_NC

        Private _MinFillQty As Int32
        ''' <summary>
        ''' The minimum fill quantity is the record's last field: four bytes swapped whole, with no
        ''' scaling.
        ''' </summary>
        Public Property MinFillQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_MinFillQty)
            End Get
            Set(ByVal value As Integer)
                _MinFillQty = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
    End Structure
#End Region


End Module
