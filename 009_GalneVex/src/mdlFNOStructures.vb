Imports System.Runtime.InteropServices

''' <summary>
''' NSE derivatives records that the cash and currency records embed. Fields hold the wire
''' (network order) values.
''' </summary>
Public Module mdlFNOStructures

    ''' <summary>
    ''' Broadcast header, 40 bytes: BCAST_HEADER_NC without its 8 leading bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BCAST_HEADER_FNO
        ''' <summary>
        ''' Offsets run from 0 to 40 with no padding, because every multi-byte field already starts
        ''' on an even offset and Pack 2 adds nothing. Each byte array must hold exactly its
        ''' SizeConst entries when marshalled, since nothing in this structure sizes them.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public Reserved1() As Byte
        Public LogTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public AlphaChar() As Byte
        ''' <summary>
        ''' No property swaps these numbers. On a little-endian host, a TransCode read straight from
        ''' the field is the byte-swapped code, and turning it into a host value needs
        ''' IPAddress.NetworkToHostOrder.
        ''' </summary>
        Public TransCode As Short
        Public ErrorCode As Short
        Public BCSeqNo As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public Reserved2() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Public TimeStamp2() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Public Filler2() As Byte
        ''' <summary>
        ''' MessageLength occupies offsets 38 and 39, the last two of the 40 bytes.
        ''' </summary>
        Public MessageLength As Short
    End Structure

    ''' <summary>
    ''' One market-by-price level, 12 bytes, as MBP_INFORMATION_NC and MBP_INFORMATION_NU.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MBP_INFORMATION_FNO
        ''' <summary>
        ''' Quantity sits at offset 0, Price at 4, NumberOfOrders at 8 and BbBuySellFlag at 10, for
        ''' 12 bytes in all. Price stays the raw wire integer here, with no division into rupees as
        ''' the NC price properties do.
        ''' </summary>
        Public Quantity As Integer
        Public Price As Integer
        Public NumberOfOrders As Short
        Public BbBuySellFlag As Short
    End Structure

    ''' <summary>
    ''' Two flag bytes, as ST_INDICATOR_NC and ST_INDICATOR_NU.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ST_INDICATOR_FNO
        ''' <summary>
        ''' Single bytes have no byte order, so these two flags need no swap and go on the wire
        ''' exactly as stored.
        ''' </summary>
        Public Reserved1 As Byte
        Public Reserved2 As Byte
    End Structure

    ''' <summary>
    ''' Order flags of an order entry request, two bytes with the bits of ST_ORDER_FLAGS_NU:
    ''' AON 1, IOC 2, GTC 4, Day 8, MIT 16, SL 32, Market 64, ATO 128 in the first byte; Frozen 8,
    ''' Modified 16, Traded 32, MatchedInd 64, MF 128 in the second.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ST_ORDER_FLAGS_OEREQ_FNO
        ''' <summary>
        ''' _Byte1 goes on the wire first, then _Byte2, and as single bytes neither is swapped.
        ''' </summary>
        Public _Byte1 As Byte
        Public _Byte2 As Byte

        ''' <summary>
        ''' Each getter masks its byte with one bit and compares the result with that bit, so other
        ''' bits never affect it. With _Byte1 at 6, AON reads False while IOC and GTC read True.
        ''' </summary>
        Public Property AON() As Boolean
            Get
                Return (_Byte1 And 1) = 1
            End Get
            Set(ByVal value As Boolean)
                ' Each setter passes the current byte and its bit mask to Convert2Byte and stores
                ' the returned byte back, so the returned value alone decides the new flags.
                _Byte1 = Convert2Byte(_Byte1, 1, value)
            End Set
        End Property
        Public Property IOC() As Boolean
            Get
                Return (_Byte1 And 2) = 2
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 2, value)
            End Set
        End Property
        Public Property GTC() As Boolean
            Get
                Return (_Byte1 And 4) = 4
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 4, value)
            End Set
        End Property
        Public Property Day() As Boolean
            Get
                Return (_Byte1 And 8) = 8
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 8, value)
            End Set
        End Property
        Public Property MIT() As Boolean
            Get
                Return (_Byte1 And 16) = 16
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 16, value)
            End Set
        End Property
        Public Property SL() As Boolean
            Get
                Return (_Byte1 And 32) = 32
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 32, value)
            End Set
        End Property
        ''' <summary>
        ''' Market and ATO use masks 64 and 128, the two top bits of _Byte1. With _Byte1 at 192,
        ''' both read True and the lower six flags read False.
        ''' </summary>
        Public Property Market() As Boolean
            Get
                Return (_Byte1 And 64) = 64
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 64, value)
            End Set
        End Property
        Public Property ATO() As Boolean
            Get
                Return (_Byte1 And 128) = 128
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 128, value)
            End Set
        End Property
        ''' <summary>
        ''' The second-byte flags test _Byte2 with the same mask pattern. Frozen uses bit value 8,
        ''' and MF uses the top bit, 128.
        ''' </summary>
        Public Property Frozen() As Boolean
            Get
                Return (_Byte2 And 8) = 8
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 8, value)
            End Set
        End Property
        Public Property Traded() As Boolean
            Get
                Return (_Byte2 And 32) = 32
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 32, value)
            End Set
        End Property
        Public Property MatchedInd() As Boolean
            Get
                Return (_Byte2 And 64) = 64
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 64, value)
            End Set
        End Property
        Public Property MF() As Boolean
            Get
                Return (_Byte2 And 128) = 128
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 128, value)
            End Set
        End Property
    End Structure

End Module
