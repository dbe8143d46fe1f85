' Defines the numeric transaction codes and the fixed-layout structures used to turn messages into
' exact byte images for marshalling. Each structure uses sequential layout packed on 2-byte
' boundaries, and every array inside it has a fixed length, so the marshaller always produces the
' same number of bytes. The message-carrying structures start with an MSG_HDR_NC header, and some
' follow it with a fixed payload. The second module stores a client code as space-padded ASCII and
' holds two fixed-size byte arrays.
Partial Public Module mdlNCStructures

    ''' <summary>
    ''' The codes are stored as Short, so every value must stay between -32768 and 32767; the
    ''' largest here, 15000, fits. Request and reply codes often differ by one, for example
    ''' SIGN_ON_REQUEST_IN 2300 and SIGN_ON_REQUEST_OUT 2301.
    ''' </summary>
    Public Enum TransactionCode As Short
        INVITATION_MESSAGE = 15000
        SIGN_ON_REQUEST_IN = 2300
        SIGN_ON_REQUEST_OUT = 2301
        SYSTEM_INFORMATION_IN = 1600
        SYSTEM_INFORMATION_OUT = 1601
        UPDATE_LOCALDB_IN = 7300
        UPDATE_LOCALDB_HEADER = 7307
        UPDATE_LOCALDB_DATA = 7304
        UPDATE_LOCALDB_TRAILER = 7308
        PARTIAL_SYSTEM_INFORMATION = 7321
        DOWNLOAD_REQUEST = 7000
        HEADER_RECORD = 7011
        MESSAGE_RECORD = 7021
        TRAILER_RECORD = 7031
        SIGN_OFF_REQUEST_IN = 2320
        SIGN_OFF_REQUEST_OUT = 2321
        BOARD_LOT_IN = 2000
        BOARD_LOT_OUT = 2001
        NEG_ORDER_TO_BL = 2008
        NEG_ORDER_BY_CPID = 2009
        PRICE_CONFIRMATION = 2012
        ORDER_CONFIRMATION = 2073
        FREEZE_TO_CONTROL = 2170
        ORDER_ERROR = 2231
        ORDER_MOD_IN = 2040
        ORDER_MOD_OUT = 2041
        ORDER_MOD_CONFIRMATION = 2074
        ORDER_MOD_REJECT = 2042
        ORDER_CANCEL_IN = 2070
        ORDER_CANCEL_OUT = 2071
        ORDER_CANCEL_CONFIRMATION = 2075
        ORDER_CANCEL_REJECT = 2072
        CANCEL_NEG_ORDER = 2076
        EX_PL_ENTRY_IN = 4000
        EX_PL_ENTRY_OUT = 4001
        EX_PL_CONFIRMATION = 4002
        EX_PL_MOD_IN = 4005
        EX_PL_MOD_CONFIRMATION = 4007
        EX_PL_CXL_IN = 4008
        EX_PL_CXL_OUT = 4009
        EX_PL_CXL_CONFIRMATION = 4010
        TRADE_MOD_IN = 5445
        TRADE_MOD_OUT = 5446
        TRADE_CANCEL_IN = 5440
        TRADE_CANCEL_OUT = 5441
        TRADE_ERROR = 2223
        BATCH_ORDER_CANCEL = 9002
        ON_STOP_NOTIFICATION = 2212
        TRADE_CONFIRMATION = 2222
        CTRL_MSG_TO_TRADER = 5295
        TRADE_MODIFY_CONFIRM = 2287
        TRADE_MODIFY_REJECT = 2288
        TRADE_CANCEL_CONFIRM = 2282
        TRADE_CANCEL_REJECT = 2286
        BCAST_JRNL_VCT_MSG = 6501
        MARKET_STATS_REPORT_DATA = 1833
        MKT_IDX_RPT_DATA = 1836
        REPORT_REQUEST_IN = 1900
        REPORT_REQUEST_OUT = 1901
        OPEN_ORDER_REPORT = 1821
        ORDER_LOG_REPORT = 1824
        TRADE_REPORT = 1827
        BCAST_SYSTEM_INFORMATION_OUT = 7206
        BCAST_SECURITY_MSTR_CHG = 7305
        BCAST_PART_MSTR_CHG = 7306
        BCAST_SECURITY_STATUS_CHG = 7320
        BCAST_SECURITY_STATUS_CHG_PREOPEN = 7210
        BCAST_TURNOVER_EXCEEDED = 9010
        BROADCAST_BROKER_REACTIVATED = 9011
        BCAST_AUCTION_INQUIRY_OUT = 6582
        BC_AUCTION_STATUS_CHANGE = 6581
        BC_OPEN_MESSAGE = 6511
        BC_CLOSE_MESSAGE = 6521
        BC_PREOPEN_SHUTDOWN_MSG = 6531
        BC_NORMAL_MKT_PREOPEN_ENDED = 6571
        BC_CLOSING_START = 6583
        BC_CLOSING_END = 6584
        BC_POSTCLOSE_MSG = 6522
        BCAST_SYMBOL_STATUS_CHANGE_ACTION = 7764
        BCAST_TICKER_AND_MKT_INDEX = 7202
        BCAST_MBO_MBP_UPDATE = 7200
        BCAST_ONLY_MBP = 7208
        BCAST_MW_ROUND_ROBIN = 7201
        SECURITY_OPEN_PRICE = 6013
        BC_CIRCUIT_CHECK = 6541
        BCAST_INDICES = 7207
        BCAST_INDICES_VIX = 7216
        BCAST_IND_INDICES = 7203
        BCAST_SPD_MBP_DELTA = 7211
        BCAST_CURRENCY_ASSETS = 7213
        BCAST_CA_MBP = 7214
        BCAST_CA_MW = 7215
        MKT_MVMT_CM_OI_IN = 7130

        AUCTION_INQUIRY_IN = 1090
        AUCTION_INQUIRY_OUT = 1091
        MARKET_BY_ORDER_IN = 1010
        MARKET_BY_ORDER_OUT = 1011
        SP_BOARD_LOT_IN = 2100
        SP_BOARD_LOT_OUT = 2101

        SP_ORDER_CONFIRMATION = 2124
        SP_ORDER_ERROR = 2154

        SP_ORDER_MOD_CON_OUT = 2136
        SP_ORDER_CXL_CONFIRM = 2130
        SP_ORDER_MOD_IN = 2118
        SP_ORDER_MOD_OUT = 2119
        SP_ORDER_MOD_REJ_OUT = 2133
        SP_ORDER_CANCEL_IN = 2106
        SP_ORDER_CANCEL_OUT = 2107
        SP_ORDER_CXL_REJ_OUT = 2127
    End Enum

    ''' <summary>
    ''' Packing keeps the two one-byte fields next to each other, so the structure marshals as
    ''' exactly 2 bytes. Only the first byte is read as flags, and the second has no accessor.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_INDICATOR_NC
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U1)> _
        Private _Reserved1 As Byte
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U1)> _
        Private _Filler2 As Byte
        Public ReadOnly Property LastTradeMore() As Boolean
            Get
                ' The mask leaves either 0 or 1, so comparing with 1 is the same as testing for
                ' nonzero. For example, a flag byte of &H05 makes this property True and BuySTI
                ' True, while LastTradeLess and SellSTI are False.
                Return (_Reserved1 And &H1) = 1
            End Get
        End Property

        Public ReadOnly Property LastTradeLess() As Boolean
            Get
                ' This tests bit 1 (&H2). A byte of &H03 therefore reports both LastTradeMore and
                ' LastTradeLess as True, because nothing here stops both bits from being set
                ' together.
                Return (_Reserved1 And &H2) <> 0
            End Get
        End Property

        Public ReadOnly Property BuySTI() As Boolean
            Get
                Return (_Reserved1 And &H4) <> 0
            End Get
        End Property

        Public ReadOnly Property SellSTI() As Boolean
            Get
                Return (_Reserved1 And &H8) <> 0
            End Get
        End Property

        Public ReadOnly Property Filler1() As Boolean
            Get
                ' This tests bit 4 (&H10). Bits 5 to 7 of the flag byte are not exposed by any
                ' property.
                Return (_Reserved1 And &H10) <> 0
            End Get
        End Property
    End Structure

#Region "Structure Version 3.5 TR_DW"
#Region "MESSAGE_DATA_NC"
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure MESSAGE_DATA_NC
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MsgHeader As MSG_HDR_NC
        ''' <summary>
        ''' The marshaller copies exactly 474 bytes after the header. When the structure is written
        ''' to unmanaged memory, the array must hold exactly that many elements, or Marshal throws
        ''' an ArgumentException.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=474)> _
        Public Data() As Byte
    End Structure
#End Region
#Region "SYSTEM_INFO_REQ_NC"
    ''' <summary>
    ''' This request has only the header and no payload, so its byte size equals the size of
    ''' MSG_HDR_NC.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure SYSTEM_INFO_REQ_NC
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MsgHeader As MSG_HDR_NC
    End Structure
#End Region

    ''' <summary>
    ''' Its layout is byte-for-byte the same as MESSAGE_DATA_NC: a header followed by 474 bytes.
    ''' Only the field name of the header differs.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure LDB_MESSAGE
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public Header As MSG_HDR_NC
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=474)> _
        Public Data() As Byte
    End Structure

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure UPDATE_LDB_HEADER_NC
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MsgHeader As MSG_HDR_NC
        ''' <summary>
        ''' These two trailing bytes come after the header, and nothing in this module reads them.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> _
        Private Reserved() As Byte
    End Structure
#End Region

End Module

Public Module mdlNewStruct

    Public Structure Sender
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                ' All 10 bytes are decoded, and Trim then strips the leading and trailing spaces
                ' that the setter adds. Trim does not remove null bytes.
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode))
            End Get

            Set(ByVal value As String)
                ' Padding to 11 characters and then removing from index 10 always leaves exactly
                ' 10 characters. For example, "AB12" becomes "AB12" followed by six spaces, and a
                ' 14-character code keeps only its first 10 characters. ASCII encoding gives one
                ' byte per character and replaces non-ASCII characters with '?'. A value of
                ' Nothing throws a NullReferenceException at PadRight.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The structure holds two inline byte arrays of 32 and 16 bytes, which marshal together as 48
    ''' bytes in declaration order. Each array must have exactly its declared length when the
    ''' structure is written out.
    ''' </summary>
    Public Structure SessionKey
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)> _
        Public c() As Byte
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)> _
        Public SessionIV() As Byte

    End Structure

End Module
