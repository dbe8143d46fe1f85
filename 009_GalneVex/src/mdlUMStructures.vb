' Defines the binary message formats used to log in, enter and change orders, trades and delivery
' intentions, download transactions and receive market broadcasts, together with the enumerations
' that label message codes and login, user status and user type values. Every structure is
' sequentially laid out with one-byte packing, so its marshalled bytes follow field order exactly
' and nested bodies such as ContractUM, OrderUM or DelvIntentionUM sit inline inside the wrappers.
' Request and response wrappers start with the 12-byte IntMsgHdrUM, while broadcast wrappers start
' with the 8-byte BCastMsgHdrUM, which has no MsgID. Text travels as fixed-length ASCII byte
' arrays that are reached through string properties. Several prices are scaled by 100 and several
' times are shifted by 19800 seconds, using conversion helpers from mdlCommon.
Imports Microsoft.VisualBasic
Imports ClassLibrary.mdlCommon
Imports System.Text
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
''' <summary>
''' Every structure here has Sequential layout with Pack 1, so fields occupy consecutive bytes with
''' no alignment padding when marshalled; inserting, reordering or retyping any field shifts the
''' offset of every later byte in that structure and in every structure that embeds it. Properties
''' take no space in the layout; only fields do.
''' </summary>
Public Module mdlUMStructures

#Region "Enumerations"
    ''' <summary>
    ''' Backed by Short so a code fits the 2-byte MsgCode field. Order, trade-modification and
    ''' delivery-intention codes follow a pattern in blocks of a hundred: ending 00 is the request,
    ''' 01 the confirmation and 02 the rejection, e.g. OrderModfReq 1100, OrderModfConf 1101,
    ''' OrderModfRej 1102.
    ''' </summary>
    Public Enum UMMsgCodes As Short
        LoginRequest = 101
        LoginResponse = 102
        LogoffRequest = 103
        LogoffResponse = 104

        ''' <summary>
        ''' The begin and end codes pair with DwnldRespBeginUM and DwnldRespEndUM further down,
        ''' which carry only a header, so the code is all that tells the two apart.
        ''' </summary>
        DwnldTransDataReq = 151
        DwnldRespBegin = 152
        DwnldRespEnd = 153

        OrderEntryReq = 1000
        OrderEntryConf = 1001
        OrderEntryRej = 1002
        OrderModfReq = 1100
        OrderModfConf = 1101
        OrderModfRej = 1102
        OrderCancReq = 1200
        OrderCancConf = 1201
        OrderCancRej = 1202
        ''' <summary>
        ''' Listed with the order codes, but its value 1502 lies in the 1500 block next to
        ''' TradeConf, not in the 1000 to 1202 order range.
        ''' </summary>
        StopLossTrig = 1502

        TradeConf = 1500
        TradeModfReq = 1600
        TradeModfConf = 1601
        TradeModfRej = 1602

        DIEntryReq = 2000
        DIEntryConf = 2001
        DIEntryRej = 2002
        DIModfReq = 2100
        DIModfConf = 2101
        DIModfRej = 2102
        DICancReq = 2200
        DICancConf = 2201
        DICancRej = 2202

        GenMsg = 2501
        ErrorMsg = 2999

        ''' <summary>
        ''' These 3000-range codes carry the same names as the structures below that start with
        ''' BCastMsgHdrUM, whose MsgCode is a plain Short rather than this enum.
        ''' </summary>
        MktByPrice = 3001
        IndexBCast = 3002
        Session = 3101
        GenBCastMsg = 3102
        ContMastChg = 3103
        MktCloseSumm = 3104
        KeepAlive = 3105
    End Enum

    ''' <summary>
    ''' Implicit numbering gives Failure = 1 and PwdExp = 2. The enum is Integer, but
    ''' LoginResponseUM.LoginStatus is a Short, so a comparison between them goes through a numeric
    ''' conversion.
    ''' </summary>
    Public Enum eUMLoginStatus As Integer
        Success = 0
        Failure
        PwdExp
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, giving Suspended = 2 and Disabled = 3, so a zero in
    ''' LoginResponseUM.UserStatus matches no member.
    ''' </summary>
    Public Enum eUMUserStatus As Integer
        Active = 1
        Suspended
        Disabled
    End Enum

    ''' <summary>
    ''' Starts at 1 as well: Dealer = 2 and ViewOnlyUser = 3; the matching LoginResponseUM.UserType
    ''' field is a Short.
    ''' </summary>
    Public Enum eUMUserType As Integer
        MemAdmin = 1
        Dealer
        ViewOnlyUser
    End Enum

#End Region

#Region "Structures"
    ''' <summary>
    ''' Header for request and response messages, 12 bytes on the wire (2 + 2 + 4 + 4). MsgSize and
    ''' MsgID are plain fields that nothing in this module computes, so whoever builds a message
    ''' must fill them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure IntMsgHdrUM
        ''' <summary>
        ''' Typed as the Short-backed enum, so it still takes 2 bytes. Unmarshalling accepts any
        ''' 2-byte value, including ones no member defines, so a Select Case on it needs an Else
        ''' branch.
        ''' </summary>
        Public MsgCode As UMMsgCodes
        Public MsgSize As Short
        Public MsgID As Integer

        ''' <summary>
        ''' Raw wire value in seconds. It stays Public so marshalling and callers can read it
        ''' unshifted, while the MsgTimeStamp property applies the 19800-second shift.
        ''' </summary>
        Public _MsgTimeStamp As Integer
        Public Property MsgTimeStamp() As DateTime
            Get
                ' Adds 19800 seconds (5 h 30 min) before SecondsFrom1970toDt converts, e.g. a raw
                ' 0 is passed on as 19800. The Integer addition overflows for raw values above
                ' 2,147,463,847.
                Return SecondsFrom1970toDt(_MsgTimeStamp + 19800)
            End Get
            Set(ByVal Value As DateTime)
                ' Subtracts the same 19800 that the getter adds, so a set followed by a get hands
                ' SecondsFrom1970toDt the count that SecondsFrom1970 produced.
                _MsgTimeStamp = SecondsFrom1970(Value) - 19800
            End Set
        End Property

        ''' <summary>
        ''' Converts the raw count with no 19800-second shift, so it and MsgTimeStamp are built from
        ''' inputs that differ by exactly 19800.
        ''' </summary>
        Public ReadOnly Property GMTMsgTime() As DateTime
            Get
                Return SecondsFrom1970toDt(_MsgTimeStamp)
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Header for broadcast messages, 8 bytes (2 + 2 + 4), with no MsgID. MsgCode is a plain Short
    ''' here, so compare it against a UMMsgCodes member through a conversion.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BCastMsgHdrUM
        Public MsgCode As Short
        Public MsgSize As Short

        Public _MsgTimeStamp As Integer
        ''' <summary>
        ''' Same 19800-second shift in both directions as IntMsgHdrUM.MsgTimeStamp; there is no
        ''' unshifted counterpart property here.
        ''' </summary>
        Public Property MsgTimeStamp() As DateTime
            Get
                Return SecondsFrom1970toDt(_MsgTimeStamp + 19800)
            End Get
            Set(ByVal Value As DateTime)
                _MsgTimeStamp = SecondsFrom1970(Value) - 19800
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Contract identity block of 34 bytes (6 + 14 + 4 + 4 + 2 + 4), embedded inline in the order,
    ''' trade, trade-modification, delivery-intention, contract-master and BhavCopyUM structures.
    ''' Resizing any field here moves every later offset in all of them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ContractUM
        ''' <summary>
        ''' Private fixed 6-byte buffer. The marshaller copies exactly SizeConst bytes, and the
        ''' InstType setter always produces an array of that length.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _InstType() As Byte
        Public Property InstType() As String
            Get
                ' Conversion back to text is left entirely to Byte2String. In a newly declared
                ' structure this array is Nothing until the setter runs or the structure is
                ' unmarshalled, so what the getter returns then depends on Byte2String.
                Return Byte2String(_InstType)
            End Get
            Set(ByVal value As String)
                ' Every string setter in this module follows the same steps: trim, append a NUL,
                ' pad to N + 1, then cut to N characters. For example, "FUT" becomes "FUT" + NUL,
                ' is padded to 7 characters, and is cut to 6, giving the letters, a NUL and two
                ' spaces. Calling a setter with Nothing throws, because Trim is an instance call.
                value = value.Trim & Chr(0)
                ' Remove(6) is what caps the length. A 6-character value such as "ABCDEF" fills
                ' all 6 bytes and its NUL is cut off, and longer values silently keep only their
                ' first 6 characters. Encoding.ASCII writes '?' for any non-ASCII character.
                _InstType = Encoding.ASCII.GetBytes(value.PadRight(7).Remove(6))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=14)> Private _Symbol() As Byte
        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal value As String)
                ' Symbol is held in 14 bytes: a symbol of exactly 14 characters fills the buffer
                ' with no terminator, and a 20-character one keeps only its first 14.
                value = value.Trim & Chr(0)
                _Symbol = Encoding.ASCII.GetBytes(value.PadRight(15).Remove(14))
            End Set
        End Property

        ''' <summary>
        ''' Both are stored as raw Integers with no conversion property, unlike the scaled prices
        ''' and shifted times in the broadcast structures.
        ''' </summary>
        Public ExpiryDate As Integer
        Public StrikePrice As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _OptionType() As Byte
        Public Property OptionType() As String
            Get
                Return Byte2String(_OptionType)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' Two-byte buffer: "X" is stored as X followed by NUL, and an empty value as NUL
                ' followed by a space.
                _OptionType = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' Last 4 bytes of the block, at offset 30.
        ''' </summary>
        Public ContractID As Integer
    End Structure

    ''' <summary>
    ''' Error block of 102 bytes (2 + 100), appended after the detail block in every rejection
    ''' wrapper and after the header alone in UnhandledErrorsUM.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ErrMsgUM
        Public ErrCode As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _ErrMsg() As Byte
        Public Property ErrMsg() As String
            Get
                Return Byte2String(_ErrMsg)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' Message text is capped at 100 bytes: anything longer is cut without notice, and
                ' a 100-character text carries no NUL.
                _ErrMsg = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Order detail block. Its marshalled fields add up to 169 bytes: 34 for the contract, 52 for
    ''' the numeric fields through ClientType, 60 for the six text codes and 8 for TerminalCode,
    ''' with DealerRemarks placed after TerminalCode.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderUM
        Public Contract As ContractUM
        Public OrderBook As Short
        Public BuySell As Short
        Public OrderQty As Integer
        Public PendQty As Integer
        Public DiscQty As Integer
        Public DiscQtyPend As Integer
        ''' <summary>
        ''' Price and trigger price are raw Integers here, with no scaling property such as the one
        ''' OrderByPriceUM applies.
        ''' </summary>
        Public Price As Integer
        Public TrigPrice As Integer
        Public OrdRetention As Short
        Public OrdGTD As Integer
        ''' <summary>
        ''' These times are plain Integers and get none of the 19800-second shift that the header
        ''' timestamp property applies.
        ''' </summary>
        Public EntryTime As Integer
        Public LastModfTime As Integer
        ''' <summary>
        ''' OrderNum is an 8-byte Double, so it takes 8 bytes in the layout, not 4.
        ''' </summary>
        Public OrderNum As Double
        Public ClientType As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' Client code is held in 15 bytes; the same trim, NUL and cut steps shown in
                ' ContractUM apply.
                _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _DealerCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TMCode() As Byte
        Public Property TMCode() As String
            Get
                Return Byte2String(_TMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _TMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _CMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ParticipantID() As Byte
        Public Property ParticipantID() As String
            Get
                Return Byte2String(_ParticipantID)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _ParticipantID = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        ''' <summary>
        ''' This 8-byte Double lies between ParticipantID and DealerRemarks, so it is not the last
        ''' field, and changing its type shifts DealerRemarks.
        ''' </summary>
        Public TerminalCode As Double

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _DealerRemarks() As Byte
        Public Property DealerRemarks() As String
            Get
                Return Byte2String(_DealerRemarks)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' Trim also strips leading spaces, so remarks such as "  ab" are stored as "ab"
                ' followed by NUL and padding.
                _DealerRemarks = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Trade detail block of 160 bytes. It shares its leading fields with OrderUM but lacks
    ''' OrderBook, TrigPrice, LastModfTime and DealerRemarks, so offsets differ from ClientType
    ''' onward and the two layouts cannot be read through each other.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TradeUM
        Public Contract As ContractUM
        Public BuySell As Short
        Public OrderQty As Integer
        Public PendQty As Integer
        Public DiscQty As Integer
        Public DiscQtyPend As Integer
        Public Price As Integer
        Public OrdRetention As Short
        Public OrdGTD As Integer
        Public EntryTime As Integer
        Public OrderNum As Double
        Public ClientType As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _DealerCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TMCode() As Byte
        Public Property TMCode() As String
            Get
                Return Byte2String(_TMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _TMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _CMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ParticipantID() As Byte
        Public Property ParticipantID() As String
            Get
                Return Byte2String(_ParticipantID)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _ParticipantID = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        Public TerminalCode As Double
        ''' <summary>
        ''' The four trade-specific Integers sit at the end, after TerminalCode, occupying the last
        ''' 16 bytes.
        ''' </summary>
        Public TradeTime As Integer
        Public TradeNum As Integer
        Public TradeQty As Integer
        Public TradePrice As Integer
    End Structure

    ''' <summary>
    ''' Trade-modification block of 154 bytes. It carries an old block (type, code, participant)
    ''' followed by a new block of the same shape, and each block is 32 bytes (2 + 15 + 15).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TradeModfUM
        Public Contract As ContractUM
        Public BuySell As Short
        Public OrderNum As Double

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _DealerCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TMCode() As Byte
        Public Property TMCode() As String
            Get
                Return Byte2String(_TMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _TMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _CMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        Public LastModfTime As Integer
        Public TradeNum As Integer
        Public OldClientType As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _OldClientCode() As Byte
        Public Property OldClientCode() As String
            Get
                Return Byte2String(_OldClientCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _OldClientCode = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _OldParticipantID() As Byte
        Public Property OldParticipantID() As String
            Get
                Return Byte2String(_OldParticipantID)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _OldParticipantID = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        ''' <summary>
        ''' The new client type starts at byte 114, directly after OldParticipantID.
        ''' </summary>
        Public NewClientType As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _NewClientCode() As Byte
        Public Property NewClientCode() As String
            Get
                Return Byte2String(_NewClientCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _NewClientCode = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _NewParticipantID() As Byte
        Public Property NewParticipantID() As String
            Get
                Return Byte2String(_NewParticipantID)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _NewParticipantID = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        Public TerminalCode As Double

    End Structure

    ''' <summary>
    ''' Delivery-intention block of 165 bytes, shared unchanged by every DI request, confirmation
    ''' and rejection wrapper below.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DelvIntentionUM
        Public Contract As ContractUM
        Public BuySell As Short
        Public DelvQty As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _DelvLocation() As Byte
        Public Property DelvLocation() As String
            Get
                Return Byte2String(_DelvLocation)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' Location text is held in 30 bytes, with the same truncation rule as every other
                ' fixed text field.
                _DelvLocation = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30))
            End Set
        End Property

        Public DelvQtyAlloc As Integer
        Public EntryTime As Integer
        Public LastModfTime As Integer
        Public DINum As Double
        Public ClientType As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _DealerCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TMCode() As Byte
        Public Property TMCode() As String
            Get
                Return Byte2String(_TMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _TMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _CMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ParticipantID() As Byte
        Public Property ParticipantID() As String
            Get
                Return Byte2String(_ParticipantID)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _ParticipantID = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        Public TerminalCode As Double

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _DelvMode() As Byte
        Public Property DelvMode() As String
            Get
                Return Byte2String(_DelvMode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' One-byte field: "X" is kept as X, an empty value becomes a single NUL byte, and
                ' longer values keep only their first character. A non-empty value therefore never
                ' carries a terminator.
                _DelvMode = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property


        ''' <summary>
        ''' EffectiveDate is the final 4 bytes, at offset 161.
        ''' </summary>
        Public EffectiveDate As Integer
    End Structure

    ''' <summary>
    ''' One price level of 12 bytes. Ten of these sit inline in MarketByPriceUM.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderByPriceUM
        Public _Price As UInteger
        Public Property Price() As Single
            Get
                ' In VB, "/" on integers gives a Double, which is narrowed to Single on return,
                ' e.g. a raw 12345 reads as 123.45.
                Return _Price / 100
            End Get
            Set(ByVal Value As Single)
                ' Value * 100 is a Single, and it is rounded to the nearest whole number (ties to
                ' even) when it is stored in the UInteger. 123.45 is held as just under 12345
                ' after multiplying and rounds back to 12345. A negative price cannot fit the
                ' unsigned field, and Single keeps about seven significant digits, so large prices
                ' may not survive to the exact hundredth.
                _Price = Value * 100
            End Set
        End Property
        ''' <summary>
        ''' Quantity and order count are stored unscaled.
        ''' </summary>
        Public Qty As UInteger
        Public NoOfOrders As UInteger
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LoginRequestUM
        ''' <summary>
        ''' Because the header is the first field of every wrapper, its 12 bytes start at offset 0.
        ''' The same bytes can therefore be read as IntMsgHdrUM alone to get MsgCode before choosing
        ''' the full structure.
        ''' </summary>
        Public MsgHdr As IntMsgHdrUM

        ''' <summary>
        ''' Login request of 66 bytes after adding the five text fields (10 + 10 + 12 + 12 + 10) to
        ''' the header.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _LoginID() As Byte
        Public Property LoginID() As String
            Get
                Return Byte2String(_LoginID)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _LoginID = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _MemCode() As Byte
        Public Property MemCode() As String
            Get
                Return Byte2String(_MemCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _MemCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Password() As Byte
        Public Property Password() As String
            Get
                Return Byte2String(_Password)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' Trim removes leading and trailing spaces, so a password with outer spaces is
                ' sent without them. A password of 12 or more characters fills the buffer with no
                ' NUL and is cut at 12.
                _Password = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _NewPwd() As Byte
        Public Property NewPwd() As String
            Get
                Return Byte2String(_NewPwd)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' The new password uses the same 12-byte rule as Password.
                _NewPwd = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Version() As Byte
        Public Property Version() As String
            Get
                Return Byte2String(_Version)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _Version = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Login response, 172 bytes in total. LoginStatus, UserType and UserStatus are Shorts that
    ''' hold the enum values above and are not typed as those enums.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LoginResponseUM
        Public MsgHdr As IntMsgHdrUM

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _LoginID() As Byte
        Public Property LoginID() As String
            Get
                Return Byte2String(_LoginID)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _LoginID = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public LoginStatus As Short   ' Success = 0, Failure, PwdExp
        ''' <summary>
        ''' Reason text is held in 100 bytes, the same size as ErrMsgUM's text.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _ReasonText() As Byte
        Public Property ReasonText() As String
            Get
                Return Byte2String(_ReasonText)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _ReasonText = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property

        Public UserType As Short      ' MemAdm = 1, Dealer, ViewOnlUsr
        Public UserStatus As Short    ' Active = 1, Suspended, Disabled
        ''' <summary>
        ''' Raw Double in milliseconds, read through the LoginTime property.
        ''' </summary>
        Public _LoginTime As Double
        Public Property LoginTime As DateTime
            Get
                ' Adds 19,800,000 ms (the same 19800 seconds as the header shift), converts with
                ' ms2dt, then moves the result back 10 years with DateAdd.
                Return DateAdd(DateInterval.Year, -10, ms2dt(_LoginTime + 19800000))
            End Get
            Set(ByVal value As DateTime)
                ' Reverses the getter: moves the value forward 10 years, converts with dt2ms, then
                ' subtracts 19,800,000. DateAdd clamps a leap-day value to the last day of the
                ' target month, so such a value reads back one day earlier.
                _LoginTime = dt2ms(DateAdd(DateInterval.Year, 10, value)) - 19800000
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _MemCode() As Byte
        Public Property MemCode() As String
            Get
                Return Byte2String(_MemCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _MemCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _CMCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Version() As Byte
        Public Property Version() As String
            Get
                Return Byte2String(_Version)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _Version = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' CurrTrdgDt is stored as a raw Integer with no conversion; ReqMsgLimit is the last 2
        ''' bytes.
        ''' </summary>
        Public CurrTrdgDt As Integer
        Public ReqMsgLimit As Short
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GenMsgUM
        ''' <summary>
        ''' General message of 514 bytes: header, a 2-byte type and 500 bytes of text.
        ''' </summary>
        Public MsgHdr As IntMsgHdrUM
        Public MsgType As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> Private _Message() As Byte
        Public Property Message() As String
            Get
                Return Byte2String(_Message)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' Text longer than 500 characters is cut, and exactly 500 characters leaves no
                ' NUL.
                _Message = Encoding.ASCII.GetBytes(value.PadRight(501).Remove(500))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Per-contract market broadcast of 240 bytes, starting with the 8-byte broadcast header, so it
    ''' carries no MsgID. Each scaled price uses the divide-and-multiply-by-100 rule of
    ''' OrderByPriceUM.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MarketByPriceUM
        Public MsgHdr As BCastMsgHdrUM
        ''' <summary>
        ''' ContID is a UInteger, while ContractUM.ContractID is a signed Integer, so matching the
        ''' two needs a conversion.
        ''' </summary>
        Public ContID As UInteger

        'Order Info
        Public LastTrdQty As UInteger
        Public _LastTrdPrice As UInteger
        Public Property LastTrdPrice() As Single
            Get
                Return _LastTrdPrice / 100
            End Get
            Set(ByVal Value As Single)
                _LastTrdPrice = Value * 100
            End Set
        End Property
        ''' <summary>
        ''' Same 19800-second shift as the header timestamp. The setter's result is stored in a
        ''' UInteger, so it has to come out non-negative.
        ''' </summary>
        Public _LastTrdTime As UInteger
        Public Property LastTrdTime() As DateTime
            Get
                Return SecondsFrom1970toDt(_LastTrdTime + 19800)
            End Get
            Set(ByVal Value As DateTime)
                _LastTrdTime = SecondsFrom1970(Value) - 19800
            End Set
        End Property
        Public TotTrdQty As UInteger
        ''' <summary>
        ''' Scaled by 100 like the prices, but stored as a Double, so there is no rounding to a
        ''' whole number: 1234.5 is stored as 123450.
        ''' </summary>
        Public _TotTrdVal As Double
        Public Property TotTrdVal() As Double
            Get
                Return _TotTrdVal / 100
            End Get
            Set(ByVal Value As Double)
                _TotTrdVal = Value * 100
            End Set
        End Property
        Public TotTrds As UInteger
        Public _AvgTrdPrice As UInteger
        Public Property AvgTrdPrice() As Single
            Get
                Return _AvgTrdPrice / 100
            End Get
            Set(ByVal Value As Single)
                _AvgTrdPrice = Value * 100
            End Set
        End Property
        Public _DayHigh As UInteger
        Public Property DayHigh() As Single
            Get
                Return _DayHigh / 100
            End Get
            Set(ByVal Value As Single)
                _DayHigh = Value * 100
            End Set
        End Property
        Public _DayLow As UInteger
        Public Property DayLow() As Single
            Get
                Return _DayLow / 100
            End Get
            Set(ByVal Value As Single)
                _DayLow = Value * 100
            End Set
        End Property
        Public _DayOpen As UInteger
        Public Property DayOpen() As Single
            Get
                Return _DayOpen / 100
            End Get
            Set(ByVal Value As Single)
                _DayOpen = Value * 100
            End Set
        End Property
        Public _DayClose As UInteger
        Public Property DayClose() As Single
            Get
                Return _DayClose / 100
            End Get
            Set(ByVal Value As Single)
                _DayClose = Value * 100
            End Set
        End Property
        Public _PrevClose As UInteger
        Public Property PrevClose() As Single
            Get
                Return _PrevClose / 100
            End Get
            Set(ByVal Value As Single)
                _PrevClose = Value * 100
            End Set
        End Property
        Public _LifetimeHigh As UInteger
        Public Property LifetimeHigh() As Single
            Get
                Return _LifetimeHigh / 100
            End Get
            Set(ByVal Value As Single)
                _LifetimeHigh = Value * 100
            End Set
        End Property
        Public _LifetimeLow As UInteger
        Public Property LifetimeLow() As Single
            Get
                Return _LifetimeLow / 100
            End Get
            Set(ByVal Value As Single)
                _LifetimeLow = Value * 100
            End Set
        End Property
        Public TotBuyQty As UInteger
        Public TotSellQty As UInteger

        'Order Book Depth
        Public BB1 As OrderByPriceUM
        ''' <summary>
        ''' The ten depth entries follow in declared order at offsets 80 to 199, 12 bytes each.
        ''' Renaming is harmless, but reordering them changes which bytes each one reads.
        ''' </summary>
        Public BB2 As OrderByPriceUM
        Public BB3 As OrderByPriceUM
        Public BB4 As OrderByPriceUM
        Public BB5 As OrderByPriceUM
        Public BA1 As OrderByPriceUM
        Public BA2 As OrderByPriceUM
        Public BA3 As OrderByPriceUM
        Public BA4 As OrderByPriceUM
        Public BA5 As OrderByPriceUM

        ''' <summary>
        ''' Open-interest figures are stored unscaled, with no /100 property.
        ''' </summary>
        Public OpenInt As UInteger
        Public DayHighOI As UInteger
        Public DayLowOI As UInteger
        Public LifeTimeHighOI As UInteger
        Public LifeTimeLowOI As UInteger
        Public _SpotPrice As UInteger
        ''' <summary>
        ''' Spot price and the two band limits use the same ×100 scaling as the other prices in this
        ''' structure.
        ''' </summary>
        Public Property SpotPrice() As Single
            Get
                Return _SpotPrice / 100
            End Get
            Set(ByVal Value As Single)
                _SpotPrice = Value * 100
            End Set
        End Property
        Public _UpperPrBand As UInteger
        Public Property UpperPrBand() As Single
            Get
                Return _UpperPrBand / 100
            End Get
            Set(ByVal Value As Single)
                _UpperPrBand = Value * 100
            End Set
        End Property
        Public _LowerPrBand As UInteger
        Public Property LowerPrBand() As Single
            Get
                Return _LowerPrBand / 100
            End Get
            Set(ByVal Value As Single)
                _LowerPrBand = Value * 100
            End Set
        End Property
        Public _HighPriceTime As UInteger
        ''' <summary>
        ''' High and low price times get the same 19800-second shift as LastTrdTime.
        ''' </summary>
        Public Property HighPriceTime() As DateTime
            Get
                Return SecondsFrom1970toDt(_HighPriceTime + 19800)
            End Get
            Set(ByVal Value As DateTime)
                _HighPriceTime = SecondsFrom1970(Value) - 19800
            End Set
        End Property
        Public _LowPriceTime As UInteger
        Public Property LowPriceTime() As DateTime
            Get
                Return SecondsFrom1970toDt(_LowPriceTime + 19800)
            End Get
            Set(ByVal Value As DateTime)
                _LowPriceTime = SecondsFrom1970(Value) - 19800
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Index broadcast of 63 bytes: broadcast header, 15-byte name, eight scaled UIntegers and two
    ''' Integer counters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure IndexBCastUM
        Public MsgHdr As BCastMsgHdrUM

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _IndexName() As Byte
        Public Property IndexName() As String
            Get
                Return Byte2String(_IndexName)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _IndexName = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property

        Public _IndexValue As UInteger
        ''' <summary>
        ''' Index values are scaled by 100, e.g. a raw 1234567 reads as 12345.67.
        ''' </summary>
        Public Property IndexValue() As Single
            Get
                Return _IndexValue / 100
            End Get
            Set(ByVal Value As Single)
                _IndexValue = Value * 100
            End Set
        End Property
        Public _DayHigh As UInteger
        Public Property DayHigh() As Single
            Get
                Return _DayHigh / 100
            End Get
            Set(ByVal Value As Single)
                _DayHigh = Value * 100
            End Set
        End Property
        Public _DayLow As UInteger
        Public Property DayLow() As Single
            Get
                Return _DayLow / 100
            End Get
            Set(ByVal Value As Single)
                _DayLow = Value * 100
            End Set
        End Property
        Public _DayOpen As UInteger
        Public Property DayOpen() As Single
            Get
                Return _DayOpen / 100
            End Get
            Set(ByVal Value As Single)
                _DayOpen = Value * 100
            End Set
        End Property
        Public _DayClose As UInteger
        Public Property DayClose() As Single
            Get
                Return _DayClose / 100
            End Get
            Set(ByVal Value As Single)
                _DayClose = Value * 100
            End Set
        End Property
        Public _PrevClose As UInteger
        Public Property PrevClose() As Single
            Get
                Return _PrevClose / 100
            End Get
            Set(ByVal Value As Single)
                _PrevClose = Value * 100
            End Set
        End Property
        Public _LifetimeHigh As UInteger
        Public Property LifetimeHigh() As Single
            Get
                Return _LifetimeHigh / 100
            End Get
            Set(ByVal Value As Single)
                _LifetimeHigh = Value * 100
            End Set
        End Property
        Public _LifetimeLow As UInteger
        Public Property LifetimeLow() As Single
            Get
                Return _LifetimeLow / 100
            End Get
            Set(ByVal Value As Single)
                _LifetimeLow = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' These two counters are signed Integers, unlike the UInteger values before them.
        ''' </summary>
        Public NoOfUpMoves As Integer
        Public NoOfDnMoves As Integer

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GenBCastMsgUM
        Public MsgHdr As BCastMsgHdrUM
        Public MsgType As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> Private _Msg() As Byte
        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _Msg = Encoding.ASCII.GetBytes(value.PadRight(501).Remove(500))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Contract-master change of 671 bytes. It embeds the 34-byte ContractUM right after the
    ''' header, followed by long text fields, Integer limits, thirteen Integer dates and ten Integer
    ''' margins.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ContMastChgUM
        Public MsgHdr As BCastMsgHdrUM

        Public Contract As ContractUM

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=62)> Private _ShortName() As Byte
        Public Property ShortName() As String
            Get
                Return Byte2String(_ShortName)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _ShortName = Encoding.ASCII.GetBytes(value.PadRight(63).Remove(62))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Private _Description() As Byte
        Public Property Description() As String
            Get
                Return Byte2String(_Description)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' Description keeps at most 256 characters, and only text of 255 or fewer
                ' characters keeps its NUL.
                _Description = Encoding.ASCII.GetBytes(value.PadRight(257).Remove(256))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _BaseDelvLocation() As Byte
        Public Property BaseDelvLocation() As String
            Get
                Return Byte2String(_BaseDelvLocation)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _BaseDelvLocation = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30))
            End Set
        End Property

        Public ExpirySrNo As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _CommCode() As Byte
        Public Property CommCode() As String
            Get
                Return Byte2String(_CommCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _CommCode = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _ProdCode() As Byte
        Public Property ProdCode() As String
            Get
                Return Byte2String(_ProdCode)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _ProdCode = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _AssetClass() As Byte
        Public Property AssetClass() As String
            Get
                Return Byte2String(_AssetClass)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _AssetClass = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30))
            End Set
        End Property

        ''' <summary>
        ''' Tick size, lot sizes and the limits below are raw Integers with no scaling properties.
        ''' </summary>
        Public PriceTickSize As Integer
        Public MarketLotSize As Integer
        Public DelvLotSize As Integer
        Public DelvMechanism As Short

        Public PriceUnit As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _PriceMetric() As Byte
        Public Property PriceMetric() As String
            Get
                Return Byte2String(_PriceMetric)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _PriceMetric = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        Public QtyUnit As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _QtyMetric() As Byte
        Public Property QtyMetric() As String
            Get
                Return Byte2String(_QtyMetric)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                _QtyMetric = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        Public ValueNum As Integer
        Public ValueDenom As Integer
        Public OrdQtyLimit As Integer
        Public OrdValLimit As Integer
        Public MinPrice As Integer
        Public MaxPrice As Integer
        Public AllwdExcQty As Integer
        Public AllwdDefQty As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _EarlyPayinAllwd() As Byte
        Public Property EarlyPayinAllwd() As String
            Get
                Return Byte2String(_EarlyPayinAllwd)
            End Get
            Set(ByVal value As String)
                value = value.Trim & Chr(0)
                ' One-byte field with the same behaviour as DelvMode: "" becomes a single NUL, and
                ' longer text keeps only its first character.
                _EarlyPayinAllwd = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' All thirteen dates from MaturityDate to TaxesPayoutDt are raw Integers with no
        ''' conversion property.
        ''' </summary>
        Public MaturityDate As Integer
        Public TrdStDt As Integer
        Public TrdEnDt As Integer
        Public TndrStDt As Integer
        Public TndrEnDt As Integer
        Public PreExpiryStDt As Integer
        Public PreExpiryEnDt As Integer
        Public FundsPayinDt As Integer
        Public FundsPayoutDt As Integer
        Public CommPayinDt As Integer
        Public CommPayoutDt As Integer
        Public TaxesPayinDt As Integer
        Public TaxesPayoutDt As Integer   ' Status: Scheduled, Active, Sus, Exp, Closed, Dlted
        ''' <summary>
        ''' The status names in the trailing comment on the line above describe this Short. Their
        ''' numeric codes are not defined in this module.
        ''' </summary>
        Public Status As Short
        ''' <summary>
        ''' The ten margin fields are the final 40 bytes, all raw Integers.
        ''' </summary>
        Public InitBuyMgn As Integer
        Public InitSellMgn As Integer
        Public AddlBuyMgn As Integer
        Public AddlSellMgn As Integer
        Public SplBuyMgn As Integer
        Public SplSellMgn As Integer
        Public TndrBuyMgn As Integer
        Public TndrSellMgn As Integer
        Public DelvBuyMgn As Integer
        Public DelvSellMgn As Integer

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BhavCopyUM
        Public MsgHdr As BCastMsgHdrUM
        Public Dt As Integer
        Public Contract As ContractUM
        Public TotTrdQty As Integer
        ''' <summary>
        ''' TotTrdVal is an unscaled Double here, whereas MarketByPriceUM exposes its Double through
        ''' a /100 property.
        ''' </summary>
        Public TotTrdVal As Double
        Public TotTrds As Integer
        Public DayHigh As Integer
        Public DayLow As Integer
        Public DayOpen As Integer
        Public DayClose As Integer
        Public PrevDay As Integer
        Public LifeTimeHigh As Integer
        Public LifeTimeLow As Integer
        Public OpenInt As Integer
        Public DayHighOI As Integer
        Public DayLowOI As Integer
        Public PrevDayOI As Integer
        Public LifeTimeHighOI As Integer
        Public LifeTimeLowOI As Integer
    End Structure

    ''' <summary>
    ''' Each DI wrapper is the 12-byte header plus the 165-byte DelvIntentionUM, 177 bytes in all.
    ''' The request, confirmation and cancel variants are byte-identical in shape, so only MsgCode
    ''' distinguishes them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DICancConf
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DICancReject
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
        Public ErrDet As ErrMsgUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DICancRequest
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIConf
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIEntryRequest
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIModfConf
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIModfReject
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
        Public ErrDet As ErrMsgUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIModfRequest
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIRejection
        Public MsgHdr As IntMsgHdrUM
        Public DIDetails As DelvIntentionUM
        Public ErrDet As ErrMsgUM
    End Structure

    ''' <summary>
    ''' Header-only wrappers of 12 bytes. Begin and end differ only in MsgCode.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DwnldRespBeginUM
        Public MsgHdr As IntMsgHdrUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DwnldRespEndUM
        Public MsgHdr As IntMsgHdrUM
    End Structure

    ''' <summary>
    ''' Download request of 28 bytes. The four starting points are raw Integers with no time
    ''' conversion.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DwnldTransDataReqUM
        Public MsgHdr As IntMsgHdrUM
        Public FromTmOrder As Integer
        Public FromTmTrades As Integer
        Public FromTmTrdModf As Integer
        Public FromTmDILog As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure KeepAliveUM
        Public MsgHdr As BCastMsgHdrUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LogOffRequestUM
        Public MsgHdr As IntMsgHdrUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LogOffResponseUM
        Public MsgHdr As IntMsgHdrUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderConfUM
        Public MsgHdr As IntMsgHdrUM
        Public OrderDetails As OrderUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderRejectionUM
        Public MsgHdr As IntMsgHdrUM
        Public OrderDetails As OrderUM
        Public ErrDet As ErrMsgUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderRequestUM
        Public MsgHdr As IntMsgHdrUM
        Public OrderDetails As OrderUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure SessionActivityMsgUM
        Public MsgHdr As BCastMsgHdrUM
        Public SessionType As Short
        Public SessionID As Short
        Public ActivityID As Short
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure StopLossTriggerUM
        Public MsgHdr As IntMsgHdrUM
        Public OrderDetails As OrderUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TradeConfUM
        Public MsgHdr As IntMsgHdrUM
        Public TradeDetails As TradeUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TrdModfConfUM
        Public MsgHdr As IntMsgHdrUM
        Public TrdModfDet As TradeModfUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TrdModfRejUM
        Public MsgHdr As IntMsgHdrUM
        Public TrdModfDet As TradeModfUM
        Public ErrDet As ErrMsgUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TrdModfReqUM
        Public MsgHdr As IntMsgHdrUM
        Public TrdModfDet As TradeModfUM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure UnhandledErrorsUM
        Public MsgHdr As IntMsgHdrUM
        Public ErrDet As ErrMsgUM
    End Structure

#End Region

End Module
