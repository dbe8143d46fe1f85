' Defines fixed-layout binary records for a message protocol: responses that begin with an inline
' MSG_HDR_BC header, and header-less detail records for news, indices, trades, quotes, orders,
' deliveries, offers and money entries. Each record uses sequential layout with Pack 2, so bytes
' follow declaration order and any Short, Integer or Long is placed on an even offset, while byte
' arrays and single bytes need no alignment. Text is held in fixed-size byte buffers, and a paired
' String property converts it. Each setter pads or truncates to exactly the SizeConst width before
' ASCII encoding, and each getter decodes, removes NUL characters and trims. Property declarations
' placed between fields take no space, so only the field order decides the wire layout.
Option Strict Off
Option Explicit On

Imports ClassLibrary.mdlEnums
Imports ClassLibrary.mdlCommon


Partial Public Module mdlBCStructures

    ''' <summary>
    ''' The running totals in the trailing comments are cumulative byte offsets and assume a 16-byte
    ''' header. AuctionNum starts at 78, an even offset, so Pack 2 inserts no padding byte there,
    ''' and the record totals 160 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure OWN_DEFAULTER_RESP

        ''' <summary>
        ''' MarshalAs Struct embeds the header's bytes inline rather than as a reference, so any
        ''' change to MSG_HDR_BC's size shifts every later offset here and in each other record in
        ''' this module that starts with a header.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC '16 bytes  / 16

        Public ReplyCode As Short ' 2 / 18
        Public MsgTag As Integer '4 /22
        Public Session As Integer '4 / 26
        ''' <summary>
        ''' Text is kept as a raw byte buffer rather than a String so marshalling copies exactly
        ''' SizeConst bytes in place; the MemberName property is the only way in or out.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Private _MemberName As Byte() '41 / 67
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> Private _NoticeNum As Byte()    '11 / 78
        Public AuctionNum As Short '2 / 80
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=80)> Private _ReplyText As Byte() '80 / 160

        Public Property MemberName() As String
            Get
                ' The getter decodes all 41 bytes as ASCII, removes every NUL wherever it sits,
                ' then trims surrounding spaces. For example, "ABC" followed by 38 NULs returns
                ' "ABC", and an embedded NUL in "A\0B" gives "AB". In a freshly declared structure
                ' the buffer is Nothing until it is set or filled by marshalling, and GetString
                ' fails on Nothing.
                Return Trim(System.Text.Encoding.ASCII.GetString(_MemberName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Padding to 42, one past the width, guarantees that index 41 exists, so
                ' Remove(41) can cut there and always leaves exactly 41 characters. "SMITH"
                ' becomes "SMITH" plus 36 spaces, and a 50-character name loses its last 9. ASCII
                ' encoding yields one byte per character, with non-ASCII characters replaced by
                ' '?', so the array length always equals SizeConst. A Nothing value fails at
                ' PadRight.
                _MemberName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(42).Remove(41))
            End Set
        End Property

        Public Property NoticeNum() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NoticeNum).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Same width-plus-one pattern at 11: "N123" is padded to 12 characters, then cut
                ' to "N123" plus 7 spaces.
                _NoticeNum = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property

        Public Property ReplyText() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Reply text longer than 80 characters is dropped silently at character 80; spaces
                ' used as padding are removed again by the getter's Trim.
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(81).Remove(80))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' A header-less headline record: a 4-byte id, six one-byte date and time parts, and a 40-byte
    ''' headline, 50 bytes in all. Here the date is stored Day, Month, Year, while several other
    ''' records in this module store Year first, so fields must be taken by name, never by position.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure DETAILSOFNEWSHEADLINES
        Public NewsId As Integer '4 byte Total = 4

        Public Day As Byte '1 byte / 5
        Public Month As Byte '1 byte / 6
        ''' <summary>
        ''' A single Byte holds only 0 to 255, so the year value carried here is limited to that
        ''' range.
        ''' </summary>
        Public Year As Byte '1 byte / 7

        Public Hour As Byte '1 byte / 8
        Public Minute As Byte '1 byte / 9
        Public Second As Byte '1 Byte / 10

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=40)> Private _NewsHL As Byte()

        Public Property NewsHL() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NewsHL).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The headline is fixed at 40 bytes; "Markets open" becomes 12 characters plus 28
                ' spaces.
                _NewsHL = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' After the header come 12 bytes of numbers (2 + 2 + 4 + 4), each already on an even offset,
    ''' and then a 400-byte body, giving 428 bytes with a 16-byte header.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure QUERY_NEWSDATARESP

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC   '16 bytes

        Public ReplyCode As Short '2 bytes
        Public Newscategory As Short '2 bytes
        Public NewsId As Integer '4 bytes
        Public MsgTag As Integer '4 bytes

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=400)> Private _NewsData As Byte() '400 bytes

        Public Property NewsData() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NewsData).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Any text beyond 400 characters is discarded without error, and a shorter body is
                ' space-filled to exactly 400 bytes.
                _NewsData = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(401).Remove(400))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' The "total 52" on the title counts only the fields after the header: 2 + 2 + 4 + 2 = 10
    ''' bytes of numbers plus a 42-byte title. With a 16-byte header the record is 68 bytes. The
    ''' structure carries NoOfRec as a plain Short and holds a single title.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure QUERY_NEWS_RESP

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ReplyCode As Short '2 bytes
        Public NoOfRec As Short '2 bytes
        Public MsgTag As Integer '4 bytes 

        Public NewsCategory As Short '2 bytes

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=42)> Private _NewTitle As Byte() '42 bytes / total 52

        Public Property NewTitle() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NewTitle).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Width 42: PadRight(43) then Remove(42) gives exactly 42 characters, cutting
                ' longer titles.
                _NewTitle = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(43).Remove(42))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Six 4-byte integers (24 bytes) followed by an 8-byte identifier make 32 bytes; the price
    ''' fields are kept as raw integers, and no scaling is applied in this structure.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure DETAILSOFINDEX
        Public High As Integer
        Public Low As Integer
        Public Open As Integer
        Public Close As Integer
        Public CurValue As Integer
        Public IndexCode As Integer

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Private _IndexId As Byte()

        Public Property IndexId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IndexId).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' IndexId is fixed at 8 bytes; "ABC" is stored as "ABC" plus 5 spaces.
                _IndexId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' This record has no header: MsgType and MsgTag take 4 bytes each, ReplyCode 2, then 40 bytes
    ''' of text, for 50 bytes in all.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure QUERYVARDLDRESP
        Public MsgType As Integer
        Public MsgTag As Integer
        Public ReplyCode As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText As Byte()

        Public Property ReplyText() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Layout: six integers end at 24, the date and time bytes at 30, ClientId at 42, the two
    ''' one-byte codes at 44 and OrderTimestamp at 64. TransactionId (8 bytes) then ends at 72,
    ''' followed by MsgTag at 76, CustCode at 80 and CAClass at 82.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure TRADEDETAILS

        '4_byte all 4*6=24 bytes
        Public ScripCode As Integer
        Public TradeId As Integer
        Public Rate As Integer
        Public Qty As Integer
        Public OppMemberId As Integer   'Identifier of Opposit Member/Broker
        Public OppTraderId As Integer      'Identifier of Opposit Trader

        'date 1*3 = 3 Bytes
        Public Year As Byte
        Public Month As Byte
        Public Day As Byte

        'time 1*3 = 3 Bytes
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte

        'ASCII_1*12 = 12 Bytes
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()

        Public Property ClientId() As String
            Get
                ' Unlike most getters in this module, this one goes through Byte2String from an
                ' imported module instead of the inline decode, NUL removal and Trim, so its exact
                ' output depends on that helper.
                Return Byte2String(_ClientId)
            End Get
            Set(ByVal Value As String)
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        'chatacter_1
        Public TransactionType As Byte

        'chatacter_1
        Public BuyOrSell As Byte

        'chatacter_20
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Private _OrderTimestamp As Byte()

        Public Property OrderTimestamp() As String
            Get
                Return Byte2String(_OrderTimestamp)
            End Get
            Set(ByVal Value As String)
                ' Width 20: a shorter timestamp string is space-filled to 20 bytes, and a longer
                ' one is cut at character 20.
                _OrderTimestamp = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        ''' <summary>
        ''' Long is 8 bytes, but under Pack 2 it only needs an even offset; here it starts at 64
        ''' with no padding.
        ''' </summary>
        Public TransactionId As Long
        Public MsgTag As Integer
        Public CustCode As Integer
        Public CAClass As Short
    End Structure

    ''' <summary>
    ''' Thirteen 4-byte integers take 52 bytes, the six date and time bytes bring it to 58, and the
    ''' two 12-byte client ids bring it to 82. Two integers, two shorts and an 8-byte LocationId
    ''' then end the record at 102.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure QUOTEDETAILS
        Public ScripCode As Integer
        Public QuoteId As Integer
        Public BidRate As Integer
        Public BidRevQty As Integer
        Public BidPendQty As Integer
        Public BidAvaQty As Integer
        Public BidLTId As Integer
        Public OfferRate As Integer
        Public OfferRevQty As Integer
        Public OfferPendQty As Integer
        Public OfferAvaQty As Integer
        Public OfferLTId As Integer
        Public MsgTag As Integer

        'date 1*3 = 3 Bytes
        Public Year As Byte
        Public Month As Byte
        Public Day As Byte

        'time 1*3 = 3 Bytes
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _BuyClient As Byte()

        Public Property BuyClient() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BuyClient).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Buy and sell client setters each yield exactly 12 bytes; "C1" becomes "C1" plus
                ' 10 spaces.
                _BuyClient = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _SellClient As Byte()

        Public Property SellClient() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SellClient).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _SellClient = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public BuyCustCode As Integer
        Public SellCustCode As Integer
        Public BuyCAClass As Short
        Public SellCAClass As Short
        Public LocationId As Long
    End Structure

    ''' <summary>
    ''' OrderId is a Long placed directly after the 4-byte ScripCode at offset 4. Pack 2 keeps it
    ''' there rather than moving it to 8, so the integers run to 36, the two code bytes to 38, the
    ''' date and time to 44, ClientId to 56, and the record ends at 74.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure ORDERDETAILS
        Public ScripCode As Integer
        Public OrderId As Long

        Public Rate As Integer
        Public OriginalQty As Integer ' Qty
        Public PendQty As Integer
        Public Retention As Integer
        Public MsgTag As Integer

        Public LTId As Integer

        'chatacter_1
        Public Type As Byte

        'chatacter_1
        Public BuyOrSell As Byte

        'date 1*3 = 3 Bytes
        Public Year As Byte
        Public Month As Byte
        Public Day As Byte

        'time 1*3 = 3 Bytes
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte

        'ASCII_1*12 = 12 Bytes
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()

        Public Property ClientId() As String
            Get
                ' As in TRADEDETAILS, the client id is decoded through Byte2String rather than the
                ' inline decode used by the other getters.
                Return Byte2String(_ClientId)
            End Get
            Set(ByVal Value As String)
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public CustCode As Integer
        Public CAClass As Short
        ''' <summary>
        ''' MinQty sits at 62 after the 2-byte CAClass, and LocationId follows it at 66.
        ''' </summary>
        Public MinQty As Integer
        Public LocationId As Long
    End Structure

    ''' <summary>
    ''' The header is followed by a 4-byte scrip code, the date bytes, the time bytes and an 80-byte
    ''' reason, giving 106 bytes with a 16-byte header; CAPITAL_ADEQUACY at the end of the module
    ''' has the same shape after its header.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure SCRIP_SUSPENSION

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC '16 bytes
        'Scrip Code
        Public ScripCode As Integer

        'date 1*3 = 3 Bytes
        Public Day As Byte
        Public Month As Byte
        Public Year As Byte

        'time 1*3 = 3 Bytes
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte

        'ASCII_1*80 = 80 Bytes
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=80)> Private _Reason As Byte()

        Public Property Reason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reason).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The reason text is space-padded or cut to exactly 80 bytes before encoding.
                _Reason = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(81).Remove(80))
            End Set
        End Property
    End Structure

    '***********************************************************Member Re-activation*******************************************************************************

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure MEMBER_REACTIVATION
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=80)> Private _Message As Byte()

        ''' <summary>
        ''' NoOfRec is a constant, not an instance field, so it takes no bytes in the layout. It
        ''' matches the SizeConst of 90 on the array below, so both must be changed together.
        ''' </summary>
        Public Const NoOfRec As Integer = 90

        ''' <summary>
        ''' Ninety TRADERDETAILS records are stored inline after the 80-byte message. The field
        ''' shares its name with its element type, which VB allows. In a new structure the array is
        ''' Nothing, so it has to be created with 90 elements before it is filled by index.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=90)> Public TRADERDETAILS() As TRADERDETAILS 'declare in memory

        Public Property Message() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Message).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The message setter produces exactly 80 bytes, so the array of records always
                ' starts at the same offset after the header.
                _Message = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(81).Remove(80))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Layout trace: the integers end at 24, ReportingDate at 35, BuyOrSell at 36, ClientId at 48,
    ''' the five flag bytes at 53, Comment at 74, ContractNo at 100, SettDate at 111, and the two
    ''' group codes at 117. Filler2 takes it to 118, SettNo to 120, ISINCode to 133, Filler3 to 134,
    ''' the three quantities to 146, TypeofDeal to 148 and Filler4 to 150.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure DETAILS6A7A

        'dtc size   4*6 =24 Bytes
        Public ScripCode As Integer
        Public Id6A7A As Integer
        Public BankCode As Integer
        Public Qty As Integer
        Public Value As Integer
        Public TradeId As Integer

        'ASCII_11
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> Private _ReportingDate As Byte()

        Public Property ReportingDate() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReportingDate).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The reporting date is carried as 11 characters of text, not as separate date
                ' bytes; conversion to a date is left to callers.
                _ReportingDate = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property

        Public BuyOrSell As Byte

        'ASCII_1*12 = 12 Bytes
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' Filler1 is a real spacer: without it, ConfFlag would move from offset 49 to 48, and
        ''' every later field would shift by one.
        ''' </summary>
        Public Filler1 As Byte
        Public ConfFlag As Byte
        Public DayFlag As Byte
        Public DelvMethod As Byte
        Public TransactionCode As Byte

        'ASCII_1*21 = 21 Bytes
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Private _Comment As Byte()
        Public Property Comment() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Comment).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Comment = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(22).Remove(21))
            End Set
        End Property

        'MsgHd Ver6 NoticeNo size  1*26 = 26 Bytes 
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> Private _ContractNo As Byte()
        Public Property ContractNo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ContractNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' ContractNo is fixed at 26 bytes; longer contract numbers are cut at character
                ' 26.
                _ContractNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(27).Remove(26))
            End Set
        End Property

        'MsgHd Ver6 SETT DATE size  1*11 = 11 Bytes 
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> Private _SettDate As Byte()
        Public Property SettDate() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SettDate).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _SettDate = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _SettGroup As Byte()
        Public Property SettGroup() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SettGroup).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Both group setters produce 3 bytes; "A" becomes "A" plus two spaces.
                _SettGroup = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _ScripGroup As Byte()
        Public Property ScripGroup() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripGroup).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ScripGroup = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
        ''' <summary>
        ''' Filler2 takes offset 117, the byte that Pack 2 would otherwise insert as padding before
        ''' SettNo, so SettNo starts at 118 either way.
        ''' </summary>
        Public Filler2 As Byte
        Public SettNo As Short 'changes dtd 2-11-05
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> Private _ISINCode As Byte()
        Public Property ISINCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ISINCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ISINCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' Filler3 likewise occupies offset 133, so PhysicalQty starts at the even offset 134.
        ''' </summary>
        Public Filler3 As Byte
        Public PhysicalQty As Integer
        Public DmatNSDLQty As Integer
        Public DmatCDSQty As Integer
        Public TypeofDeal As Short
        ''' <summary>
        ''' Filler4 adds two bytes at the end, making the record 150 bytes instead of 148; any code
        ''' that steps through an array of these records depends on this.
        ''' </summary>
        Public Filler4 As Short

    End Structure

    ''' <summary>
    ''' Seven integers take 28 bytes, ClientId brings it to 40, ScripName to 53 and the 3-byte
    ''' DelvType to 56. The text fields come last, so no alignment padding is needed.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure OFFERSTATDETAILS

        'DTC Size       4*7 = 28 Bytes
        Public ScripCode As Integer
        Public Rate As Integer
        Public OfferQty As Integer
        Public HighestOfferRate As Integer
        Public SelQty As Integer
        Public StandardRate As Integer
        Public CloseOutRate As Integer

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> Private _ScripName As Byte()
        Public Property ScripName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' ScripName is fixed at 13 bytes; names longer than 13 characters are cut at
                ' character 13.
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _DelvType As Byte()
        Public Property DelvType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_DelvType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _DelvType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' The text comes first here: 3 + 13 = 16 bytes, so the integers that follow start on an even
    ''' offset without padding. The record totals 56 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure MONEYDETAILS

        'C79_ASCII_3
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _Type As Byte()
        Public Property Type() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Type).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Type = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property

        'C79_ASCII_13 
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> Private _ScripName As Byte()
        Public Property ScripName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property

        'C79_DTC
        Public BdcNo As Integer
        Public ScripCode As Integer
        Public Qty As Integer
        Public AuctionRate As Integer
        Public AuctionCommValue As Integer
        Public Debit As Integer
        Public StandardRate As Integer
        Public CloseOutRate As Integer
        ''' <summary>
        ''' The two 2-byte fields sit at 48 and 50 between 4-byte ones, which keeps Credit at the
        ''' even offset 52.
        ''' </summary>
        Public DebitPaise As Short
        Public CreditPaise As Short
        Public Credit As Integer
    End Structure

    ''' <summary>
    ''' A 4-byte code and a 44-byte name make 48 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure BANKDETAILS
        Public BankCode As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=44)> Private _BankName As Byte()

        Public Property BankName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BankName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' BankName is padded to 45 and then cut at 44, so every stored name is exactly 44
                ' bytes.
                _BankName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(45).Remove(44))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' The 8 bytes of integers plus the 41-byte and 13-byte names end at 62, already even, so the
    ''' 2-byte Subid needs no padding. The 8-byte DeliverOrderId runs from 68 to 76, and the record
    ''' ends at 100 after ClientId, Flag and the 3-byte DelvType.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure DELIVERYDETAILS
        Public ScripCode As Integer
        Public OppMemId As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Private _OppMemName As Byte()
        Public Property OppMemName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OppMemName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _OppMemName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(42).Remove(41))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> Private _ScripName As Byte()
        Public Property ScripName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property
        Public Subid As Short
        Public Qty As Integer
        Public DeliverOrderId As Long
        Public BdcNo As Integer
        Public StandardRate As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' Flag is a single raw byte at offset 96 and is not decoded as text.
        ''' </summary>
        Public Flag As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _DelvType As Byte()
        Public Property DelvType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_DelvType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _DelvType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Layout: 16 bytes of ids, rate and quantity, the 4-byte OfferTag to 20, six date and time
    ''' bytes to 26, a 2-byte DelvType to 28 and ClientId to 40. In this record DelvType is 2 bytes
    ''' wide, not 3 as in OFFERSTATDETAILS and DELIVERYDETAILS.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure OFFERDETAILS

        'C40Size       4*4 	= 16 Bytes 
        Public ScripCode As Integer
        Public OfferId As Integer
        Public Rate As Integer
        Public Qty As Integer

        'C40_BYte       4*1             = 4 Bytes
        Public OfferTag As Integer

        'C40_DATE      3*1 	= 3 Bytes 
        Public Day As Byte
        Public Month As Byte
        Public Year As Byte

        'C40_TIME      3*1 	= 3 Bytes 
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte

        'C40_ASCII     [2]        = 2 Bytes
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Private _DelvType As Byte()
        Public Property DelvType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_DelvType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Width 2: "D" becomes "D " and "ABC" becomes "AB".
                _DelvType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        'C40_ASCII     [12]       = 12 Bytes
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Six integers (24 bytes) plus a 13-byte name come to 37 bytes. Pack 2 rounds the structure's
    ''' marshalled size up to 38, which sets the stride when these records lie end to end.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure CLBDCDETAILS

        Public ScripCode As Integer
        Public BdcNum As Integer
        Public QtyAuctioned As Integer
        Public QtyClosedOut As Integer
        Public AucRate As Integer
        Public CloseOutRate As Integer

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> Private _ScripName As Byte()
        Public Property ScripName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The flag byte and 3-byte EntlType total 4, so ScripCode starts at offset 4. The 41-byte and
    ''' 13-byte names end at 66, the 2-byte Reason ends at 68, and the last three integers bring the
    ''' record to 80 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure REJECTEDENTITLEMENTDETAILS

        '.17.	Data For 'Details of exercised and rejected Entitlement (Long Message) Response Message' 
        Public BuySellFlag As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _EntlType As Byte()
        Public Property EntlType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_EntlType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' EntlType is fixed at 3 bytes; shorter values are space-filled.
                _EntlType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
        Public ScripCode As Integer
        Public OppMembId As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Private _UserName As Byte()
        Public Property UserName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_UserName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _UserName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(42).Remove(41))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> Private _ScripName As Byte()
        Public Property ScripName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property
        Public Reason As Short
        Public BdcNumber As Integer
        Public ClosingRate As Integer
        Public EntlRate As Integer
    End Structure

    ''' <summary>
    ''' The trailing numbers on these fields are bit widths, not byte counts. In bytes, eight
    ''' integers make 32, the eight single bytes bring it to 40, ClientId to 52, CustCode to 56,
    ''' Caclass to 58 and LocationId to 66.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> Public Structure DetailsofSLORDERDETAILS

        Public ScripCode As Integer         '32     
        Public SlOrderId As Integer         '32    
        Public Trgrate As Integer           '32    
        Public LimRate As Integer           '32    
        Public Qty As Integer               '32    
        Public AvaQty As Integer            '32    
        Public Retention As Integer         '32    
        Public MsgTag As Integer            '32    
        Public Type As Byte                 '8    
        Public BuyorSell As Byte            '8 
        Public Year As Byte                 '8    
        Public Month As Byte                '8    
        Public Day As Byte                  '8    
        Public Hour As Byte                 '8    
        Public Minute As Byte               '8    
        Public Second As Byte               '8    

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId() As String
            Get
                ' NUL bytes are removed from the buffer before Trim, as in the other getters.
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' ClientId is fixed at 12 bytes; "X1" becomes "X1" plus 10 spaces.
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public CustCode As Integer          '32    
        Public Caclass As Short             '16    
        Public LocationId As Long           '64    

    End Structure

    ''' <summary>
    ''' Index takes 4 bytes and Hour and Min bring it to 6, so MsgType lands on an even offset
    ''' without padding. ReplyCode runs 10 to 12, CurrentSession 12 to 16, and the 40-byte ReplyMsg
    ''' ends the record at 56.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure DETAILSOFDOWNLOADINDEX
        Public Index As Integer
        Public Hour As Byte
        Public Min As Byte
        Public MsgType As Integer
        Public ReplyCode As Short
        Public CurrentSession As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyMsg As Byte()

        Public Property ReplyMsg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReplyMsg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ReplyMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' Here ReplyCode is a 4-byte Integer, unlike the 2-byte Short in the other responses, so the
    ''' record is 16 + 4 + 4 + 40 = 64 bytes with a 16-byte header.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure LogOffUMS
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ReplyCode As Integer
        Public CurrentSession As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyMsg As Byte()

        Public Property ReplyMsg() As String
            Get
                ' This getter calls String.Trim, which removes all leading and trailing white
                ' space such as tabs and line breaks, whereas the VB Trim used elsewhere, after
                ' ASCII decoding, removes only spaces.
                Return System.Text.Encoding.ASCII.GetString(_ReplyMsg).Replace(vbNullChar, "").Trim
            End Get
            Set(ByVal Value As String)
                _ReplyMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' After the header, the 4-byte Term runs to offset 20, six date and time bytes to 26, and the
    ''' 80-byte text to 106 with a 16-byte header.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> Public Structure CAPITAL_ADEQUACY

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC '16 bytes

        Public Term As Integer '4 bytes

        'date 1*3 = 3 Bytes
        Public Day As Byte
        Public Month As Byte
        Public Year As Byte

        'time 1*3 = 3 Bytes
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=80)> Private _MsgCA As Byte() '80 bytes

        Public Property MsgCA() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MsgCA).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The message is space-padded or cut to exactly 80 bytes, keeping the record's
                ' size fixed.
                _MsgCA = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(81).Remove(80))
            End Set
        End Property

    End Structure

End Module
