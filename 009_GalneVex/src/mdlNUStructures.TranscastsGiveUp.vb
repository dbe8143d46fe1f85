' Maps fixed-layout binary market records (broadcast prices, market-by-price depth, open interest
' and give-up trade messages) onto .NET structures, so that a received buffer can be marshalled
' straight into them and a structure can be marshalled back out to bytes. Multi-byte numbers are
' kept in the private fields in network (big-endian) order, and the public properties swap them to
' host order on each read and back on each write. Prices are held as scaled integers, 64-bit
' totals as the bits of a double, and text as fixed-width ASCII byte arrays. Outer records hold
' header and child records inline, so each child's size and packing moves every later offset in
' its parent. The whole module part compiles only when Is32BitOS is not set.
Imports System.Net
Imports System.Runtime.InteropServices

Partial Public Module mdlNUStructures

#If Not Is32BitOS Then

#Region "Transcasts NU"


    ''' <summary>
    ''' Pack:=2 aligns every field to at most two bytes, so the layout has no hidden gaps wider than
    ''' one byte and matches the sender's byte offsets; changing Pack or reordering fields shifts
    ''' every later offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_MKT_WISE_INFO_NU
        ''' <summary>
        ''' The indicator record is laid out inline ahead of the six 4-byte values, so its
        ''' marshalled size fixes where BuyVolume starts.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_INDICATOR As ST_INDICATOR_NU
        ''' <summary>
        ''' Each backing field holds the raw big-endian bytes exactly as received; only the
        ''' properties below ever see host-order values.
        ''' </summary>
        Private _BuyVolume As Integer
        Private _BuyPrice As Integer
        Private _SellVolume As Integer
        Private _SellPrice As Integer
        Private _LastTradePrice As Integer
        Private _LastTradeTime As Integer

        Public Property BuyVolume() As Integer
            Get
                ' NetworkToHostOrder reverses the four bytes on a little-endian host and leaves
                ' them unchanged on a big-endian one, so the same code reads correctly on either.
                Return IPAddress.NetworkToHostOrder(_BuyVolume)
            End Get
            Set(ByVal Value As Integer)
                _BuyVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BuyPrice() As Single
            Get
                ' Prices travel as integers scaled by 10,000,000: a raw 125000000 reads back as
                ' 12.5. The Double quotient is narrowed to Single on return, so only about seven
                ' significant digits survive.
                Return IPAddress.NetworkToHostOrder(_BuyPrice) / 10000000.0
            End Get
            Set(ByVal Value As Single)
                ' Writing 12.5 stores CInt(125000000) in network order. Any price above about
                ' 214.7483647 in magnitude overflows Int32 in CInt and throws OverflowException.
                _BuyPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Public Property SellVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_SellVolume)
            End Get
            Set(ByVal Value As Integer)
                _SellVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property SellPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_SellPrice) / 10000000.0
            End Get
            Set(ByVal Value As Single)
                _SellPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Public Property LastTradePrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradePrice) / 10000000.0
            End Get
            Set(ByVal Value As Single)
                _LastTradePrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property
        Public Property LastTradeTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradeTime)
            End Get
            Set(ByVal Value As Integer)
                _LastTradeTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Holds a broadcast header followed by a token, three scaled prices and a 16-byte fixed-width
    ''' text area.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MS_ASSET_DATA_NU
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NU
        ''' <summary>
        ''' Token is a public field with no byte swap, so it holds the raw buffer bytes; any
        ''' conversion to host order is up to the code that reads it.
        ''' </summary>
        Public Token As Integer
        Private _BidPrice As Integer
        Private _AskPrice As Integer
        Private _DealPrice As Integer
        ''' <summary>
        ''' The byte array stays Nothing in a newly declared structure until it is set or marshalled
        ''' in; its length must equal SizeConst for marshalling out to produce the fixed width.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16)> Private _Filler() As Byte

        Public Property Filler() As String
            Get
                ' Encoding.GetString throws ArgumentNullException if the array is still Nothing.
                ' Trim strips the spaces the setter pads with.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler))
            End Get
            Set(ByVal Value As String)
                ' PadRight(17) then Remove(16) always yields exactly 16 characters: "AB" becomes
                ' "AB" plus 14 spaces, and a 20-character value is cut to its first 16. A Nothing
                ' value throws, and characters outside ASCII are encoded as '?'.
                _Filler = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(17).Remove(16))
            End Set
        End Property

        Public Property BidPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_BidPrice) / 10000000.0
            End Get
            Set(ByVal Value As Single)
                _BidPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Public Property AskPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_AskPrice) / 10000000.0
            End Get
            Set(ByVal Value As Single)
                _AskPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property

        Public Property DealPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_DealPrice) / 10000000.0
            End Get
            Set(ByVal Value As Single)
                _DealPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' With Pack:=2 the fields sit at offsets 0, 4, 8, 10, 12, 16 and 20 (the Int64 needs no 8-byte
    ''' alignment), the two depth arrays take 50 bytes each from 28 and 78, the order totals take 16
    ''' bytes from 128, and LastUpdateTime ends at 148.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BCastData_NU
        Private _Token1 As Integer
        Private _Token2 As Integer
        ''' <summary>
        ''' The two Int16 counts use the Short overloads of the byte-order calls, which swap two
        ''' bytes rather than four.
        ''' </summary>
        Private _MbpBuy As Int16
        Private _MbpSell As Int16
        Private _LastActiveTime As Integer
        Private _TradedVolume As Integer
        ''' <summary>
        ''' This eight-byte field carries the bits of an IEEE double in network order, not a plain
        ''' integer.
        ''' </summary>
        Private _TotalTradedValue As Int64
        ''' <summary>
        ''' Each array must hold exactly five elements when marshalling out; MbpBuys_NU and
        ''' MbpSells_NU are 10 bytes each, giving 50 bytes per side.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> Public MbpBuys() As MbpBuys_NU
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> Public MbpSells() As MbpSells_NU
        <MarshalAs(UnmanagedType.Struct)> Public TotalOrderVolume As TotalOrderVolume_NU
        Private _LastUpdateTime As Integer

        Public Property Token1() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Token1)
            End Get
            Set(ByVal Value As Integer)
                _Token1 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Token2() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Token2)
            End Get
            Set(ByVal Value As Integer)
                _Token2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MbpBuy() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(_MbpBuy)
            End Get
            Set(ByVal Value As Int16)
                _MbpBuy = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
 
        Public Property MbpSell() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(_MbpSell)
            End Get
            Set(ByVal Value As Int16)
                _MbpSell = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
 
        Public Property LastActiveTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastActiveTime)
            End Get
            Set(ByVal Value As Integer)
                _LastActiveTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
 

        Public Property TradedVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TradedVolume)
            End Get
            Set(ByVal Value As Integer)
                _TradedVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property TotalTradedValue() As Int64
            Get
                ' Reading reverses the eight bytes, reinterprets them as a double, then CLng
                ' rounds to the nearest whole number, with halves going to the even neighbour, so
                ' a wire value of 2.5 reads as 2.
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_TotalTradedValue)))
            End Get
            Set(ByVal Value As Int64)
                ' Writing 1500 stores the bits of the double 1500.0, byte-reversed. Longs beyond
                ' 2^53 lose low-order digits in the conversion to Double.
                _TotalTradedValue = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property
 
        Public Property LastUpdateTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastUpdateTime)
            End Get
            Set(ByVal Value As Integer)
                _LastUpdateTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One depth level: a 2-byte order count at offset 0, volume at 2 and scaled price at 6, 10
    ''' bytes in all. Default packing would pad the count to four bytes and make it 12, which would
    ''' break BCastData_NU's offsets.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MbpBuys_NU
        Private _NoOrders As Int16
        Private _Volume As Integer
        Private _Price As Integer

        Public Property NoOrders() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(_NoOrders)
            End Get
            Set(ByVal Value As Int16)
                _NoOrders = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Volume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Volume)
            End Get
            Set(ByVal Value As Integer)
                _Volume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Price() As Single
            Get
                ' The integer literal still gives a Double quotient under VB's / operator, so this
                ' matches the 10,000,000 scaling used with the 10000000.0 literal elsewhere.
                Return IPAddress.NetworkToHostOrder(_Price) / 10000000
            End Get
            Set(ByVal Value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Same 10-byte layout and conversions as MbpBuys_NU, kept as a separate type for the sell side
    ''' of the depth arrays.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MbpSells_NU
        Private _NoOrders As Int16
        Private _Volume As Integer
        Private _Price As Integer

        Public Property NoOrders() As Int16
            Get
                Return IPAddress.NetworkToHostOrder(_NoOrders)
            End Get
            Set(ByVal Value As Int16)
                _NoOrders = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Volume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Volume)
            End Get
            Set(ByVal Value As Integer)
                _Volume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Price() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_Price) / 10000000
            End Get
            Set(ByVal Value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(Value * 10000000))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Both totals use the same double-bits-in-network-order encoding as
    ''' BCastData_NU.TotalTradedValue, 16 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure TotalOrderVolume_NU
        Private _Buy As Int64
        Private _Sell As Int64

        Public Property Buy() As Int64
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_Buy)))
            End Get
            Set(ByVal Value As Int64)
                _Buy = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property
 
        Public Property Sell() As Int64
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_Sell)))
            End Get
            Set(ByVal Value As Int64)
                _Sell = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property
    End Structure

#End Region

#Region "Other NU Records"

    ''' <summary>
    ''' Offsets under Pack:=2: two 1-byte fields, LogTime at 2, MarketType at 6, the two Shorts at 8
    ''' and 10, Reserved3 at 12, TimeStamp at 20, Reserved4 at 28, one padding byte, MessageLength
    ''' at 30 and the open-interest record at 32, 40 bytes in total.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure CM_ASSET_OI_NU

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved1() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved2() As Byte
        Private _LogTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _MarketType() As Byte
        Private _TransactionCode As Short
        Private _NoOfRecords As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8)> Private _Reserved3() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8)> Private _TimeStamp() As Byte
        ''' <summary>
        ''' Reserved4 is a single raw byte; it leaves MessageLength on an odd offset, so layout
        ''' inserts one padding byte before it.
        ''' </summary>
        Public Reserved4 As Byte
        Private _MessageLength As Short
        <MarshalAs(UnmanagedType.Struct)> Public OPENINTEREST As OPENINTEREST_NU

        Public Property Reserved1() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal Value As String)
                ' PadRight(2).Remove(1) keeps exactly one character, so an empty string becomes a
                ' single space and "XY" becomes "X".
                _Reserved1 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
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
        Public Property LogTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LogTime)
            End Get
            Set(ByVal Value As Integer)
                _LogTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MarketType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MarketType))
            End Get
            Set(ByVal Value As String)
                ' The same pattern with widths 3 and 2 gives exactly two characters. Each text
                ' setter in this module pads to one more than the width and then cuts at the
                ' width.
                _MarketType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property TransactionCode() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TransactionCode)
            End Get
            Set(ByVal Value As Short)
                _TransactionCode = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property NoOfRecords() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NoOfRecords)
            End Get
            Set(ByVal Value As Short)
                _NoOfRecords = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Reserved3() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved3))
            End Get
            Set(ByVal Value As String)
                _Reserved3 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property TimeStamp() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TimeStamp))
            End Get
            Set(ByVal Value As String)
                _TimeStamp = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property MessageLength() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MessageLength)
            End Get
            Set(ByVal Value As Short)
                _MessageLength = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Token and current open interest, each a 4-byte big-endian integer, 8 bytes laid out inline
    ''' at the end of CM_ASSET_OI_NU.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure OPENINTEREST_NU
        Private _Token As Int32
        Private _CurrentOi As Int32
        Public Property Token() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Int32)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property CurrentOi() As Int32
            Get
                Return IPAddress.NetworkToHostOrder(_CurrentOi)
            End Get
            Set(ByVal Value As Int32)
                _CurrentOi = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Offsets under Pack:=2 run 0 for OrderNumber, 8, 12, 18, 28, 32, 36, 38, 40, 44, 48 for
    ''' BrokerId, 53 for Filler, 54 for BuySell, 56, 58, then seven text fields from 62 through 78;
    ''' the 79 bytes are rounded up to 80.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure GIVEUP_NU
        ''' <summary>
        ''' OrderNumber, FillNumber, ExpiryDate, CALevel, FillVolume, BuySell, BookType and
        ''' LastModifiedDateTime are public fields with no byte swap, holding the raw bytes; only
        ''' the private-backed members are converted.
        ''' </summary>
        Public OrderNumber As Int64
        Public FillNumber As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _InstrumentName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        Public ExpiryDate As Integer
        Private _StrikePrice As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _OptionType() As Byte
        Public CALevel As Int16
        Public FillVolume As Integer
        Private _FillPrice As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        ''' <summary>
        ''' The one-byte Filler after the 5-byte BrokerId brings the offset to 54, so BuySell is
        ''' 2-byte aligned without an inserted padding byte.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Filler() As Byte
        Public BuySell As Int16
        Public BookType As Int16
        Public LastModifiedDateTime As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _InitiatedByControl() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _OpenClose() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _CoverUncover() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Participant() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _GiveupFlag() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Deleted() As Byte

        Public Property InstrumentName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InstrumentName))
            End Get
            Set(ByVal Value As String)
                _InstrumentName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(7).Remove(6))
            End Set
        End Property
        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol))
            End Get
            Set(ByVal Value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OptionType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OptionType))
            End Get
            Set(ByVal Value As String)
                _OptionType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property StrikePrice() As Single
            Get
                ' Strike price uses a scale of 100, not 10,000,000: a raw 123450 reads as 1234.5.
                Return IPAddress.NetworkToHostOrder(_StrikePrice) / 100.0
            End Get
            Set(ByVal Value As Single)
                ' Writing 1234.5 stores 123450. Values above about 21,474,836.47 in magnitude
                ' overflow CInt and throw OverflowException.
                _StrikePrice = IPAddress.HostToNetworkOrder(CInt(Value * 100.0F))
            End Set
        End Property
        Public Property FillPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_FillPrice) / 10000000.0
            End Get
            Set(ByVal Value As Single)
                _FillPrice = IPAddress.HostToNetworkOrder(CInt(Value * 10000000.0F))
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
        Public Property Filler() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler))
            End Get
            Set(ByVal Value As String)
                _Filler = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property InitiatedByControl() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InitiatedByControl))
            End Get
            Set(ByVal Value As String)
                _InitiatedByControl = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property OpenClose() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OpenClose))
            End Get
            Set(ByVal Value As String)
                _OpenClose = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property CoverUncover() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CoverUncover))
            End Get
            Set(ByVal Value As String)
                _CoverUncover = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property Participant() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Participant))
            End Get
            Set(ByVal Value As String)
                ' Participant keeps exactly 12 characters, so a longer value is cut and a shorter
                ' one is padded with spaces; the getter trims those spaces off again.
                _Participant = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property GiveupFlag() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_GiveupFlag))
            End Get
            Set(ByVal Value As String)
                _GiveupFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property Deleted() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Deleted))
            End Get
            Set(ByVal Value As String)
                _Deleted = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The message header, a 2-byte reason code kept raw, then the full 80-byte give-up record
    ''' inline.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure GIVEUP_REJ_CONFIRM_TM_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        Public ReasonCode As Short
        <MarshalAs(UnmanagedType.Struct)> Public GIVEUP As GIVEUP_NU
    End Structure

    ''' <summary>
    ''' Field for field the same layout as GIVEUP_REJ_CONFIRM_TM_NU, so one buffer marshals into
    ''' either type.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure GIVEUP_RESPONSE_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        Public ReasonCode As Short
        <MarshalAs(UnmanagedType.Struct)> Public GIVEUP As GIVEUP_NU
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MSG_RECORD_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        ''' <summary>
        ''' The body after the header is kept as 436 raw bytes for the caller to interpret; the
        ''' array must be exactly that long when marshalling out.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=436)> Public Data() As Byte
    End Structure


    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MS_SECURITY_STATUS_UPDATE_INFO_NU
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NU
        ''' <summary>
        ''' Const members take no space in the layout. This value alone sets the array's SizeConst,
        ''' so changing it changes the record's marshalled size.
        ''' </summary>
        Public Const cNoOfRecs As Short = 35
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=cNoOfRecs)> Public TOKEN_AND_ELIGIBILITY() As TOKEN_AND_ELIGIBILITY_NU
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MS_SPD_MKT_INFO_NU
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NU
        ''' <summary>
        ''' BCastData_NU follows the header inline, adding its 148 bytes to the record.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCastData As BCastData_NU
    End Structure
#End Region 'Other NU Records
#End If    'End for not 32 bit

End Module
