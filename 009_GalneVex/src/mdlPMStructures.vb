' Defines the fixed-layout binary message records used by the program, together with the
' enumerations they carry. Every structure is laid out sequentially with one-byte packing, so its
' fields, in declaration order and with no padding, form the byte image that marshalling reads or
' writes; most messages start with the 12-byte IntMsgHdrPM and then embed shared records such as
' ContractPM, OrderPM, TradePM, TradeModfPM, DelvIntentionPM or ErrMsgPM. Text is held in
' fixed-length ASCII byte arrays behind string properties, many prices are whole hundredths behind
' Single properties, and times are integers converted through helpers from mdlCommon. Each
' ToString calls the ToString of the records it embeds, so one call yields the whole nested
' message as a single comma-separated line; on any exception it reports through ErrorLog and
' returns an empty string.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Compare Binary
Option Infer Off

#End Region

#Region " Imports "

Imports System
Imports System.Text
Imports System.Runtime.InteropServices

Imports ClassLibrary.mdlCommon

#End Region

''' <summary>
''' Because this is a Module, its structures and enums can be named elsewhere in the project without
''' the module prefix. No field here is shared: each structure value carries its own integers and
''' byte arrays, and properties add no bytes to the layout, so only adding, removing, retyping or
''' reordering a field changes a message's byte image.
''' </summary>
Public Module mdlPMStructures

#Region " Common Structures "

    ''' <summary>
    ''' Common 12-byte header: MsgCode (2 bytes, a Short enum), MsgSize (2), MsgID (4) and
    ''' _MsgTimeStamp (4), back to back because of Pack:=1. Each message structure that embeds it
    ''' puts it first, so any change to its size moves every later offset in all of those messages.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure IntMsgHdrPM

        ''' <summary>
        ''' Dim fields inside a Structure are Public. These three and _MsgTimeStamp are the whole
        ''' header image, and their order here is the byte order.
        ''' </summary>
        Dim MsgCode As PMMsgCodes
        Dim MsgSize As Short
        Dim MsgID As Integer

        ''' <summary>
        ''' The raw 32-bit value is public beside the property, so code can copy it without the
        ''' conversion that MsgTimeStamp performs through SecondsFrom1980ToDt and SecondsFrom1980 on
        ''' every get and set.
        ''' </summary>
        Public _MsgTimeStamp As Integer
        Public Property MsgTimeStamp() As Date
            Get
                Return SecondsFrom1980ToDt(_MsgTimeStamp)
            End Get
            Set(ByVal Value As Date)
                _MsgTimeStamp = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' Builds "[code]name,time,size,id". For MsgCode = LoginRequest it starts
        ''' "[101]LoginRequest"; a code with no enum member shows its number twice, such as
        ''' "[999]999". MMM gives a month abbreviation taken from the current culture.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append("[").Append(CShort(MsgCode)).Append("]").Append(MsgCode.ToString)
                SB.Append(",").Append(MsgTimeStamp.ToString("dd-MMM-yy HH:mm:ss.fff"))
                SB.Append(",").Append(MsgSize)
                SB.Append(",").Append(MsgID)
                Return SB.ToString
            Catch Ex As Exception
                ' Any exception during formatting, including one raised by the timestamp
                ' conversion, ends here, so the caller receives an empty string and not a partial
                ' line.
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure


    ''' <summary>
    ''' A second 12-byte header: MsgCode (2), MsgSize (2) and an 8-byte timestamp, which goes
    ''' through ms2dt and dt2ms rather than the 32-bit helper pair used by IntMsgHdrPM. Unlike
    ''' IntMsgHdrPM it carries no Serializable attribute.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BCastMsgHdrPM

        Dim MsgCode As PMMsgCodes
        Dim MsgSize As Short

        ''' <summary>
        ''' 64-bit raw timestamp, public next to the converting property in the same way as the
        ''' 32-bit one in IntMsgHdrPM.
        ''' </summary>
        Public _MsgTimeStamp As Long
        Public Property MsgTimeStamp() As Date
            Get
                Return ms2dt(_MsgTimeStamp)
            End Get
            Set(ByVal Value As Date)
                _MsgTimeStamp = dt2ms(Value)
            End Set
        End Property

        ''' <summary>
        ''' The resulting text carries only the formatted timestamp and MsgSize; MsgCode is not
        ''' written.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgTimeStamp.ToString("dd-MMM-yy HH:mm:ss.fff"))
                SB.Append(",").Append(MsgSize)
                Return SB.ToString
            Catch ex As Exception
                ErrorLog(ex)
                Return String.Empty
            End Try

        End Function

    End Structure

#End Region

#Region "Contract"

    ''' <summary>
    ''' Contract identity embedded in OrderPM, TradePM, TradeModfPM, DelvIntentionPM, ContMastChgPM
    ''' and BhavCopyPM. Its image is 34 bytes: InstType 6, Symbol 14, expiry 4, strike 4, OptionType
    ''' 2 and ContractID 4. The setters always produce byte arrays whose length equals the SizeConst
    ''' declared on the field, which keeps the marshalled image at that size.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ContractPM

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _InstType() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=14)> Private _Symbol() As Byte
        ''' <summary>
        ''' Raw 32-bit expiry value; the ExpiryDate property converts it on each access with the
        ''' same helpers used for the header timestamp.
        ''' </summary>
        Public _ExpiryDate As Integer
        ''' <summary>
        ''' Kept and printed as the raw integer; no scaling property divides it by 100 the way Price
        ''' does in OrderPM.
        ''' </summary>
        Public StrikePrice As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _OptionType() As Byte
        Public ContractID As Int32

        Public Property InstType() As String
            Get
                Return Byte2String(_InstType)
            End Get
            Set(ByVal Value As String)
                ' Trims, then appends a NUL so short values carry a terminator inside the field.
                ' PadRight(7).Remove(6) then forces exactly six characters: "FUT" becomes FUT, NUL
                ' and two spaces. Text of six or more characters after trimming loses the NUL and
                ' is cut to its first six. A Nothing value throws at Trim.
                Value = Value.Trim() + Chr(0)
                ' ASCII encoding turns each character into one byte and any non-ASCII character
                ' into '?', so the array is always six bytes long.
                _InstType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(7).Remove(6))
            End Set
        End Property

        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Same truncate-and-terminate scheme at 14 bytes: "GOLD" becomes GOLD, NUL and
                ' nine spaces (4 + 1 + 9 = 14).
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(15).Remove(14))
            End Set
        End Property

        Public Property OptionType() As String
            Get
                Return Byte2String(_OptionType)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Two bytes: a one-letter value "X" becomes X and NUL, while a two-letter value
                ' "XY" plus NUL is three characters, PadRight(3) leaves it and Remove(2) keeps
                ' only XY, so no terminator remains.
                _OptionType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        Public Property ExpiryDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal Value As Date)
                _ExpiryDate = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' Symbol is written before InstType although InstType comes first in the layout. Records
        ''' that embed a contract put this whole string at the start of their own line, so one
        ''' contract adds six comma-separated items there.
        ''' </summary>
        Public Overrides Function ToString() As String

            Try
                Dim SB As New StringBuilder
                SB.Append(Symbol)
                SB.Append(",").Append(InstType)
                ' Expiry is printed to the second, without the milliseconds shown for header
                ' timestamps.
                SB.Append(",").Append(ExpiryDate.ToString("dd-MMM-yy HH:mm:ss"))
                SB.Append(",").Append(StrikePrice)
                SB.Append(",").Append(OptionType)
                SB.Append(",").Append(ContractID)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try

        End Function

    End Structure

#End Region

#Region "Error Messages"

    ''' <summary>
    ''' Short-based, so ErrCode takes two bytes in ErrMsgPM. Values cluster: 100xx for contract,
    ''' quantity, disclosed quantity, price, trigger, GTD and record checks; 110xx for password,
    ''' account and login states; 12000 and 12001 for limits and pre-trade market orders; 13000 for
    ''' self-trade. Member order need not be numeric (NoTrigPr 10052 is listed after 10054), and a
    ''' received number with no member prints as plain digits.
    ''' </summary>
    Public Enum ErrCodes As Short
        None = 0
        InvalidSymbol = 10001
        InvalidInstType = 10002
        IncorrectExpiry = 10003
        IncorrectStrikePr = 10004
        InvalidOptType = 10005
        ContSuspended = 10006
        ContDeleted = 10007
        OutsideTrdgPer = 10008
        NoContract = 10009
        InTenderPeriod = 10010
        QtyLessThanZero = 10026
        QtyNotInMktLot = 10027
        DQLessThanZero = 10031
        DQLessThanMin = 10032
        DQMoreThanQty = 10033
        DQNotInMktLot = 10034
        OrdPrLessThanZero = 10041
        OrdPrNotInTickSize = 10042
        OrdPrOutofRange = 10043
        TrigPrLessThanZero = 10051
        TrigPrNotInTickSize = 10053
        TrigPrOutofRange = 10054
        NoTrigPr = 10052
        WorseOrdPr = 10055
        GTDLessThanCurrDt = 10061
        GTDPostTrdEndDt = 10062
        RecordDoesNotExist = 10071
        SideWrong = 10072
        LastModfTimeWrong = 10073
        ClientTypeWrong = 10074
        ClientCodeWrong = 10075
        TMCodeWrong = 10076
        CMCodeWrong = 10077
        WrongPwd = 11001
        AcctLocked = 11002
        AcctDisabled = 11003
        AcctSuspended = 11004
        AcctNowLocked = 11005
        WrongPwd3Times = 11006
        PwdExpired = 11007
        FirstLogin = 11008
        PwdLenLessThanMin = 11011
        PwdNoAlpha = 11012
        PwdNoNumeric = 11013
        PwdNoSplChar = 11014
        PwdUsedEarlier = 11015
        LimitExhausted = 12000
        PreTrdMktOrd = 12001
        AlreadyLoggedIn = 11025
        ExchClosed = 11030
        SelfTrade = 13000

    End Enum

    ''' <summary>
    ''' 102-byte error record: a two-byte ErrCodes value followed by 100 bytes of ASCII text.
    ''' OrderRejectionPM, TrdModfRejPM, UnhandledErrorsPM and the three DI rejection records each
    ''' place it after their details.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ErrMsgPM

        Dim ErrCode As ErrCodes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _ErrMsg() As Byte

        Public Property ErrMsg() As String
            Get
                Return Byte2String(_ErrMsg)
            End Get
            Set(ByVal Value As String)
                ' Up to 99 characters after trimming keep their NUL terminator; text of 100 or
                ' more characters is cut to exactly 100 with none.
                Value = Value.Trim() + Chr(0)
                _ErrMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        ''' <summary>
        ''' Writes the enum name, such as "InvalidSymbol,&lt;text&gt;", or the bare number for a
        ''' code outside ErrCodes.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(ErrCode.ToString)
                SB.Append(",").Append(ErrMsg)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' 257-byte record with the text first and the two-byte code after it, the reverse of
    ''' ErrMsgPM's order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure DTErrMsg

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte
        Dim MsgCd As PMMsgCodes

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                ' This setter neither trims nor appends a NUL: "abc" becomes abc plus 252 spaces,
                ' and a longer value is cut at 255 characters. A Nothing value throws at PadRight.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property

    End Structure

#End Region

#Region "Order Entry"

    ''' <summary>
    ''' Order body used by OrderRequestPM, OrderConfPM, OrderRejectionPM and StopLossTriggerPM. The
    ''' 34-byte ContractPM comes first, so OrderBook sits at offset 34; the following two-byte and
    ''' four-byte fields carry the offsets on to 76, where the 8-byte OrderNum begins. Offsets after
    ''' ClientType depend on the underlying type of Custom.eProCli.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderPM

        Dim Contract As ContractPM
        ''' <summary>
        ''' Two-byte enum; a fresh value reads as None (0), which the enum reserves for spotting
        ''' unset fields.
        ''' </summary>
        Dim OrderBook As ePMOrderBook
        Dim BuySell As ePMBuySell
        Dim OrderQty As Integer
        Dim PendQty As Integer
        Dim DiscQty As Integer
        Dim DiscQtyPend As Integer
        ''' <summary>
        ''' Whole hundredths of the price; the Price property divides and multiplies by 100.
        ''' </summary>
        Public _Price As Int32
        Public _TrigPrice As Int32
        Dim OrdRetention As ePMOrdRetn
        ''' <summary>
        ''' Raw integer with no Date property, so ToString prints the stored number, unlike
        ''' EntryTime and LastModfTime.
        ''' </summary>
        Dim OrdGTD As Integer

        ''' <summary>
        ''' Raw 32-bit time values, converted on each access by the EntryTime and LastModfTime
        ''' properties.
        ''' </summary>
        Public _EntryTime As Int32
        Public _LastModfTime As Int32
        ''' <summary>
        ''' Eight-byte floating value; order numbers above 2^53 (9007199254740992) cannot all be
        ''' held exactly in a Double.
        ''' </summary>
        Dim OrderNum As Double
        Dim ClientType As Custom.eProCli
        ''' <summary>
        ''' The six text fields here use 15, 10, 10, 10, 15 and 15 bytes; each setter below produces
        ''' exactly its field's count.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TMCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ParticipantID() As Byte
        Dim TerminalCode As Double
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _DealerRemarks() As Byte

        ''' <summary>
        ''' Reading divides the stored hundredths by 100 with VB's / operator, which yields a Double
        ''' before CSng, so 123456 reads back as 1234.56.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return CSng(_Price / 100)
            End Get
            Set(ByVal Value As Single)
                ' Setting 1234.56 stores CInt(123456.0) = 123456. CInt rounds to the nearest whole
                ' number with ties to even and throws OverflowException beyond the Int32 range,
                ' about ±21474836.47 in price. From 131072 upward a Single steps by 1/64, wider
                ' than a hundredth, so not every cent can be expressed.
                _Price = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Trigger price in hundredths, converted exactly as Price is.
        ''' </summary>
        Public Property TrigPrice() As Single
            Get
                Return CSng(_TrigPrice / 100)
            End Get
            Set(ByVal Value As Single)
                _TrigPrice = CInt(Value * 100)
            End Set
        End Property

        Public Property EntryTime() As Date
            Get
                Return SecondsFrom1980ToDt(_EntryTime)
            End Get
            Set(ByVal Value As Date)
                _EntryTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property LastModfTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LastModfTime)
            End Get
            Set(ByVal Value As Date)
                _LastModfTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Fifteen bytes: "C1" becomes C1, NUL and twelve spaces; 15 or more characters
                ' after trimming are cut with no terminator.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Ten bytes: up to nine characters keep the NUL after them, longer text is cut at
                ' ten.
                _DealerCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property TMCode() As String
            Get
                Return Byte2String(_TMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Same ten-byte scheme as DealerCode.
                _TMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Same ten-byte scheme as DealerCode.
                _CMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ParticipantID() As String
            Get
                Return Byte2String(_ParticipantID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Same fifteen-byte scheme as ClientCode.
                _ParticipantID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property DealerRemarks() As String
            Get
                Return Byte2String(_DealerRemarks)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Same fifteen-byte scheme as ClientCode.
                _DealerRemarks = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        ''' <summary>
        ''' Writes all 22 fields in layout order, the first being the contract's six items, so the
        ''' line has 27 values. Prices appear in units through their properties, the two times are
        ''' formatted to the second, and OrdGTD, OrderNum and TerminalCode are written raw. Enum
        ''' fields print names, or None when unset.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(Contract.ToString())
                SB.Append(",").Append(OrderBook.ToString)
                SB.Append(",").Append(BuySell.ToString)
                SB.Append(",").Append(OrderQty)
                SB.Append(",").Append(PendQty)
                SB.Append(",").Append(DiscQty)
                SB.Append(",").Append(DiscQtyPend)
                SB.Append(",").Append(Price)
                SB.Append(",").Append(TrigPrice)
                SB.Append(",").Append(OrdRetention.ToString)
                SB.Append(",").Append(OrdGTD)
                SB.Append(",").Append(EntryTime.ToString("dd-MMM-yy HH:mm:ss"))
                SB.Append(",").Append(LastModfTime.ToString("dd-MMM-yy HH:mm:ss"))
                SB.Append(",").Append(OrderNum)
                SB.Append(",").Append(ClientType.ToString)
                SB.Append(",").Append(ClientCode)
                SB.Append(",").Append(DealerCode)
                SB.Append(",").Append(TMCode)
                SB.Append(",").Append(CMCode)
                SB.Append(",").Append(ParticipantID)
                SB.Append(",").Append(TerminalCode)
                SB.Append(",").Append(DealerRemarks)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try

        End Function

    End Structure

#End Region

#Region "Trade"

    ''' <summary>
    ''' Trade body carried by TradeConfPM. It follows OrderPM's order without OrderBook, _TrigPrice,
    ''' _LastModfTime and DealerRemarks, then appends _TradeTime, a 20-byte TradeNum, TradeQty and
    ''' _TradePrice. With OrderBook missing, BuySell sits at offset 34 here but 36 in OrderPM, so
    ''' one record's bytes cannot be read as the other.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TradePM

        Dim Contract As ContractPM
        Dim BuySell As ePMBuySell
        Dim OrderQty As Integer
        Dim PendQty As Integer
        Dim DiscQty As Integer
        Dim DiscQtyPend As Integer
        Public _Price As Int32
        Dim OrdRetention As ePMOrdRetn
        Dim OrdGTD As Integer
        Public _EntryTime As Int32
        Dim OrderNum As Double
        Dim ClientType As Custom.eProCli
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TMCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ParticipantID() As Byte
        Dim TerminalCode As Double
        ''' <summary>
        ''' Raw 32-bit trade time; TradeTime converts it with the same helpers as EntryTime.
        ''' </summary>
        Public _TradeTime As Int32
        ''' <summary>
        ''' Trade number as 20 bytes of text, whereas TradeModfPM holds a trade number as an Int32.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _TradeNum() As Byte
        Dim TradeQty As Integer
        Public _TradePrice As Int32

        'Properties
        Public Property Price() As Single
            Get
                Return CSng(_Price / 100)
            End Get
            Set(ByVal Value As Single)
                ' Same hundredths conversion as OrderPM.Price, with the same rounding and overflow
                ' limits.
                _Price = CInt(Value * 100)
            End Set
        End Property

        Public Property EntryTime() As Date
            Get
                Return SecondsFrom1980ToDt(_EntryTime)
            End Get
            Set(ByVal Value As Date)
                _EntryTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _DealerCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property TMCode() As String
            Get
                Return Byte2String(_TMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _TMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _CMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ParticipantID() As String
            Get
                Return Byte2String(_ParticipantID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _ParticipantID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property TradeTime() As Date
            Get
                Return SecondsFrom1980ToDt(_TradeTime)
            End Get
            Set(ByVal Value As Date)
                _TradeTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property TradeNum() As String
            Get
                Return Byte2String(_TradeNum)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Twenty bytes: up to 19 characters keep a NUL terminator, 20 or more are cut to
                ' 20 with none.
                _TradeNum = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property TradePrice() As Single
            Get
                Return CSng(_TradePrice / 100)
            End Get
            Set(ByVal Value As Single)
                ' Trade price in hundredths: 987.65 is stored as 98765 and read back as 987.65.
                _TradePrice = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Writes every field in layout order; as with OrderPM, prices go through their properties,
        ''' times are formatted to the second, and OrderNum, OrdGTD and TerminalCode are written
        ''' raw.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(Contract.ToString())
                SB.Append(",").Append(BuySell.ToString)
                SB.Append(",").Append(OrderQty)
                SB.Append(",").Append(PendQty)
                SB.Append(",").Append(DiscQty)
                SB.Append(",").Append(DiscQtyPend)
                SB.Append(",").Append(Price)
                SB.Append(",").Append(OrdRetention.ToString)
                SB.Append(",").Append(OrdGTD)
                SB.Append(",").Append(EntryTime.ToString("dd-MMM-yy HH:mm:ss"))
                SB.Append(",").Append(OrderNum)
                SB.Append(",").Append(ClientType.ToString)
                SB.Append(",").Append(ClientCode)
                SB.Append(",").Append(DealerCode)
                SB.Append(",").Append(TMCode)
                SB.Append(",").Append(CMCode)
                SB.Append(",").Append(ParticipantID)
                SB.Append(",").Append(TerminalCode)
                SB.Append(",").Append(TradeTime.ToString("dd-MMM-yy HH:mm:ss"))
                SB.Append(",").Append(TradeNum)
                SB.Append(",").Append(TradeQty)
                SB.Append(",").Append(TradePrice)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure
#End Region

#Region "Trade Modification"

    ''' <summary>
    ''' Body shared by TrdModfReqPM, TrdModfConfPM and TrdModfRejPM. It names one trade by OrderNum
    ''' and an Int32 TradeNum and carries the client type, client code and participant both before
    ''' and after the change. LastModfTime is the only field with a Date property.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TradeModfPM

        Dim Contract As ContractPM
        Dim BuySell As ePMBuySell
        Dim OrderNum As Double
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TMCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        Public _LastModfTime As Int32
        ''' <summary>
        ''' Four-byte number here, not the 20-byte text TradeNum of TradePM.
        ''' </summary>
        Dim TradeNum As Int32
        ''' <summary>
        ''' The Old and New groups have the same shape: a client type, then 15-byte client code and
        ''' 15-byte participant fields.
        ''' </summary>
        Dim OldClientType As Custom.eProCli
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _OldClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _OldParticipantID() As Byte
        Dim NewClientType As Custom.eProCli
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _NewClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _NewParticipantID() As Byte
        Dim TerminalCode As Double

        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _DealerCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property TMCode() As String
            Get
                Return Byte2String(_TMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _TMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _CMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property LastModfTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LastModfTime)
            End Get
            Set(ByVal Value As Date)
                ' Converted through SecondsFrom1980 on every set, as with the other 32-bit times
                ' in this module.
                _LastModfTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property OldClientCode() As String
            Get
                Return Byte2String(_OldClientCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Fifteen bytes, terminated with a NUL when the trimmed text is 14 characters or
                ' fewer.
                _OldClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property OldParticipantID() As String
            Get
                Return Byte2String(_OldParticipantID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _OldParticipantID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property NewClientCode() As String
            Get
                Return Byte2String(_NewClientCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Same fifteen-byte scheme as OldClientCode, used for the replacement value.
                _NewClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property NewParticipantID() As String
            Get
                Return Byte2String(_NewParticipantID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _NewParticipantID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        ''' <summary>
        ''' Prints the trade identity first, then the Old group and the New group in layout order,
        ''' so the before and after values appear side by side in the log.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(Contract.ToString())
                SB.Append(",").Append(BuySell.ToString)
                SB.Append(",").Append(OrderNum)
                SB.Append(",").Append(DealerCode)
                SB.Append(",").Append(TMCode)
                SB.Append(",").Append(CMCode)
                SB.Append(",").Append(LastModfTime.ToString("dd-MMM-yy HH:mm:ss"))
                SB.Append(",").Append(TradeNum)
                SB.Append(",").Append(OldClientType.ToString)
                SB.Append(",").Append(OldClientCode)
                SB.Append(",").Append(OldParticipantID)
                SB.Append(",").Append(NewClientType.ToString)
                SB.Append(",").Append(NewClientCode)
                SB.Append(",").Append(NewParticipantID)
                SB.Append(",").Append(TerminalCode)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Delivery Intention"

    ''' <summary>
    ''' Delivery-intention record embedded in each DI message structure at the end of the module.
    ''' After the 34-byte contract come BuySell (2) and DelvQty (4), so the 30-byte location starts
    ''' at offset 40.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure DelvIntentionPM

        Dim Contract As ContractPM
        Dim BuySell As ePMBuySell
        Dim DelvQty As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _DelvLocation() As Byte

        Dim DelvQtyAlloc As Integer
        ''' <summary>
        ''' Raw 32-bit times; EntryTime, LastModfTime and EffectiveDate convert them with the same
        ''' helper pair.
        ''' </summary>
        Public _EntryTime As Integer
        Public _LastModfTime As Integer
        ''' <summary>
        ''' Eight-byte Double, written raw by ToString.
        ''' </summary>
        Dim DINum As Double

        Dim ClientType As Custom.eProCli

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TMCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ParticipantID() As Byte
        Dim TerminalCode As Double
        ''' <summary>
        ''' Single-byte text field, declared near the end of the layout after TerminalCode.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _DelvMode() As Byte
        Public _EffectiveDate As Integer

        Public Property DelvLocation() As String
            Get
                Return Byte2String(_DelvLocation)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Thirty bytes: up to 29 characters keep a NUL terminator.
                _DelvLocation = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property

        Public Property EntryTime() As Date
            Get
                Return SecondsFrom1980ToDt(_EntryTime)
            End Get
            Set(ByVal Value As Date)
                _EntryTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property LastModfTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LastModfTime)
            End Get
            Set(ByVal Value As Date)
                _LastModfTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _DealerCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property TMCode() As String
            Get
                Return Byte2String(_TMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _TMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _CMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ParticipantID() As String
            Get
                Return Byte2String(_ParticipantID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _ParticipantID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property DelvMode() As String
            Get
                Return Byte2String(_DelvMode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' One byte: "X" plus NUL is two characters, PadRight(2) keeps them and Remove(1)
                ' leaves only X; an empty value leaves just the NUL.
                _DelvMode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property EffectiveDate() As Date
            Get
                Return SecondsFrom1980ToDt(_EffectiveDate)
            End Get
            Set(ByVal Value As Date)
                ' Converted like EntryTime even though it names a date; ToString prints its time
                ' part too.
                _EffectiveDate = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' Writes every field in layout order, with the three Date properties formatted to the
        ''' second and DINum and TerminalCode written raw.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(Contract.ToString())
                SB.Append(",").Append(BuySell.ToString)
                SB.Append(",").Append(DelvQty)
                SB.Append(",").Append(DelvLocation)
                SB.Append(",").Append(DelvQtyAlloc)
                SB.Append(",").Append(EntryTime.ToString("dd-MMM-yy HH:mm:ss"))
                SB.Append(",").Append(LastModfTime.ToString("dd-MMM-yy HH:mm:ss"))
                SB.Append(",").Append(DINum)
                SB.Append(",").Append(ClientType.ToString)
                SB.Append(",").Append(ClientCode)
                SB.Append(",").Append(DealerCode)
                SB.Append(",").Append(TMCode)
                SB.Append(",").Append(CMCode)
                SB.Append(",").Append(ParticipantID)
                SB.Append(",").Append(TerminalCode)
                SB.Append(",").Append(DelvMode)
                SB.Append(",").Append(EffectiveDate.ToString("dd-MMM-yy HH:mm:ss"))
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Market By Price"

    ''' <summary>
    ''' One price level of 12 bytes: price in hundredths, quantity and order count, each an unsigned
    ''' 32-bit integer. MarketByPricePM holds five of these for bids and five for asks.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderByPricePM

        Dim _Price As UInt32
        Dim Qty As UInt32
        Dim NoOfOrders As UInt32

        Public Property Price() As Single
            Get
                ' The / operator yields a Double before CSng, so 12345 reads as 123.45.
                Return CSng(_Price / 100)
            End Get
            Set(ByVal Value As Single)
                ' CType to UInt32 rounds to nearest with ties to even and, under VB's default
                ' overflow checking, throws OverflowException for a negative price or one above
                ' 42949672.95.
                _Price = CType(Value * 100, System.UInt32)
            End Set
        End Property

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                ' Writes price,qty,orders with no separator at either end; MarketByPricePM
                ' supplies the commas between levels.
                SB.Append(Price).Append(",").Append(Qty).Append(",").Append(NoOfOrders)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Login Messages"

    ''' <summary>
    ''' Login request: the header, nine fixed ASCII fields totalling 159 bytes (10, 10, 12, 12, 10,
    ''' 15, 20, 20, 50), then AppID.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LoginRequestPM

        Dim MsgHdr As IntMsgHdrPM
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _LoginID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _MemCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Password() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _NewPwd() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Version() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _HDSrNo() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MACAddress() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MachineID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _IMEINo() As Byte
        Dim AppID As Custom.eAppID

        Public Property LoginID() As String
            Get
                Return Byte2String(_LoginID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _LoginID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property MemCode() As String
            Get
                Return Byte2String(_MemCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _MemCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Byte2String(_Password)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Twelve bytes: up to eleven characters keep a NUL terminator. NewPwd uses the
                ' same size and scheme.
                _Password = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Property NewPwd() As String
            Get
                Return Byte2String(_NewPwd)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _NewPwd = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Property Version() As String
            Get
                Return Byte2String(_Version)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _Version = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property HDSerialNumber() As String
            Get
                ' These four machine fields bypass Byte2String: the getter removes every NUL
                ' anywhere in the text and then trims spaces from both ends. GetString throws
                ' ArgumentNullException when the array was never set or filled.
                Return Trim(System.Text.Encoding.ASCII.GetString(_HDSrNo).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' No trimming and no NUL: "AB12" becomes AB12 and eleven spaces in 15 bytes, and
                ' the getter's Trim removes those spaces again. A Nothing value throws at
                ' PadRight.
                _HDSrNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property MACAddress() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MACAddress).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' Same untrimmed scheme at 20 bytes; MachineID below uses the same size.
                _MACAddress = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property MachineID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MachineID).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _MachineID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property IMEINo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IMEINo).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' Same untrimmed scheme at 50 bytes; longer values are cut.
                _IMEINo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        ''' <summary>
        ''' Both password fields are written as **** in place of their contents, and the header's
        ''' own line comes first.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New System.Text.StringBuilder
                SB.Append(MsgHdr.ToString()).Append(",").Append(LoginID).Append(",").Append(MemCode).Append(",")
                SB.Append("****").Append(",").Append("****").Append(",").Append(Version).Append(",")
                SB.Append(HDSerialNumber).Append(",").Append(MACAddress).Append(",").Append(MachineID).Append(",")
                SB.Append(IMEINo).Append(",").Append(AppID.ToString)
                Return SB.ToString
            Catch ex As Exception
                ErrorLog(ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' Login reply: header, LoginID, login status and a 100-byte reason, user type and a
    ''' StatusOfUser bit word, then login time, three ten-byte codes, version, current trading date,
    ''' a request limit and a password field.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LoginResponsePM

        Dim MsgHdr As IntMsgHdrPM

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _LoginID() As Byte
        ''' <summary>
        ''' Integer-based enum, so this field takes four bytes.
        ''' </summary>
        Dim LoginStatus As ePMLoginStatus
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _ReasonText() As Byte
        Dim UserType As ePMUserType
        ''' <summary>
        ''' Two-byte structure holding one UInt16 bit word; see StatusOfUser for how the bits are
        ''' read.
        ''' </summary>
        Dim UserStatus As StatusOfUser

        Public _LoginTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _MemCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CMCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _BrokerCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Version() As Byte
        ''' <summary>
        ''' Raw 32-bit trading date, converted by CurrTrdgDt; ToString prints it with milliseconds,
        ''' like LoginTime.
        ''' </summary>
        Public _CurrTrdgDt As Integer
        ''' <summary>
        ''' Two-byte value, kept and printed as received.
        ''' </summary>
        Public ReqMsgLimit As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Password() As Byte


        Public Property LoginID() As String
            Get
                Return Byte2String(_LoginID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _LoginID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ReasonText() As String
            Get
                Return Byte2String(_ReasonText)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Hundred bytes: up to 99 characters keep a NUL terminator.
                _ReasonText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property LoginTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LoginTime)
            End Get
            Set(ByVal Value As Date)
                _LoginTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property MemCode() As String
            Get
                Return Byte2String(_MemCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _MemCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property CMCode() As String
            Get
                Return Byte2String(_CMCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _CMCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property BrokerCode() As String
            Get
                Return Byte2String(_BrokerCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _BrokerCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Version() As String
            Get
                Return Byte2String(_Version)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _Version = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property CurrTrdgDt() As Date
            Get
                Return SecondsFrom1980ToDt(_CurrTrdgDt)
            End Get
            Set(ByVal Value As Date)
                _CurrTrdgDt = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Byte2String(_Password)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Same twelve-byte scheme as the request's Password.
                _Password = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Try

                Dim SB As New System.Text.StringBuilder
                ' Flattens the header and every reply field in layout order except the password,
                ' which is always written as ****.
                SB.Append(MsgHdr.ToString()).Append(",").Append(LoginID).Append(",").Append(LoginStatus.ToString)
                SB.Append(",").Append(ReasonText).Append(",").Append(UserType.ToString).Append(",")
                SB.Append(UserStatus.ToString).Append(",").Append(LoginTime.ToString("dd-MMM-yy HH:mm:ss.fff"))
                SB.Append(",").Append(MemCode).Append(",").Append(CMCode).Append(",").Append(BrokerCode).Append(",")
                SB.Append(Version).Append(",").Append(CurrTrdgDt.ToString("dd-MMM-yy HH:mm:ss.fff")).Append(",").Append(ReqMsgLimit)
                SB.Append(",").Append("****")
                Return SB.ToString
            Catch ex As Exception
                ErrorLog(ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' Two-byte bit field embedded in LoginResponsePM; each Boolean property reads or writes one
    ''' bit of Status. For Status = 6, bits 1 and 2 are set, so Locked and Blocked are True while
    ''' Active and Disabled are False. No property covers bit 3 (value 8).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure StatusOfUser

        Public Status As System.UInt16 '1 - Active, 2 - Locked, 4 - Blocked, 16 - Disabled

        Public Property Active() As Boolean
            Get
                ' 2 ^ 0 is a Double in VB, so Conv2Int turns it into an Integer mask before the
                ' And; the result is non-zero only when that bit of Status is set.
                Return (Status And Conv2Int(2 ^ 0)) <> 0
            End Get
            Set(ByVal value As Boolean)
                ' The setter passes the current word, the mask and the new flag to Convert2UInt16
                ' and stores what it returns in Status.
                Status = Convert2UInt16(Status, Conv2Int(2 ^ 0), value)
            End Set
        End Property

        Public Property Locked() As Boolean
            Get
                Return (Status And Conv2Int(2 ^ 1)) <> 0
            End Get
            Set(ByVal value As Boolean)
                Status = Convert2UInt16(Status, Conv2Int(2 ^ 1), value)
            End Set
        End Property

        Public Property Blocked() As Boolean
            Get
                Return (Status And Conv2Int(2 ^ 2)) <> 0
            End Get
            Set(ByVal value As Boolean)
                Status = Convert2UInt16(Status, Conv2Int(2 ^ 2), value)
            End Set
        End Property

        Public Property Disabled() As Boolean
            Get
                ' Disabled is bit 4, value 16, not bit 3.
                Return (Status And Conv2Int(2 ^ 4)) <> 0
            End Get
            Set(ByVal value As Boolean)
                Status = Convert2UInt16(Status, Conv2Int(2 ^ 4), value)
            End Set
        End Property

    End Structure

#End Region

#Region "Logoff Messages"

    ''' <summary>
    ''' Header-only message of 12 bytes; its text is the header's.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LogOffRequestPM

        Dim MsgHdr As IntMsgHdrPM

        Public Overrides Function ToString() As String
            Try
                Return MsgHdr.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' Same 12-byte header-only layout as the request.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LogOffResponsePM

        Dim MsgHdr As IntMsgHdrPM

        Public Overrides Function ToString() As String
            Try
                Return MsgHdr.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Download"

    ''' <summary>
    ''' 28 bytes: header plus four 32-bit values, one each for orders, trades, trade modifications
    ''' and DI log. They are printed raw, with no conversion to Date.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DwnldTransDataReqPM

        Dim MsgHdr As IntMsgHdrPM
        Dim FromTmOrder As Integer
        Dim FromTmTrades As Integer
        Dim FromTmTrdModf As Integer
        Dim FromTmDILog As Integer

        Public Overrides Function ToString() As String
            Try
                Dim SB As New System.Text.StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(FromTmOrder)
                SB.Append(",").Append(FromTmTrades)
                SB.Append(",").Append(FromTmTrdModf)
                SB.Append(",").Append(FromTmDILog)
                Return SB.ToString
            Catch ex As Exception
                ErrorLog(ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' Header-only, like DwnldRespEndPM; the two differ only in the MsgCode they carry.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DwnldRespBeginPM

        Dim MsgHdr As IntMsgHdrPM

        Public Overrides Function ToString() As String
            Try
                Return MsgHdr.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DwnldRespEndPM

        Dim MsgHdr As IntMsgHdrPM

        Public Overrides Function ToString() As String
            Try
                Return MsgHdr.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Admin Messages"

    ''' <summary>
    ''' Header-only request of 12 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ContMastReq

        Dim MsgHdr As IntMsgHdrPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New System.Text.StringBuilder
                SB.Append(MsgHdr.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' 16 bytes: header plus a four-byte contract identifier, the same kind of number as
    ''' ContractPM.ContractID and MarketByPricePM.ContID.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BCastReq

        Dim MsgHdr As IntMsgHdrPM
        Dim ContID As Integer

        Public Overrides Function ToString() As String
            Try
                Dim SB As New System.Text.StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(ContID)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Order Entry Messages"

    ''' <summary>
    ''' Header plus OrderPM. OrderConfPM and StopLossTriggerPM have exactly the same two fields, so
    ''' the three share one byte layout and a reader tells them apart by MsgCode.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderRequestPM

        Dim MsgHdr As IntMsgHdrPM
        Dim OrderDetails As OrderPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                ' The order's 27 values follow the header's four, so positions in this line match
                ' OrderConfPM's line.
                SB.Append(",").Append(OrderDetails.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderConfPM

        Dim MsgHdr As IntMsgHdrPM
        Dim OrderDetails As OrderPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(OrderDetails.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' Adds the 102-byte ErrMsgPM after the order, so the line ends with the error name and text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderRejectionPM

        Dim MsgHdr As IntMsgHdrPM
        Dim OrderDetails As OrderPM
        Dim ErrDet As ErrMsgPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(OrderDetails.ToString)
                SB.Append(",").Append(ErrDet.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Order Trigger Message"

    ''' <summary>
    ''' Same header-and-order layout as OrderRequestPM.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> Structure StopLossTriggerPM

        Dim MsgHdr As IntMsgHdrPM
        Dim OrderDetails As OrderPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(OrderDetails.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Trade Entry Messages"

    ''' <summary>
    ''' Header plus TradePM; the line is the header's four values followed by every trade field.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure TradeConfPM

        Dim MsgHdr As IntMsgHdrPM
        Dim TradeDetails As TradePM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(TradeDetails.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Trade Modification Messages"

    ''' <summary>
    ''' Header plus TradeModfPM; TrdModfConfPM has the identical layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure TrdModfReqPM

        Dim MsgHdr As IntMsgHdrPM
        Dim TrdModfDet As TradeModfPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(TrdModfDet.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure TrdModfConfPM

        Dim MsgHdr As IntMsgHdrPM
        Dim TrdModfDet As TradeModfPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(TrdModfDet.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' Adds ErrMsgPM after the modification details, as OrderRejectionPM does for orders.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure TrdModfRejPM

        Dim MsgHdr As IntMsgHdrPM
        Dim TrdModfDet As TradeModfPM
        Dim ErrDet As ErrMsgPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(TrdModfDet.ToString())
                SB.Append(",").Append(ErrDet.ToString())
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "General Messages"

    ''' <summary>
    ''' 514 bytes: header, a two-byte type written raw, and 500 bytes of text, the same layout as
    ''' GenBCastMsgPM.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure GenMsgPM
        Dim MsgHdr As IntMsgHdrPM
        Dim MsgType As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> Private _Message() As Byte
        Public Property Message() As String
            Get
                Return Byte2String(_Message)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Up to 499 characters keep a NUL terminator; longer text is cut at 500.
                _Message = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(501).Remove(500))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Try
                Dim SB As New System.Text.StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(MsgType)
                SB.Append(",").Append(Message)
                Return SB.ToString
            Catch ex As Exception
                ErrorLog(ex)
                Return String.Empty
            End Try
        End Function

    End Structure

    ''' <summary>
    ''' 114 bytes: header plus ErrMsgPM with no order or trade details.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure UnhandledErrorsPM
        Dim MsgHdr As IntMsgHdrPM
        Dim ErrDet As ErrMsgPM

        Public Overrides Function ToString() As String
            Try
                Dim SB As New System.Text.StringBuilder
                SB.Append(MsgHdr.ToString())
                SB.Append(",").Append(ErrDet.ToString)
                Return SB.ToString
            Catch ex As Exception
                ErrorLog(ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

    ''' <summary>
    ''' Market snapshot for one contract, named by ContID and not by an embedded ContractPM. Prices
    ''' are unsigned hundredths with Single properties, the three times are 64-bit values converted
    ''' with ms2dt and dt2ms, and TotTrdVal is a Double also held in hundredths. Two five-entry
    ''' OrderByPricePM arrays, 60 bytes each, hold the best bids and asks.
    ''' </summary>
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MarketByPricePM

        Dim MsgHdr As IntMsgHdrPM

        'Contract Identifier
        Dim ContID As Integer

        'Last Trade Details
        Dim LastTrdQty As Integer
        ''' <summary>
        ''' Unsigned hundredths like OrderByPricePM's price; the same CType rounding and
        ''' negative-value overflow apply to every UInt32 price setter here.
        ''' </summary>
        Public _LastTrdPrice As UInt32
        Public _LastTrdTime As Long
        Dim TotTrdQty As Integer
        ''' <summary>
        ''' Double holding hundredths; the TotTrdVal property multiplies and divides by 100 without
        ''' rounding to a whole count.
        ''' </summary>
        Public _TotTrdVal As Double
        Dim TotTrds As Integer
        Public _AvgTrdPrice As UInt32

        'Day Trade Parameters
        Public _DayHigh As UInt32
        Public _DayLow As UInt32
        Public _DayOpen As UInt32
        Public _DayClose As UInt32
        Public _PrevClose As UInt32
        Public _LifetimeHigh As UInt32
        Public _LifetimeLow As UInt32

        'Total Quanity on Buy & Sell
        Dim TotBuyQty As Integer
        Dim TotSellQty As Integer
        ''' <summary>
        ''' On a fresh instance both arrays are Nothing, so the loops in ToString throw and it
        ''' returns an empty string.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> Public BestBids() As OrderByPricePM
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> Public BestAsks() As OrderByPricePM

        'Open Interest
        Dim OpenInt As UInt32
        Dim DayHighOI As UInt32
        Dim DayLowOI As UInt32
        Dim LifeTimeHighOI As UInt32
        Dim LifeTimeLowOI As UInt32

        'Price Bands for the contract
        Public _SpotPrice As UInt32
        Public _UpperPrBand As UInt32
        Public _LowerPrBand As UInt32
        ''' <summary>
        ''' 64-bit times, converted by HighPriceTime and LowPriceTime with ms2dt and dt2ms.
        ''' </summary>
        Public _HighPriceTime As Long
        Public _LowPriceTime As Long

        Public Property LastTrdPrice() As Single
            Get
                Return CSng(_LastTrdPrice / 100)
            End Get
            Set(ByVal Value As Single)
                _LastTrdPrice = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property LastTrdTime() As Date
            Get
                Return ms2dt(_LastTrdTime)
            End Get
            Set(ByVal Value As Date)
                _LastTrdTime = dt2ms(Value)
            End Set
        End Property

        Public Property TotTrdVal() As Double
            Get
                ' A stored 1500000 reads as 15000; the setter stores Value * 100 as is, so
                ' fractional hundredths pass through.
                Return _TotTrdVal / 100
            End Get
            Set(ByVal Value As Double)
                _TotTrdVal = Value * 100
            End Set
        End Property

        Public Property AvgTrdPrice() As Single
            Get
                Return CSng(_AvgTrdPrice / 100)
            End Get
            Set(ByVal Value As Single)
                _AvgTrdPrice = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property DayHigh() As Single
            Get
                Return CSng(_DayHigh / 100)
            End Get
            Set(ByVal Value As Single)
                _DayHigh = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property DayLow() As Single
            Get
                Return CSng(_DayLow / 100)
            End Get
            Set(ByVal Value As Single)
                _DayLow = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property DayOpen() As Single
            Get
                Return CSng(_DayOpen / 100)
            End Get
            Set(ByVal Value As Single)
                _DayOpen = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property DayClose() As Single
            Get
                Return CSng(_DayClose / 100)
            End Get
            Set(ByVal Value As Single)
                _DayClose = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property PrevClose() As Single
            Get
                Return CSng(_PrevClose / 100)
            End Get
            Set(ByVal Value As Single)
                _PrevClose = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property LifetimeHigh() As Single
            Get
                Return CSng(_LifetimeHigh / 100)
            End Get
            Set(ByVal Value As Single)
                _LifetimeHigh = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property LifetimeLow() As Single
            Get
                Return CSng(_LifetimeLow / 100)
            End Get
            Set(ByVal Value As Single)
                _LifetimeLow = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property SpotPrice() As Single
            Get
                Return CSng(_SpotPrice / 100)
            End Get
            Set(ByVal Value As Single)
                _SpotPrice = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property UpperPrBand() As Single
            Get
                Return CSng(_UpperPrBand / 100)
            End Get
            Set(ByVal Value As Single)
                _UpperPrBand = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property LowerPrBand() As Single
            Get
                Return CSng(_LowerPrBand / 100)
            End Get
            Set(ByVal Value As Single)
                _LowerPrBand = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property HighPriceTime() As Date
            Get
                Return ms2dt(_HighPriceTime)
            End Get
            Set(ByVal Value As Date)
                _HighPriceTime = dt2ms(Value)
            End Set
        End Property

        Public Property LowPriceTime() As Date
            Get
                Return ms2dt(_LowPriceTime)
            End Get
            Set(ByVal Value As Date)
                _LowPriceTime = dt2ms(Value)
            End Set
        End Property

        Public Overrides Function ToString() As String
            Try

                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(ContID)
                SB.Append(",").Append(LastTrdQty)
                SB.Append(",").Append(LastTrdPrice)
                ' Appended as a Date value, so it uses the current culture's default format rather
                ' than the fixed pattern used elsewhere; HighPriceTime and LowPriceTime at the end
                ' are written the same way.
                SB.Append(",").Append(LastTrdTime)
                SB.Append(",").Append(TotTrdQty)
                SB.Append(",").Append(TotTrdVal)
                SB.Append(",").Append(TotTrds)
                SB.Append(",").Append(AvgTrdPrice)
                SB.Append(",").Append(DayHigh)
                SB.Append(",").Append(DayLow)
                SB.Append(",").Append(DayOpen)
                SB.Append(",").Append(DayClose)
                SB.Append(",").Append(PrevClose)
                SB.Append(",").Append(LifetimeHigh)
                SB.Append(",").Append(LifetimeLow)
                SB.Append(",").Append(TotBuyQty)
                SB.Append(",").Append(TotSellQty)
                SB.Append(",")
                ' Each level writes its price,qty,orders triple followed by a comma, so five bids
                ' and five asks add 30 values. The comma after the last ask is why OpenInt is
                ' appended without one.
                For i As Integer = 0 To BestBids.Length - 1
                    SB.Append(BestBids(i).ToString)
                    SB.Append(",")
                Next
                For i As Integer = 0 To BestBids.Length - 1
                    SB.Append(BestAsks(i).ToString)
                    SB.Append(",")
                Next
                SB.Append(OpenInt)
                SB.Append(",").Append(DayHighOI)
                SB.Append(",").Append(DayLowOI)
                SB.Append(",").Append(LifeTimeHighOI)
                SB.Append(",").Append(LifeTimeLowOI)
                SB.Append(",").Append(SpotPrice)    ''Price Bands.
                SB.Append(",").Append(UpperPrBand)  ''Price Bands.
                SB.Append(",").Append(LowerPrBand)  ''Price Bands.
                SB.Append(",").Append(HighPriceTime)
                SB.Append(",").Append(LowPriceTime)

                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#Region "Index Broadcast"

    ''' <summary>
    ''' Index broadcast: header, 15-byte name, eight unsigned hundredths values with Single
    ''' properties, and two signed counts of up and down moves.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure IndexBCastPM

        Dim MsgHdr As IntMsgHdrPM
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _IndexName() As Byte
        Public _IndexValue As UInt32
        Public _DayHigh As UInt32
        Public _DayLow As UInt32
        Public _DayOpen As UInt32
        Public _DayClose As UInt32
        Public _PrevClose As UInt32
        Public _LifetimeHigh As UInt32
        Public _LifetimeLow As UInt32

        Dim NoOfUpMoves As Int32
        Dim NoOfDnMoves As Int32

        Public Property IndexName() As String
            Get
                Return Byte2String(_IndexName)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _IndexName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property IndexValue() As Single
            Get
                Return CSng(_IndexValue / 100)
            End Get
            Set(ByVal Value As Single)
                ' 18234.5 is stored as 1823450 and read back as 18234.5; negative values overflow
                ' the UInt32.
                _IndexValue = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property DayHigh() As Single
            Get
                Return CSng(_DayHigh / 100)
            End Get
            Set(ByVal Value As Single)
                _DayHigh = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property DayLow() As Single
            Get
                Return CSng(_DayLow / 100)
            End Get
            Set(ByVal Value As Single)
                _DayLow = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property DayOpen() As Single
            Get
                Return CSng(_DayOpen / 100)
            End Get
            Set(ByVal Value As Single)
                _DayOpen = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property DayClose() As Single
            Get
                Return CSng(_DayClose / 100)
            End Get
            Set(ByVal Value As Single)
                _DayClose = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property PrevClose() As Single
            Get
                Return CSng(_PrevClose / 100)
            End Get
            Set(ByVal Value As Single)
                _PrevClose = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property LifetimeHigh() As Single
            Get
                Return CSng(_LifetimeHigh / 100)
            End Get
            Set(ByVal Value As Single)
                _LifetimeHigh = CType(Value * 100, UInt32)
            End Set
        End Property

        Public Property LifetimeLow() As Single
            Get
                Return CSng(_LifetimeLow / 100)
            End Get
            Set(ByVal Value As Single)
                _LifetimeLow = CType(Value * 100, UInt32)
            End Set
        End Property

        ''' <summary>
        ''' Values appear in units through the properties; the two move counts are written raw.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(IndexName)
                SB.Append(",").Append(IndexValue)
                SB.Append(",").Append(DayHigh)
                SB.Append(",").Append(DayLow)
                SB.Append(",").Append(DayOpen)
                SB.Append(",").Append(DayClose)
                SB.Append(",").Append(PrevClose)
                SB.Append(",").Append(LifetimeHigh)
                SB.Append(",").Append(LifetimeLow)
                SB.Append(",").Append(NoOfUpMoves)
                SB.Append(",").Append(NoOfDnMoves)

                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure
#End Region

#Region "Session Activity Message"

    ''' <summary>
    ''' 18 bytes: header plus three Shorts printed as raw numbers; the inline comments hold their
    ''' meanings because no enum is attached.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure SessionActivityMsgPM

        Dim MsgHdr As IntMsgHdrPM
        Dim SessionType As Short '1 - Market Open, 3 - Call Auction, 4 - Market Order Hold & 5 - Market Closed
        Dim SessionID As Short
        Dim ActivityID As Short '1 - Freeze Market Orders, 2 - Opening 3 - Pre-Close & 4 - Closing

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(SessionType)
                SB.Append(",").Append(SessionID)
                SB.Append(",").Append(ActivityID)
                Return SB.ToString
            Catch Ex As Exception
                Call ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "General Broadcast Messages"

    ''' <summary>
    ''' Same 514-byte layout as GenMsgPM, with identical text handling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure GenBCastMsgPM
        Dim MsgHdr As IntMsgHdrPM
        Dim MsgType As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> Private _Msg() As Byte

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(501).Remove(500))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(MsgType)
                SB.Append(",").Append(Msg)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure
#End Region

#Region "Contract Master Change Message"

    ''' <summary>
    ''' Contract master change: header and ContractPM, then names, codes and metrics as fixed ASCII
    ''' fields, and sizes, limits, dates, margins and prices as raw integers with no scaling or Date
    ''' conversion. Description alone is 256 bytes and QltySpec 500.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ContMastChgPM
        Dim MsgHdr As IntMsgHdrPM
        Dim Contract As ContractPM
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=62)> Private _ShortName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Private _Description() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _BaseDelvLocation() As Byte
        Dim ExpirySrNo As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _CommCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _ProdCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _AssetClass() As Byte
        Dim PriceTickSize As Integer
        Dim MarketLotSize As Integer
        Dim DelvLotSize As Integer
        ''' <summary>
        ''' Enum field; ToString passes it to Append as an object, so the line shows its member
        ''' name.
        ''' </summary>
        Dim DelvMechanism As Custom.eDelvMech
        Dim PriceUnit As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _PriceMetric() As Byte
        Dim QtyUnit As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _QtyMetric() As Byte
        Dim ValueNum As Integer
        Dim ValueDenom As Integer
        Dim OrdQtyLimit As Integer
        Dim OrdValLimit As Integer
        Dim MinPrice As Integer
        Dim MaxPrice As Integer

        Dim AllwdExcQty As Integer
        Dim AllwdDefQty As Integer
        ''' <summary>
        ''' One byte: a single character with no room for a terminator, set like DelvMode.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _EarlyPayinAllwd() As Byte
        ''' <summary>
        ''' These dates are plain Integers with no conversion properties, so ToString prints the
        ''' stored numbers.
        ''' </summary>
        Dim MaturityDate As Integer
        Dim TrdStDt As Integer
        Dim TrdEnDt As Integer
        Dim TndrStDt As Integer
        Dim TndrEnDt As Integer
        Dim PreExpiryStDt As Integer
        Dim PreExpiryEnDt As Integer
        Dim FundsPayinDt As Integer
        Dim FundsPayoutDt As Integer
        Dim CommPayinDt As Integer
        Dim CommPayoutDt As Integer
        Dim TaxesPayinDt As Integer
        Dim TaxesPayoutDt As Integer
        Dim Status As Short
        Dim InitBuyMgn As Integer
        Dim InitSellMgn As Integer
        Dim AddlBuyMgn As Integer
        Dim AddlSellMgn As Integer
        Dim SplBuyMgn As Integer
        Dim SplSellMgn As Integer
        Dim TndrBuyMgn As Integer
        Dim TndrSellMgn As Integer
        Dim DelvBuyMgn As Integer
        Dim DelvSellMgn As Integer
        Dim BasePr As Integer
        Dim LifeTimeLow As Integer
        Dim LifeTimeHigh As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> Private _QltySpec() As Byte

        Public Property ShortName() As String
            Get
                Return Byte2String(_ShortName)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' Sixty-two bytes: up to 61 characters keep a NUL terminator.
                _ShortName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(63).Remove(62))
            End Set
        End Property

        Public Property Description() As String
            Get
                Return Byte2String(_Description)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' 256 bytes: up to 255 characters keep a NUL terminator.
                _Description = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(257).Remove(256))
            End Set
        End Property

        Public Property BaseDelvLocation() As String
            Get
                Return Byte2String(_BaseDelvLocation)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _BaseDelvLocation = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property

        Public Property CommCode() As String
            Get
                Return Byte2String(_CommCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _CommCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property

        Public Property ProdCode() As String
            Get
                Return Byte2String(_ProdCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _ProdCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property

        Public Property AssetClass() As String
            Get
                Return Byte2String(_AssetClass)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _AssetClass = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property

        Public Property PriceMetric() As String
            Get
                Return Byte2String(_PriceMetric)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _PriceMetric = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property QtyMetric() As String
            Get
                Return Byte2String(_QtyMetric)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _QtyMetric = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property EarlyPayinAllwd() As String
            Get
                Return Byte2String(_EarlyPayinAllwd)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                _EarlyPayinAllwd = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property QltySpec() As String
            Get
                Return Byte2String(_QltySpec)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim() + Chr(0)
                ' 500 bytes: up to 499 characters keep a NUL terminator.
                _QltySpec = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(501).Remove(500))
            End Set
        End Property

        ''' <summary>
        ''' Writes the header and contract first, then the text fields through their properties and
        ''' the numeric fields raw, ending with QltySpec.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim SB As New StringBuilder
                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(Contract.ToString())
                SB.Append(",").Append(ShortName)
                SB.Append(",").Append(Description)
                SB.Append(",").Append(BaseDelvLocation)
                SB.Append(",").Append(ExpirySrNo)
                SB.Append(",").Append(CommCode)
                SB.Append(",").Append(ProdCode)
                SB.Append(",").Append(AssetClass)
                SB.Append(",").Append(PriceTickSize)
                SB.Append(",").Append(MarketLotSize)
                SB.Append(",").Append(DelvLotSize)
                SB.Append(",").Append(DelvMechanism)
                SB.Append(",").Append(PriceUnit)
                SB.Append(",").Append(PriceMetric)
                SB.Append(",").Append(QtyUnit)
                SB.Append(",").Append(QtyMetric)
                SB.Append(",").Append(ValueNum)
                SB.Append(",").Append(ValueDenom)
                SB.Append(",").Append(OrdQtyLimit)
                SB.Append(",").Append(OrdValLimit)
                SB.Append(",").Append(MinPrice)
                SB.Append(",").Append(MaxPrice)
                SB.Append(",").Append(AllwdExcQty)
                SB.Append(",").Append(AllwdDefQty)
                SB.Append(",").Append(EarlyPayinAllwd)
                SB.Append(",").Append(MaturityDate)
                SB.Append(",").Append(TrdStDt)
                SB.Append(",").Append(TrdEnDt)
                SB.Append(",").Append(TndrStDt)
                SB.Append(",").Append(TndrEnDt)
                SB.Append(",").Append(PreExpiryStDt)
                SB.Append(",").Append(PreExpiryEnDt)
                SB.Append(",").Append(FundsPayinDt)
                SB.Append(",").Append(FundsPayoutDt)
                SB.Append(",").Append(CommPayinDt)
                SB.Append(",").Append(CommPayoutDt)
                SB.Append(",").Append(TaxesPayinDt)
                SB.Append(",").Append(TaxesPayoutDt)
                SB.Append(",").Append(Status)
                SB.Append(",").Append(InitBuyMgn)
                SB.Append(",").Append(InitSellMgn)
                SB.Append(",").Append(SplBuyMgn)
                SB.Append(",").Append(SplSellMgn)
                SB.Append(",").Append(TndrBuyMgn)
                SB.Append(",").Append(TndrSellMgn)
                SB.Append(",").Append(DelvBuyMgn)
                SB.Append(",").Append(DelvSellMgn).Append(",").Append(QltySpec)
                Return SB.ToString
            Catch Ex As Exception
                ErrorLog(Ex)
                Return String.Empty
            End Try
        End Function

    End Structure

#End Region

#Region "Exchange Status Message"

    ''' <summary>
    ''' 13 bytes: header plus the one-byte eExchStatus. With no ToString override, ToString returns
    ''' the structure's type name.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ExchStatusPM
        Dim MsgHdr As IntMsgHdrPM
        Dim Status As eExchStatus
    End Structure

#End Region

#Region "Bhavcopy Message"

    ''' <summary>
    ''' Day summary for one contract. Dt and every price and open-interest field are raw integers:
    ''' nothing is divided by 100 or converted to a Date, so ToString prints them as stored.
    ''' TotTrdVal is a Double as in MarketByPricePM, with no scaling property here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure BhavCopyPM

        Dim MsgHdr As IntMsgHdrPM

        Dim Dt As Integer

        Dim Contract As ContractPM

        Dim TotTrdQty As Integer
        Dim TotTrdVal As Double
        Dim TotTrds As Integer

        Dim DayHigh As Integer
        Dim DayLow As Integer
        Dim DayOpen As Integer
        Dim DayClose As Integer
        Dim PrevDay As Integer
        Dim LifeTimeHigh As Integer
        Dim LifeTimeLow As Integer

        Dim OpenInt As Integer
        Dim DayHighOI As Integer
        Dim DayLowOI As Integer
        Dim PrevDayOI As Integer
        Dim LifeTimeHighOI As Integer
        Dim LifeTimeLowOI As Integer

        ''' <summary>
        ''' Writes every field in layout order with the contract's six values after Dt.
        ''' </summary>
        Public Overrides Function ToString() As String

            Try

                Dim SB As New StringBuilder

                SB.Append(MsgHdr.ToString)
                SB.Append(",").Append(Dt)
                SB.Append(",").Append(Contract.ToString)
                SB.Append(",").Append(TotTrdQty)
                SB.Append(",").Append(TotTrdVal)
                SB.Append(",").Append(TotTrds)
                SB.Append(",").Append(DayHigh)
                SB.Append(",").Append(DayLow)
                SB.Append(",").Append(DayOpen)
                SB.Append(",").Append(DayClose)
                SB.Append(",").Append(PrevDay)
                SB.Append(",").Append(LifeTimeHigh)
                SB.Append(",").Append(LifeTimeLow)
                SB.Append(",").Append(OpenInt)
                SB.Append(",").Append(DayHighOI)
                SB.Append(",").Append(DayLowOI)
                SB.Append(",").Append(PrevDayOI)
                SB.Append(",").Append(LifeTimeHighOI)
                SB.Append(",").Append(LifeTimeLowOI)

                Return SB.ToString

            Catch ex As Exception

                ErrorLog(ex)
                Return String.Empty

            End Try

        End Function

    End Structure

#End Region

#Region "Heartbeat Messages"

    ''' <summary>
    ''' Header-only message of 12 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure KeepAlivePM

        Dim MsgHdr As IntMsgHdrPM

        Public Overrides Function ToString() As String
            Try
                Return MsgHdr.ToString

            Catch Ex As Exception

                ErrorLog(Ex)
                Return String.Empty

            End Try

        End Function

    End Structure

#End Region

#Region "Delivery Intention Messages"
    ''' <summary>
    ''' The nine DI structures share two layouts: header plus DelvIntentionPM, or that plus ErrMsgPM
    ''' for DICancReject, DIModfReject and DIRejection. None overrides ToString, so logging one
    ''' prints only its type name.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DICancConf
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
    End Structure

    ''' <summary>
    ''' Same layout as DIModfReject and DIRejection; MsgCode tells them apart.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DICancReject
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
        Dim ErrDet As ErrMsgPM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DICancRequest
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DIConf
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DIEntryRequest
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DIModfConf
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DIModfReject
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
        Dim ErrDet As ErrMsgPM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DIModfRequest
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DIRejection
        Dim MsgHdr As IntMsgHdrPM
        Dim DIDetails As DelvIntentionPM
        Dim ErrDet As ErrMsgPM
    End Structure
#End Region

#Region "Exchange Status"

    ''' <summary>
    ''' Byte-based, so ExchStatusPM carries it in a single byte; 0 has no member.
    ''' </summary>
    Public Enum eExchStatus As Byte
        Open = 1
        Closed = 2
        YetToOpen = 3
    End Enum
#End Region

#Region " Enumerations "

    ''' <summary>
    ''' Short-based, two bytes in OrderPM; 2 has no member, so a received 2 prints as "2".
    ''' </summary>
    Public Enum ePMOrderBook As Short
        None = 0 'Used to check uninitialized values
        Normal = 1
        StopLoss = 3
    End Enum

    ''' <summary>
    ''' Specifies whether an order is Buy or Sell
    ''' </summary>
    Public Enum ePMBuySell As Short
        None = 0 'Used to check uninitialized values
        Buy = 1
        Sell = 2
        Posn = 3 'Used only for clsPortfolio 2 = Sell For Trades
    End Enum

    ''' <summary>
    ''' Specifies the various types of order retention available.
    ''' </summary>
    Public Enum ePMOrdRetn As Short
        None = 0 'Used to check uninitialized values
        IOC = 1
        [Day] = 3
        GTD = 5
        GTC = 6
    End Enum

    ''' <summary>
    ''' Byte-based enum with None at 0.
    ''' </summary>
    Public Enum eContractStatus As Byte
        None = 0
        Active = 1
        Suspended = 2
        Deleted = 3
    End Enum

    ''' <summary>
    ''' Starts at 0 for Active; StatusOfUser tests its own bit positions (1, 2, 4, 16) rather than
    ''' these values.
    ''' </summary>
    Public Enum ePMUserStatus As Integer
        Active = 0
        Locked = 1
        Blocked = 2
        Disabled = 4
    End Enum

    ''' <summary>
    ''' Integer-based, four bytes in LoginResponsePM.
    ''' </summary>
    Public Enum ePMLoginStatus As Integer
        Unknown = 0
        Success = 1
        Failure = 2
        PwdExp = 3
    End Enum

    ''' <summary>
    ''' Integer-based, four bytes in LoginResponsePM; Admin is 25, not the next number in sequence.
    ''' </summary>
    Public Enum ePMUserType As Integer
        None = 0
        Member = 1
        RNM = 2
        Broker = 3
        Admin = 25
    End Enum

#End Region

#Region " Message Identifier "

    ''' <summary>
    ''' Short-based, so MsgCode takes two bytes in both headers. Transaction codes come in request,
    ''' confirmation and rejection triples: OrderEntryReq 1000, 1001 and 1002, with modification at
    ''' 1100 and cancellation at 1200; DI uses 2000, 2100 and 2200 the same way, and trade
    ''' modification 1600. Member order need not be numeric, and every value must fit in a Short.
    ''' </summary>
    Public Enum PMMsgCodes As Short

        Admin_Server = 100
        Admin_PwdChg = 3
        Admin_ErrMsg = 10
        Admin_MemMast = 21
        Admin_ContMast = 22
        Admin_MgnUpd = 27
        Admin_FundTrnsf = 31
        Admin_UpdUserStatus = 41
        Admin_ResetPwd = 42
        Admin_ContSpec = 45
        Admin_RepDMR = 62
        Admin_RepTransSumm = 63
        Admin_RepTransSummMem = 64
        Admin_RepTransSummRNM = 66
        Admin_FundTrnsfRNM = 65
        Admin_FundWithReq = 67
        Admin_RepDepWith = 68
        Admin_RepCircular = 69

        ''' <summary>
        ''' 99 sits between the Admin block (3 to 69, plus Admin_Server at 100) and the login codes
        ''' starting at 101.
        ''' </summary>
        Admin_RetMsg = 99

        LoginRequest = 101
        LoginResponse = 102
        LogoffRequest = 103
        LogoffResponse = 104
        ExchStatus = 125

        DwnldTransDataReq = 151
        DwnldRespBegin = 152
        DwnldRespEnd = 153

        UserList = 161

        ContSpec = 201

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
        ''' 1502 is listed before TradeConf at 1500; only the values matter.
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
        ''' MktByPrice through KeepAlive use 3001 to 3105, matching MarketByPricePM, IndexBCastPM,
        ''' SessionActivityMsgPM, GenBCastMsgPM, ContMastChgPM and KeepAlivePM.
        ''' </summary>
        MktByPrice = 3001
        IndexBCast = 3002
        Session = 3101
        GenBCastMsg = 3102
        ContMastChg = 3103
        MktCloseSumm = 3104
        KeepAlive = 3105

        ''' <summary>
        ''' This block runs from 501 to 530 and includes DTErrMsg at 502, the code for the structure
        ''' of the same name.
        ''' </summary>
        ContMast = 501
        DTErrMsg = 502
        Margin = 503
        DMR = 504
        TransSumm = 505
        TransSummMem = 506
        TransSummRNM = 507
        FundTrnsfRNM = 510
        ReturnMsg = 511
        MgnUpd = 512
        RepDepWith = 513
        MarqueeMsg = 525
        AllCirculars = 526
        Circular = 527
        Mgn4RNMTrnsf = 530

    End Enum

#End Region

End Module
