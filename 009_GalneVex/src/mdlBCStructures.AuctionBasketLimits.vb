' Defines fixed-layout message structures for auction, basket, stop-loss, limit-download,
' rectification and report exchanges, each meant to be converted to and from raw bytes by the
' interop marshaller. Every structure except the two detail records starts with an embedded
' MSG_HDR_BC header. After the header come its numeric fields and fixed-size byte arrays, in
' declaration order with 2-byte packing. Text is kept in private byte buffers of a set size and
' reached only through string properties that pad or cut on write and strip NULs and spaces on
' read. Declaration order is the byte order, so moving, adding or resizing any field shifts every
' later offset and breaks the layout.
Imports System.Runtime.InteropServices

Partial Public Module mdlBCStructures



    Partial Public Structure ADD_UPD_6A_7A

        ''' <summary>
        ''' Reads decode the ASCII bytes, drop every NUL and trim spaces. Writes pad and then cut
        ''' the value to exactly 13 characters, so "AB12" is stored as "AB12" plus nine spaces and
        ''' anything past the 13th character is lost. Assigning Nothing throws, because PadRight is
        ''' called on the value.
        ''' </summary>
        Public Property ISINCode() As String
            Get
                ISINCode = Trim(System.Text.Encoding.ASCII.GetString(_ISINCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ISINCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' Pack:=2 lets Integer and Long fields start on any even offset, so ID6A7A follows the 2-byte
    ''' ReplyCode with no gap. Under default packing two filler bytes would appear there and every
    ''' later offset would move.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure UPLOAD_6A7A_RESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ReplyCode As Short
        Public ID6A7A As Integer
        Public MsgTag As Integer
        ''' <summary>
        ''' A private buffer like this is Nothing in a freshly declared structure. Reading ReplyText
        ''' before the setter runs or before unmarshalling fills it passes Nothing to
        ''' Encoding.GetString, which throws ArgumentNullException.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte
        Public SettNo As Short
        ''' <summary>
        ''' SettNo is followed by four byte arrays of 11+3+3+13 = 30 bytes. They sit back to back
        ''' with no padding, because byte arrays need no alignment.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _SettDate() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _SettGroup() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _ScripGroup() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=13)> Private _ISINCODE() As Byte

        Public Property ReplyText() As String
            Get
                ' Every getter in this module works this way: NUL characters are removed anywhere
                ' in the buffer, not only at its end, and then Trim strips leading and trailing
                ' spaces. Padding written by a setter therefore vanishes on read, and a value's
                ' own surrounding spaces do not survive a round trip.
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(41).Remove(40) always yields exactly 40 characters. A 5-character reply
                ' gets 36 spaces to reach 41, then loses the last one, ending at 40; a
                ' 50-character reply keeps its first 40. ASCII encoding gives one byte per
                ' character, so the array length matches SizeConst, which a ByValArray field needs
                ' when marshalled. Non-ASCII characters are stored as '?'.
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property SettDate() As String
            Get
                SettDate = Trim(System.Text.Encoding.ASCII.GetString(_SettDate).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _SettDate = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property

        Public Property SettGroup() As String
            Get
                SettGroup = Trim(System.Text.Encoding.ASCII.GetString(_SettGroup).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' A 3-byte field: "A" is stored as "A  " and read back as "A", while "ABCD" is cut
                ' to "ABC".
                _SettGroup = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property

        Public Property ScripGroup() As String
            Get
                ScripGroup = Trim(System.Text.Encoding.ASCII.GetString(_ScripGroup).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ScripGroup = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
        Public Property ISINCODE() As String
            Get
                ISINCODE = Trim(System.Text.Encoding.ASCII.GetString(_ISINCODE).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ISINCODE = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The five Integers are followed by text buffers of 12+11+2 = 25 bytes, an odd count. With
    ''' 2-byte packing the marshalled size is rounded up by one trailing padding byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ADD_UPD_AUCTION
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ScripCode As Integer
        Public MsgTag As Integer
        Public Qty As Integer
        Public Rate As Integer
        Public OfferId As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _NoticeNum() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _DelvType() As Byte


        Public Property ClientId() As String
            Get
                ClientId = Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' Client ids are held to 12 characters: "C1" becomes "C1" plus ten spaces.
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Property NoticeNum() As String
            Get
                NoticeNum = Trim(System.Text.Encoding.ASCII.GetString(_NoticeNum).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _NoticeNum = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property


        Public Property DelvType() As String
            Get
                DelvType = Trim(System.Text.Encoding.ASCII.GetString(_DelvType).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' DelvType is two bytes: "D" is stored as "D " and "DEL" as "DE".
                _DelvType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Three Integers are followed by the 11-byte NoticeNum, which ends on an odd byte. The
    ''' structure therefore also gets one trailing padding byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure DELETE_AUCTION
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ScripCode As Integer
        Public MsgTag As Integer
        Public OfferId As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _NoticeNum() As Byte

        Public Property NoticeNum() As String
            Get
                NoticeNum = Trim(System.Text.Encoding.ASCII.GetString(_NoticeNum).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _NoticeNum = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' OfferId follows the 2-byte ReplyCode with no gap because of Pack:=2. The six one-byte date
    ''' and time fields form an even run, so the 80-byte ReplyText starts straight after them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure AUCTION_ADD_UPD_DEL_RESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
        Public OfferId As Integer
        Public Day As Byte
        Public Month As Byte
        ''' <summary>
        ''' Year is a single Byte, so it carries only values 0 to 255 as received; nothing here
        ''' expands or checks it.
        ''' </summary>
        Public Year As Byte
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=80)> Private _ReplyText() As Byte

        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' The same pad-then-cut rule as the other text setters, sized for the 80-byte
                ' reply buffer.
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(81).Remove(80))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Carries only the header, tag, reply code and a 40-byte message, whose property is named
    ''' ReplyMsg rather than ReplyText.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
       Public Structure AUCTION_SCRIPMASTER_DOWNLOAD_RESP

        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyMsg() As Byte

        Public Property ReplyMsg() As String
            Get
                ReplyMsg = Trim(System.Text.Encoding.ASCII.GetString(_ReplyMsg).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Ends with an inline array of exactly 50 AUCTION_DETAILS records. The layout reserves all 50
    ''' slots whatever value NoofRecords holds, and nothing in the structure ties the two together.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BACKUP_AUCTION_NO_RESP_

        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ReplyCode As Short
        Public Flag As Short
        Public MsgTag As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte
        Public NoofRecords As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=44)> Private _UserName() As Byte
        ''' <summary>
        ''' Each element is laid out with AUCTION_DETAILS' own layout of 2+2+11+11 = 26 bytes, so
        ''' the array takes 1300 bytes. It is Nothing in a new value until assigned or unmarshalled,
        ''' and an assigned array must have 50 elements to match SizeConst.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public AUCTION_DETAILS() As AUCTION_DETAILS
        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property UserName() As String
            Get
                UserName = Trim(System.Text.Encoding.ASCII.GetString(_UserName).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' UserName is held to 44 characters, using the same pad-then-cut rule.
                _UserName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(45).Remove(44))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Two Shorts and two 11-byte text buffers make 26 bytes, an even total, so no trailing padding
    ''' is added. That matters because this record is repeated back to back inside
    ''' BACKUP_AUCTION_NO_RESP_.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
   Public Structure AUCTION_DETAILS
        Public AuctionNo As Short
        Public SettlementNo As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _NoticeNo() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _REQDate() As Byte
        Public Property NoticeNo() As String
            Get
                NoticeNo = Trim(System.Text.Encoding.ASCII.GetString(_NoticeNo).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _NoticeNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property

        Public Property REQDate() As String
            Get
                REQDate = Trim(System.Text.Encoding.ASCII.GetString(_REQDate).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' REQDate is kept as 11 characters of text in whatever format the caller supplies.
                ' It is not parsed or validated here.
                _REQDate = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A reply-only structure made of the header, tag, reply code and a 40-byte reply text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure INDEX_RESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte

        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' The Filler byte brings the run of one-byte fields after Retention to four, so CustomerID
    ''' starts on an even offset. OrderId and LocationId are VB Long, eight bytes each.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure STOPLOSSREQ
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ScripCode As Integer
        Public MsgTag As Integer
        Public Qty As Integer
        Public AvaQty As Integer
        Public TriggerRate As Integer
        Public LimitRate As Integer
        ''' <summary>
        ''' Under Pack:=2 this 8-byte field needs only an even offset, not an 8-byte boundary.
        ''' </summary>
        Public OrderId As Long
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientID() As Byte
        Public Retention As Short
        Public Day As Byte
        Public Month As Byte
        Public Year As Byte
        Public Filler As Byte
        Public CustomerID As Integer
        Public CAClass As Short
        Public LocationId As Long

        Public Property ClientID() As String
            Get
                ClientID = Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' TransactionId is an 8-byte Long placed directly after the 2-byte ReplyCode. The six one-byte
    ''' time fields then lead into the 40-byte text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure STOPLOSSRESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
        Public TransactionId As Long
        Public Day As Byte
        Public Month As Byte
        Public Year As Byte
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte

        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' BuyorSell and the three date bytes form a 4-byte run between the 12-byte ClientID and
    ''' Retention, so no padding appears. BuyorSell is a raw byte with no string conversion.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ADD_BASKETORDER
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public UserBasketCode As Integer
        Public BaseBasketCode As Integer
        Public BasketQty As Integer
        Public BasketRate As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientID() As Byte
        Public BuyorSell As Byte
        Public Day As Byte
        Public Month As Byte
        Public Year As Byte
        Public Retention As Short
        Public CaClass As Short
        Public CustID As Integer
        Public LocationId As Long
        Public Property ClientID() As String
            Get
                ClientID = Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Carries both basket codes, BasketOrderID, the reply code, six one-byte time fields and a
    ''' 40-byte text reached through ReplyTxt.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure ADD_BASKETORDER_RESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public UserBasketcode As Integer
        Public BaseBasketCode As Integer
        Public BasketOrderID As Integer
        Public ReplyCode As Short
        Public Day As Byte
        Public Month As Byte
        Public Year As Byte
        Public Hour As Byte
        Public Minute As Byte
        Public Second As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyTxt() As Byte

        Public Property ReplyTxt() As String
            Get
                ReplyTxt = Trim(System.Text.Encoding.ASCII.GetString(_ReplyTxt).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyTxt = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Has the same field types and order as DELETE_BASKET_RESP, so both marshal to the same byte
    ''' layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure UPLOAD_BASKET_RESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public BasketOrderID As Integer
        Public ReplyCode As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyTxt() As Byte

        Public Property ReplyTxt() As String
            Get
                ReplyTxt = Trim(System.Text.Encoding.ASCII.GetString(_ReplyTxt).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyTxt = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Has the same layout as UPLOAD_BASKET_RESP; the two are kept as separate types.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure DELETE_BASKET_RESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public BasketOrderID As Integer
        Public ReplyCode As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyTxt() As Byte

        Public Property ReplyTxt() As String
            Get
                ReplyTxt = Trim(System.Text.Encoding.ASCII.GetString(_ReplyTxt).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyTxt = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' ReplyCode comes before MsgTag here, the opposite of most structures in this module, so the
    ''' order must not be aligned with the others. Two 12-byte id buffers precede nine Integer limit
    ''' fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure TRADEWISELIMITS_DOWNLOADRESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ReplyCode As Short
        Public MsgTag As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyTxt() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _TraderId() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Alias() As Byte
        Public NXActionId As Integer
        Public BXActionId As Integer
        Public GrossLimitBuy As Integer
        Public GrossLimitSell As Integer
        Public NetValue As Integer
        Public DefaultBuy As Integer
        Public DefaultSell As Integer
        Public MaxQty As Integer
        Public MaxVal As Integer

        Public Property ReplyTxt() As String
            Get
                ReplyTxt = Trim(System.Text.Encoding.ASCII.GetString(_ReplyTxt).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyTxt = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property TraderId() As String
            Get
                TraderId = Trim(System.Text.Encoding.ASCII.GetString(_TraderId).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _TraderId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        ''' <summary>
        ''' The AAlias property reads and writes the 12-byte _Alias buffer.
        ''' </summary>
        Public Property AAlias() As String
            Get
                AAlias = Trim(System.Text.Encoding.ASCII.GetString(_Alias).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _Alias = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Holds only the header, tag, reply code and reply text; it has no limit fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure SCRIPWISELIMITSDLDRESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte

        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' NoOfRecs sits next to a single embedded GROUPWISELIMIT_DETAILS, not an array, so this layout
    ''' carries exactly one detail record.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure GROUPWISELIMITS_DOWNLOAD_RESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ReplyCode As Short
        Public MsgTag As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte
        Public NoOfRecs As Integer
        <MarshalAs(UnmanagedType.Struct)> Public GroupWiseLimitDetails As GROUPWISELIMIT_DETAILS

        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' The 3-byte GroupName is followed by an Integer, so Pack:=2 inserts one padding byte before
    ''' BuyValue. The record totals 3+1+4+4 = 12 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure GROUPWISELIMIT_DETAILS
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _GroupName() As Byte
        Public BuyValue As Integer
        Public SellValue As Integer
        Public Property GroupName() As String
            Get
                GroupName = Trim(System.Text.Encoding.ASCII.GetString(_GroupName).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _GroupName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Filler is a public Short between ReplyCode and ReplyText. It is part of the byte layout and
    ''' has no property or conversion.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure BUYBACKORDERSDLDRESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
        Public Filler As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte

        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The BuySell byte and the 3-byte _Filler make four bytes after the two 12-byte client ids, so
    ''' TransactionId, an 8-byte Long, starts on an even offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure REQ_CLIENTRECTIFICATION
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag_l As Integer
        Public Scripcode As Integer
        Public TradeId As Integer
        Public Rate As Integer
        Public Qty As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _NewClientId() As Byte
        Public BuySell As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _Filler() As Byte
        Public TransactionId As Long

        Public Property ClientId() As String
            Get
                ClientId = Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Property NewClientId() As String
            Get
                NewClientId = Trim(System.Text.Encoding.ASCII.GetString(_NewClientId).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _NewClientId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        ''' <summary>
        ''' Filler is exposed as text: setting "" stores three spaces, not NUL bytes. A filler of
        ''' NUL bytes reads back as an empty string.
        ''' </summary>
        Public Property Filler() As String
            Get
                Filler = Trim(System.Text.Encoding.ASCII.GetString(_Filler).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _Filler = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure RESP_CLIENTRECTIFICATION
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
        Public Filler As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte

        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' BuySell is stored in the 1-byte _BYSL buffer, and together with the 3-byte filler it fills
    ''' four bytes before the 8-byte TransactionId.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure CACLASSRECTREQ
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ScripCode As Integer
        Public TradeId As Integer
        Public Rate As Integer
        Public Qty As Integer
        Public CaClass As Short
        Public NewCaClass As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _BYSL() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _Filler() As Byte
        Public TransactionId As Long

        Public Property BuySell() As String
            Get
                BuySell = Trim(System.Text.Encoding.ASCII.GetString(_BYSL).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' Only the first character is kept: "BUY" is stored as "B", and "" is stored as a
                ' space that reads back as "".
                _BYSL = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property Filler() As String
            Get
                ' String.Trim strips all leading and trailing whitespace, tabs included. The VB
                ' Trim function used by the other getters strips only spaces.
                Filler = System.Text.Encoding.ASCII.GetString(_Filler).Replace(Chr(0), "").Trim()
            End Get
            Set(ByVal Value As String)
                _Filler = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Has the same field types and order as RESP_CLIENTRECTIFICATION, so both marshal to the same
    ''' byte layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure CACLASSRECTRESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
        Public Filler As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText() As Byte

        Public Property ReplyText() As String
            Get
                ReplyText = Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ReplyText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' An Integer and a Short are followed by the 11-byte NoticeNum, an odd total, so the
    ''' marshalled size gains one trailing padding byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
 Public Structure REPORTS_REQ
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public AuctionNo As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _NoticeNum() As Byte
        Public Property NoticeNum() As String
            Get
                NoticeNum = Trim(System.Text.Encoding.ASCII.GetString(_NoticeNum).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _NoticeNum = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(12).Remove(11))
            End Set
        End Property
    End Structure

End Module
