' Defines fixed-layout binary message records that all start with a 12-byte header of slot number,
' length and message type. The records cover logon and logoff, password change, quote and order
' entry, order and transaction replies, option exercise, odd-lot and 6A/7A requests. Sequential
' layout, explicit packing and ByValArray sizes let the interop marshaler map each record
' byte-for-byte to a buffer. Text fields are fixed byte arrays behind string properties that pad
' or truncate on write and strip padding on read. Each array stays Nothing until its property is
' assigned.
Imports System.Reflection.Emit
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Reflection
Imports System.Text

Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports System.Math

Partial Public Module mdlBCStructures

#Region "Common Structures"

    ''' <summary>
    ''' Pack 1 with three 4-byte fields gives a 12-byte header with no padding. Every record below
    ''' embeds it at offset 0, so every record body starts at offset 12.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure MSG_HDR_BC
        Dim SlotNo As Int32 '4
        Dim MsgLen As Int32 '4
        Dim MsgType As MSGTYPES '4
        ''' <summary>
        ''' Emits the same field order that Header names, so a row built from ToString lines up
        ''' under the Header text as comma-separated values.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim str = New Text.StringBuilder
            str.Append(SlotNo).Append(",").Append(MsgLen).Append(",").Append(MsgType.ToString()).Append("[").Append(MsgType).Append("]")
            Return str.ToString()
        End Function
        ''' <summary>
        ''' Column captions only; the values come from ToString on an instance.
        ''' </summary>
        Public Function Header() As String
            Return "SlotNo,MsgLen,MsgType"
        End Function
    End Structure

    '**************************************************************************
    'For DAMD CANCEL Request / Reply
    '**************************************************************************
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure MSG_HDR_BC_DAMD
        Public MsgType As MSGTYPES '4
        Public ReadOnly Property MsgLen As Int32
            Get
                Dim iLen As Int32
                Select Case MsgType
                End Select
                Return iLen
            End Get
        End Property
    End Structure

#End Region

#Region "BC Structures"

    ''' <summary>
    ''' With Pack 1 the offsets are: header 0-11, password 12-22, Filler 23, MsgTag 24-27, for 28
    ''' bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure LOG_ON_OFF_REQ
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _Password As Byte()    '11
        Public Property Password As String
            Get
                ' Decodes all 11 bytes as ASCII, drops every NUL (embedded ones too), then trims
                ' spaces. Both NUL and space padding therefore vanish on read.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Password).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                ' Padding to one more than the field size guarantees that Remove(11) has a valid
                ' start index. The result is always exactly 11 characters, which matches
                ' SizeConst. Example: "abc" becomes "abc" plus 9 NULs (12 chars), then is cut to
                ' 11. A 16-character value is cut to its first 11. ASCII encoding keeps one byte
                ' per character, with non-ASCII characters becoming '?'. A Nothing value throws on
                ' PadRight.
                value = value.PadRight(12, Chr(0)).Remove(11)
                _Password = System.Text.ASCIIEncoding.ASCII.GetBytes(value)
            End Set
        End Property
        ''' <summary>
        ''' Brings the offset from 23 to 24, so MsgTag sits on a 4-byte boundary even under Pack 1.
        ''' </summary>
        Dim Filler As Byte  '1
        Dim MsgTag As Int32
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, ReplyCode 12-13, Filler 14-15, CurrentSession 16-19, ReplyMsg 20-59,
    ''' MsgTag 60-63, for 64 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure LOGOFF_REPLY
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim ReplyCode As Int16
        Dim Filler As Int16
        Dim CurrentSession As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyMsg As Byte()     '40
        Public Property ReplyMsg As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReplyMsg).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                ' Pads with spaces rather than NULs. The getter's Trim removes these spaces, so a
                ' value reads back the same either way.
                _ReplyMsg = ASCIIEncoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property

        Dim MsgTag As Int32
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, ReplyCode 12-13, and Session 14-17. Under Pack 2 there is no gap
    ''' before this Int32. ReplyMsg runs 18-57, Motd 58-457, the 15 single-byte date and version
    ''' fields 458-472, BcastIndexId 473-479, Filler 480, SettNo 482 and MsgTag 484, for 488 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure LOGON_REPLY
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim ReplyCode As Int16
        Dim Session As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyMsg As Byte()     '40
        Public Property ReplyMsg As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReplyMsg).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                ' ReplyMsg is padded with NULs, while Motd below is padded with spaces. The
                ' getters strip both, but the bytes on the wire differ.
                _ReplyMsg = ASCIIEncoding.ASCII.GetBytes(value.PadRight(41, Chr(0)).Remove(40))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=400)> Private _Motd As Byte()    '400
        Public Property Motd As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Motd).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _Motd = ASCIIEncoding.ASCII.GetBytes(value.PadRight(401).Remove(400))
            End Set
        End Property
        ''' <summary>
        ''' Each date and time part is carried as a raw numeric byte. No conversion to a DateTime
        ''' happens here.
        ''' </summary>
        Dim Century As Byte     '1
        Dim Year As Byte        '1
        Dim Month As Byte       '1
        Dim Day As Byte         '1
        Dim Hour As Byte        '1
        Dim Minute As Byte      '1
        Dim Second As Byte      '1
        Dim LastLogOnYear As Byte   '1
        Dim LastLogOnMonth As Byte  '1
        Dim LastLogOnDay As Byte    '1
        Dim LastLogOnHour As Byte   '1
        Dim LastLogOnMinute As Byte '1
        Dim LastLogOnSecond As Byte '1
        Dim ScripMasterVersion As Byte  '1
        Dim ScripMasterRelease As Byte  '1
        ''' <summary>
        ''' Seven bytes take the offset from 473 to an even 480, so the Int16 fields that follow
        ''' need no alignment padding.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7)> Private _BcastIndexId As Byte()     '7
        Public Property BcastIndexId As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BcastIndexId).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _BcastIndexId = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(8).Remove(7))
            End Set
        End Property
        Dim Filler As Int16     '2
        Dim SettNo As Int16     '2
        Dim MsgTag As Int32     '4
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, seven Int32 fields 12-39, QuoteId 40-47, BuyClient 48-59, SellClient
    ''' 60-71, the two CustCodes 72-79, the two CAClass fields 80-83, and LocationId 84-91. Under
    ''' Pack 2 this Int64 is placed at 84 without padding to 88.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure ADDUPDATEQUOTE
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim ScripCode As Int32
        Dim MsgTag As Int32
        Dim BidRevQty As Int32
        Dim BidRate As Int32
        Dim BidQty As Int32
        Dim OfferRevQty As Int32
        Dim OfferRate As Int32
        Dim OfferQty As Int32
        Dim QuoteId As Int64
        ''' <summary>
        ''' Both client fields are written as exactly 12 space-padded bytes using the same pad-to-13
        ''' then cut-to-12 step.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _BuyClient As Byte()     '12
        Public Property BuyClient As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BuyClient).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _BuyClient = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _SellClient As Byte()
        Public Property SellClient As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SellClient).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _SellClient = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Dim BuyCustCode As Int32
        Dim SellCustCode As Int32
        Dim BuyCAClass As Int16
        Dim SellCAClass As Int16
        Dim LocationId As Int64
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, five Int32 fields 12-31, OrderId 32-39, ClientId 40-51, Retention
    ''' 52-53 and MiniQty 54-57. Pack 2 places MiniQty at 54, not 56, so the record totals 72 bytes.
    ''' Changing Pack would shift every later field.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure ADDUPDATEORDER
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim ScripCode As Int32  '4
        Dim MsgTag As Int32  '4
        Dim Qty As Int32  '4
        Dim AvaQty As Int32  '4
        Dim Rate As Int32 '4
        Dim OrderId As Int64 '8
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _ClientId = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Dim Retention As Int16 '2
        Dim MiniQty As Int32 '4
        Dim CustCode As Int32 '4
        Dim CAClass As Int16 '2
        Dim LocationId As Int64 '8
    End Structure

    ''' <summary>
    ''' Same layout as ADDUPDATEORDER up to CAClass at 62. MarketProtection then sits at 64-65 and
    ''' LocationId at 66-73, for 74 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure ADD_IOC_MKTORDER
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim ScripCode As Int32  '4
        Dim MsgTag As Int32  '4
        Dim Qty As Int32  '4
        Dim AvaQty As Int32  '4
        Dim Rate As Int32 '4
        Dim OrderId As Int64 '8
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId As String
            Get
                ' Reads through the shared Byte2String helper rather than the inline decode used
                ' in ADDUPDATEORDER. Writing still produces the same 12-byte space-padded form.
                Return Byte2String(_ClientId)
            End Get
            Set(value As String)
                _ClientId = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Dim Retention As Int16 '2
        Dim MiniQty As Int32 '4
        Dim CustCode As Int32 '4
        Dim CAClass As Int16 '2
        Dim MarketProtection As Int16 '2
        Dim LocationId As Int64 '8
    End Structure

    ''' <summary>
    ''' Offsets follow the size notes: prices at 28 and 32, OrderID 56, LocationID 64, ClientID
    ''' 80-91, Reserved4 92-104, MsgTag3 105-119, Filler6 120-123, and the three one-character codes
    ''' at 124-126. Filler7 at 127 then places ClientType at 128, for 136 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure Order_Request
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC    '12 bytes
        Public ScripCode As Int32    '4 bytes
        Public MsgTag1 As Int32    '4 bytes
        Public Qty As Int32    '4 bytes
        Public RevealedQty As Int32    '4 bytes
        Private _Rate As Int32
        ''' <summary>
        ''' Stored as an integer count of hundredths. Setting 250.75 stores 25075, and reading
        ''' divides back to 250.75. The Single-to-Int32 conversion rounds to the nearest whole
        ''' hundredth, so sub-paisa digits are lost.
        ''' </summary>
        Public Property Rate As Single
            Get
                Return (_Rate / 100)
            End Get
            Set(value As Single)
                _Rate = value * 100
            End Set
        End Property
        ''' <summary>
        ''' The raw field is public, so code can write hundredths directly, which skips the scaling
        ''' that TriggerRate applies. _Rate, by contrast, is reachable only through Rate.
        ''' </summary>
        Public _TriggerRate As Int32
        Public Property TriggerRate As Single
            Get
                Return (_TriggerRate / 100)
            End Get
            Set(value As Single)
                _TriggerRate = (value * 100)
            End Set
        End Property
        Public Reserved2 As Int32    '4 bytes
        Public Reserved3 As Int32    '4 bytes
        Public Filler1 As Int32    '4 bytes
        Public Filler2 As Int32    '4 bytes
        Public MsgTag2 As Int32    '4 bytes
        Public OrderID As Int64    ' 8 bytes
        Public LocationID As Int64    ' 8 bytes
        Public Filler3 As Int32    '4 bytes
        Public Filler4 As Int16    '2 bytes
        Public Filler5 As Int16    '2 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientID As Byte()    '12 bytes
        Public Property ClientID As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_ClientID)
            End Get
            Set(value As String)
                ' Padded with NULs, where the order-entry structures above use spaces. The fixed
                ' length is still exactly 12 bytes.
                _ClientID = ASCIIEncoding.ASCII.GetBytes(value.PadRight(13, Chr(0)).Remove(12))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=13)> Private _Reserved4 As Byte()    '13 bytes
        Public Property Reserved4 As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_Reserved4)
            End Get
            Set(value As String)
                _Reserved4 = ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _MsgTag3 As Byte()    '15 bytes
        Public Property MsgTag3 As String
            Get
                ' Returns an empty string when no value was ever assigned, because ASCII GetString
                ' would throw on a Nothing array. Other getters here have no such guard.
                If IsNothing(_MsgTag3) Then Return ""
                Return Trim(System.Text.Encoding.ASCII.GetString(_MsgTag3).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _MsgTag3 = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(16, Chr(0)).Remove(15))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Filler6 As Byte()    '4 bytes
        Public Property Filler6 As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_Filler6)
            End Get
            Set(value As String)
                _Filler6 = ASCIIEncoding.ASCII.GetBytes(value.PadRight(5, Chr(0)).Remove(4))
            End Set
        End Property
        ''' <summary>
        ''' Each single-byte code is exposed as a one-character string. The getter converts the byte
        ''' with Chr, and the setter stores Asc of the first character only. An empty string makes
        ''' Asc throw.
        ''' </summary>
        Private _OrderActionCode As Byte
        Public Property OrderActionCode As String
            Get
                Return Chr(_OrderActionCode)
            End Get
            Set(value As String)
                _OrderActionCode = Asc(value)
            End Set
        End Property
        Private _BuySellFlag As Byte
        Public Property BuySellFlag As String
            Get
                Return Chr(_BuySellFlag)
            End Get
            Set(value As String)
                _BuySellFlag = Asc(value)
            End Set
        End Property
        Private _OrderType As Byte
        Public Property OrderType As String
            Get
                Return Chr(_OrderType)
            End Get
            Set(value As String)
                _OrderType = Asc(value)
            End Set
        End Property
        ''' <summary>
        ''' Fills byte 127 so that the Int16 fields start at the even offset 128.
        ''' </summary>
        Public Filler7 As Byte    '1 byte
        Public ClientType As Int16    '2 bytes
        Public MktProtection As Int16    '2 bytes
        Public Retention As Int16    '2 bytes
        Public Filler8 As Int16    '2 bytes
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, MsgTag1 12, ReplyCode 16, Filler0 18, AmendedQty 20, OrderID 24-31,
    ''' and the six time bytes 32-37. MilliSec runs 38-41, the three codes 42-44, Filler1 45-47,
    ''' ReplyTxt 48-97, Filler5 98-99, Reserved1 100-112, MsgTag3 113-127, then MsgTag2 at 128 and
    ''' PendingQty at 132, for 144 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure Order_Reply
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC 'Size is 12 bytes
        Public MsgTag1 As Int32    '4 bytes
        Public ReplyCode As Int16    ' 2 bytes
        Public Filler0 As Int16    '2 bytes
        Public AmendedQty As Int32    '4 bytes
        Public OrderID As Int64   ' 8 bytes
        Public Day As Byte    '1 byte
        Public Month As Byte    '1 byte
        Public Year As Byte    '1 byte
        Public Hour As Byte    '1 byte
        Public Minute As Byte    '1 byte
        Public Second As Byte    '1 byte
        ''' <summary>
        ''' Milliseconds travel as four ASCII characters, not as a number. The setter space-pads or
        ''' cuts any input to exactly 4.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _MilliSec As Byte()    '4 bytes
        Public Property MilliSec As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_MilliSec)
            End Get
            Set(value As String)
                _MilliSec = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property
        Private _OrderActionCode As Byte
        Public Property OrderActionCode As String
            Get
                Return Chr(_OrderActionCode)
            End Get
            Set(value As String)
                _OrderActionCode = Asc(value)
            End Set
        End Property
        Private _BuySellFlag As Byte
        Public Property BuySellFlag As String
            Get
                Return Chr(_BuySellFlag)
            End Get
            Set(value As String)
                _BuySellFlag = Asc(value)
            End Set
        End Property
        Private _OrderType As Byte
        Public Property OrderType As String
            Get
                Return Chr(_OrderType)
            End Get
            Set(value As String)
                _OrderType = Asc(value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _Filler1 As Byte()    '3 bytes
        Public Property Filler1 As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_Filler1)
            End Get
            Set(value As String)
                ' Three filler bytes take the offset from 45 to 48, so ReplyTxt and the later
                ' Int32 fields stay 4-byte aligned.
                _Filler1 = ASCIIEncoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ReplyTxt As Byte()    '50bytes
        Public Property ReplyTxt As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_ReplyTxt)
            End Get
            Set(value As String)
                _ReplyTxt = ASCIIEncoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Filler5 As Byte()    '2bytes
        Public Property Filler5 As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_Filler5)
            End Get
            Set(value As String)
                _Filler5 = ASCIIEncoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=13)> Private _Reserved1 As Byte()    '13 bytes
        Public Property Reserverd1 As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_Reserved1)
            End Get
            Set(value As String)
                _Reserved1 = ASCIIEncoding.ASCII.GetBytes(value.PadRight(14).Remove(13))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _MsgTag3 As Byte()    '15 bytes
        Public Property MsgTag3 As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_MsgTag3)
            End Get
            Set(value As String)
                _MsgTag3 = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property
        Public MsgTag2 As Int32    '4 bytes
        Public PendingQty As Int32    '4 bytes
        Public Filler2 As Int32    '4 bytes
        Public Filler3 As Int16    '2 bytes
        Public Filler4 As Int16    '2 bytes
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, MsgTag 12-15, ReplyCode 16-17, RateDiff 18-19, TransactionId 20-27,
    ''' six time bytes 28-33, and ReplyTxt 34-73, for 74 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure ADD_UPD_DELTRANSACTION
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim MsgTag As Int32     '4
        Dim ReplyCode As Int16  '2
        Dim RateDiff As Int16   '2
        Dim TransactionId As Int64  '8
        Dim Day As Byte         '1
        Dim Month As Byte       '1
        Dim Year As Byte        '1
        Dim Hour As Byte        '1
        Dim Minute As Byte      '1
        Dim Second As Byte      '1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyTxt As Byte()
        Public Property ReplyTxt As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReplyTxt).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _ReplyTxt = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Differs from Order_Reply in that AcceptedQty is an Int16 at 18, OrderID sits at 20, and
    ''' milliseconds and order action are each 3 bytes. This puts ReplyTxt at 40-89.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure Update_Market_Order_Reply
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC  '12bytes
        Dim MsgTag As Int32 '4bytes
        Dim ReplyCode As Int16 '2bytes
        Dim AcceptedQty As Int16 '2bytes
        Dim OrderID As Int64  '8bytes
        Dim Day As Byte  '1byte
        Dim Month As Byte '1byte
        Dim Year As Byte  '1byte
        Dim Hour As Byte  '1byte
        Dim Minute As Byte  '1byte
        Dim Second As Byte  '1byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _MilliSecond As Byte()
        Public Property MilliSecond As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_MilliSecond)
            End Get
            Set(value As String)
                _MilliSecond = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _OrderAction As Byte()
        Public Property OrderAction As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_OrderAction)
            End Get
            Set(value As String)
                _OrderAction = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ReplyTxt As Byte()
        Public Property ReplyTxt As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_ReplyTxt)
            End Get
            Set(value As String)
                _ReplyTxt = ASCIIEncoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, MsgTag 12-15, ClientID 16-27, CAClass 28-31, ScripCode 32-35, and
    ''' ExerciseQty 36-39. CAClass is 4 bytes here, unlike the 2-byte CAClass in the order records.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure OptionExerciseRequest
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC '12 bytes
        Public MsgTag As Int32 '4 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientID As Byte() '12 bytes
        Public Property ClientID As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_ClientID)
            End Get
            Set(value As String)
                _ClientID = ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Public CAClass As Int32 '4 bytes
        Public ScripCode As Int32 '4 bytes
        Public ExerciseQty As Int32 '4 bytes
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, ReplyCode 12-13, Filler 14-15, MsgTag 16-19, and ReplyTxt 20-59.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure OptionExerciseReply
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC '12 bytes
        Public ReplyCode As Int16 '2 byte
        Public Filler As Int16 '2 bytes
        Public MsgTag As Int32 '4 byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyTxt As Byte() '40 bytes
        Public Property ReplyTxt As String
            Get
                Return ClassLibrary.mdlCommon.Byte2String(_ReplyTxt)
            End Get
            Set(value As String)
                _ReplyTxt = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, OldPasswd 12-22, NewPasswd 23-33, and MsgTag 34-37. Two 11-byte fields
    ''' end on an even offset, so Pack 2 adds no gap before MsgTag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure UPD_PWD
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _OldPasswd As Byte()
        Public Property OldPasswd As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OldPasswd).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                ' Both passwords are NUL-padded to exactly 11 bytes, matching the logon request's
                ' password encoding.
                _OldPasswd = ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _NewPasswd As Byte()
        Public Property NewPasswd As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NewPasswd).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _NewPasswd = ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        Dim MsgTag As Int32
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, ReplyCode 12-13, ReplyText 14-53, and MsgTag 54-57.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure UPD_PWD_RESP
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim ReplyCode As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText As Byte()
        Public Property ReplyText As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _ReplyText = ASCIIEncoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
        Dim MsgTag As Int32
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, ScripCode 12, MsgTag 16, NoOfRecs 20-21, ClientId 22-33, CustCode 34,
    ''' CAClass 38, and LocationId 40-47, followed by the detail block.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure ODD_LOT_GRAB
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim ScripCode As Int32
        Dim MsgTag As Int32
        Dim NoOfRecs As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _ClientId = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Dim CustCode As Int32
        Dim CAClass As Int16
        Dim LocationId As Int64
        ''' <summary>
        ''' Laid out inline as 25 consecutive GRAB_DETAILS records, so the record size is fixed
        ''' whatever value NoOfRecs carries.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=25)>
        Public GRAB_DETAILS() As GRAB_DETAILS
    End Structure

    ''' <summary>
    ''' Offsets: header 0-11, MsgTag 12-15, ReplyCode 16-17, and ReplyText 18-57.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure ODD_LOT_GRABRESP
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim MsgTag As Int32
        Dim ReplyCode As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _ReplyText As Byte()
        Public Property ReplyText As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ReplyText).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _ReplyText = ASCIIEncoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Partial Public Structure ADD_UPD_6A_7A
        ''' <summary>
        ''' Offsets: header 0-11, seven Int32 fields 12-39, date 40-50, BuyOrSell 51, ClientId
        ''' 52-63, Filler1 64, the four flag bytes 65-68, Comment 69-89, ContractNo 90-115, SettDate
        ''' 116-126, SettGroup 127-129, ScripGroup 130-132, and Filler2 133.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim MsgTag As Int32
        Dim ScripCode As Int32
        Dim Id6A7A As Int32
        Dim BankCode As Int32
        Dim Qty As Int32
        Dim Value As Int32
        Dim TradeId As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _Date As Byte()
        Public Property REQDate() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Date).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                ' The date is carried as 11 space-padded ASCII characters. Its format is whatever
                ' the caller supplies, because no parsing happens here.
                _Date = ASCIIEncoding.ASCII.GetBytes(value.PadRight(12).Remove(11))
            End Set
        End Property

        ''' <summary>
        ''' Kept as a raw byte, unlike the character-code properties in Order_Request, so callers
        ''' convert to and from a character themselves.
        ''' </summary>
        Dim BuyOrSell As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientId As Byte()
        Public Property ClientId As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientId).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _ClientId = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Filler1 As Byte

        Public ConfFlag As Byte                         ' 1
        Public DayFlag As Byte                          ' 1
        Public DelvMethod As Byte                       ' 1
        Public TransactionCode As Byte                  ' 1

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=21)> Private _Comment As Byte()
        Public Property Comment As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Comment).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _Comment = ASCIIEncoding.ASCII.GetBytes(value.PadRight(22).Remove(21))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _ContractNo As Byte()
        Public Property ContractNo As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ContractNo).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _ContractNo = ASCIIEncoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Private _SettDate As Byte()
        Public Property SettDate As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SettDate).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _SettDate = ASCIIEncoding.ASCII.GetBytes(value.PadRight(12).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _SettGroup As Byte()
        Public Property SettGroup As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SettGroup).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _SettGroup = ASCIIEncoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _ScripGroup As Byte()
        Public Property ScripGroup As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripGroup).Replace(Chr(0), ""))
            End Get
            Set(value As String)
                _ScripGroup = ASCIIEncoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property


        ''' <summary>
        ''' Takes the offset from 133 to 134, so SettNo lands on an even boundary.
        ''' </summary>
        Public Filler2 As Byte

        Dim SettNo As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=13)> Private _ISINCode As Byte()
        ''' <summary>
        ''' ISINCode occupies 136-148, and this filler takes the offset to 150 for the Int32
        ''' quantities.
        ''' </summary>
        Public Filler3 As Byte

        ''' <summary>
        ''' PhysicalQty 150, DmatNSDLQty 154, DmatCDSQty 158, TypeofDeal 162 and Filler4 164, giving
        ''' 166 bytes in all.
        ''' </summary>
        Dim PhysicalQty As Int32
        Dim DmatNSDLQty As Int32
        Dim DmatCDSQty As Int32
        Dim TypeofDeal As Int16
        Dim Filler4 As Int16
    End Structure

#End Region

End Module
