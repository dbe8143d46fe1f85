' Defines two fixed-layout value types for marshalling order data. OrderRequest describes an
' order: what was requested, plus its later status, identifiers, times and traded quantities.
' OrderConf carries a shorter confirmation of an order. Each type keeps its data in raw fields
' whose declaration order and widths make up the marshalled layout. Properties convert between
' .NET values and those raw forms: space-padded ASCII byte arrays for text, 1/0 bytes for flags,
' Segment-dependent integers for prices, and integers for dates. Both types render comma-separated
' rows matching their Header text, and being structures they are copied on assignment, so a setter
' changes only the copy it is called on.
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Text
Imports ClassLibrary

Partial Public Module Custom

#Region "Interface Structures"

    ''' <summary>
    ''' Sequential layout with Pack:=1 places the fields in declaration order with no padding
    ''' between them, so each byte offset is the sum of the widths before it; inserting, removing or
    ''' reordering a field shifts every later offset. Size:=0 leaves the total size to be computed
    ''' from the fields. Serializable lets the runtime serializers copy the whole value, private
    ''' fields included.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, Size:=0, CharSet:=CharSet.Ansi), Serializable()> _
    Public Structure OrderRequest

        ''' <summary>
        ''' The enum-typed fields take their width from each enum's underlying type, declared
        ''' elsewhere, so their share of the layout depends on those declarations.
        ''' </summary>
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public OrderType As eOrderType
        Public Token As UInt32
        ''' <summary>
        ''' ByValArray with SizeConst embeds exactly that many bytes inline when marshalled. The
        ''' array is Nothing in a freshly defaulted structure until its property setter assigns one.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        '10 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ScripName() As Byte
        '50 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Series() As Byte
        '2 bytes
        Public InstType As eInstType
        Public UnderlyingType As eUnderlyingType
        ''' <summary>
        ''' _ExpiryDate is public, so callers can read or write the raw integer directly and bypass
        ''' the Date conversion done by ExpiryDate; the other public underscore fields below work
        ''' the same way.
        ''' </summary>
        Public _ExpiryDate As Integer

        ''' <summary>
        ''' _StrikePrice holds the integer form produced by SetPrice, and its meaning depends on the
        ''' value of Segment at the time it is read or written.
        ''' </summary>
        Private _StrikePrice As Integer
        '4 bytes
        Private _QtyType As eQtyType
        ''' <summary>
        ''' _Qty, _DiscQty and the other Integer quantities have pass-through properties, so nothing
        ''' is checked or scaled when they are set.
        ''' </summary>
        Private _Qty As Integer
        '4 bytes
        Private _DiscQty As Integer
        '4 bytes
        Public _LimitPrice As Integer
        '4 bytes
        Public _TriggerPrice As Integer
        '4 bytes
        Private _AtMarket As Byte
        '1 byte
        Private _StopLoss As Byte
        '1 byte
        Private _IOC As Byte
        '1 byte
        Public ProdType As eProdType
        Private _AfterHours As Byte
        '1 byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        '10 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        '10 bytes
        Public ProCli As eProCli
        ''' <summary>
        ''' LocalOrderID is a 16-bit unsigned value, so it only holds 0 to 65535.
        ''' </summary>
        Public LocalOrderID As UInt16
        '2 bytes
        Public _LocalOrderTime As Integer
        '4 bytes
        Public BrokerOrderID As UInt64
        '8 bytes
        Public _BrokerOrderTime As Integer
        '4 bytes
        Public LocalStratID As UInt16
        '2 bytes
        Public StratID As UInt16
        '2 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _Status() As Byte
        '20 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _Msg() As Byte
        '100 bytes
        Private _SLTriggered As Byte
        '1 byte
        Public ExchOrderID As UInt64
        '8 bytes
        Public _ExchOrderTime As Integer
        '4 bytes
        Public _LastModifiedTime As Integer
        '4 bytes
        Public _LastTradedTime As Integer
        '4 bytes
        Private _TrdQty As Integer
        '4 bytes
        Private _PendQty As Integer
        '4 bytes
        Private _OldQty As Integer
        '4 bytes
        Public OldBrokerOrderID As UInt64
        '8 bytes
        Public NNFField As Int64
        '8 bytes
        Private _ExPL As Byte
        '1 byte
        Private _ExerciseOrd As Byte
        '1 byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _SecID() As Byte
        '20 bytes
        Public TimeInForce As eTimeInForce
        Public MarketLot As Int32
        '4 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _IMOrderID() As Byte
        '20 bytes
        Private _PreOpen As Byte
        '1 byte
        Public _ECIP As UInt32
        '4 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TerminalID() As Byte
        '10 bytes
        Private _Retry As Byte
        '1 byte
        Public _ValidityDate As Integer
        '4 bytes
        Public SeqNo As Int16
        '2 bytes
        Public BookType As eBookType
        ''' <summary>
        ''' Reserved has no property and is marshalled as it stands; it still occupies one byte
        ''' between BookType and _MktProt.
        ''' </summary>
        Public Reserved As Byte
        '1 byte
        Public _MktProt As Int32
        '4 bytes
        Public AppID As eAppID
        Public ClientType As Int16
        '2 bytes
        Private _PreMarket As Byte
        '1 byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Owner() As Byte
        '10 bytes

        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal Value As String)
                ' Padding to 11 and then removing from index 10 always leaves exactly 10
                ' characters. For example, "ABC" becomes "ABC" plus 7 spaces, while a 14-character
                ' value is cut to its first 10. ASCII gives one byte per character, so the array
                ' length matches SizeConst, and characters outside ASCII are stored as "?". A
                ' Nothing value fails at the PadRight call.
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ScripName() As String
            Get
                Return Byte2String(_ScripName)
            End Get
            Set(ByVal Value As String)
                ' The same width rule with 50: pad to 51 and cut at 50, so the buffer is always 50
                ' bytes and longer names lose their tail.
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property Series() As String
            Get
                Return Byte2String(_Series)
            End Get
            Set(ByVal Value As String)
                ' Width 2: "A" is stored as "A" plus one space, and "ABC" as "AB".
                _Series = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' Dates are stored as the Integer returned by SecondsFrom1980 and rebuilt by
        ''' SecondsFrom1980ToDt, so a round trip keeps only what that integer can hold. Every Date
        ''' property in both structures uses this same pair.
        ''' </summary>
        Public Property ExpiryDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal Value As Date)
                _ExpiryDate = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' Prices are held as integers converted by GetPrice and SetPrice using the current
        ''' Segment, so Segment must be set before any price is assigned. Changing Segment
        ''' afterwards changes how the stored integer reads back without touching it.
        ''' </summary>
        Public Property StrikePrice() As Single
            Get
                Return GetPrice(_StrikePrice, Segment)
            End Get
            Set(ByVal value As Single)
                _StrikePrice = SetPrice(value, Segment)
            End Set
        End Property

        Public Property QtyType() As eQtyType
            Get
                ' For ICEXComm, ACEComm and NSEFO the getter reports MktLot whatever was stored.
                ' The setter still writes _QtyType, but a stored value only shows for other
                ' segments. OrderConf.QtyType lists only the first two segments, so for NSEFO the
                ' two structures can report different quantity types from the same stored value.
                Select Case Segment
                    Case ExchSegment.ICEXComm, ExchSegment.ACEComm, ExchSegment.NSEFO
                        Return eQtyType.MktLot
                    Case Else
                        Return _QtyType
                End Select
            End Get
            Set(ByVal Value As eQtyType)
                _QtyType = Value
            End Set
        End Property

        Public Property Qty() As Integer
            Get
                Return _Qty
            End Get
            Set(ByVal Value As Integer)
                _Qty = Value
            End Set
        End Property

        Public Property DiscQty() As Integer
            Get
                Return _DiscQty
            End Get
            Set(ByVal Value As Integer)
                _DiscQty = Value
            End Set
        End Property

        ''' <summary>
        ''' LimitPrice, TriggerPrice and MktProt use the same Segment-based conversion as
        ''' StrikePrice; their raw fields are public and hold the unconverted integer.
        ''' </summary>
        Public Property LimitPrice() As Single
            Get
                Return GetPrice(_LimitPrice, Segment)
            End Get
            Set(ByVal value As Single)
                _LimitPrice = SetPrice(value, Segment)
            End Set
        End Property

        Public Property TriggerPrice() As Single
            Get
                Return GetPrice(_TriggerPrice, Segment)
            End Get
            Set(ByVal value As Single)
                _TriggerPrice = SetPrice(value, Segment)
            End Set
        End Property

        ''' <summary>
        ''' Flags are stored as one byte, 1 for True and 0 for False. The getter tests for exactly
        ''' 1, so any other byte, such as 2 arriving in a marshalled buffer, reads back as False.
        ''' Every Boolean property in both structures follows this rule.
        ''' </summary>
        Public Property AtMarket() As Boolean
            Get
                Return (_AtMarket = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _AtMarket = 1 Else _AtMarket = 0
            End Set
        End Property

        Public Property StopLoss() As Boolean
            Get
                Return (_StopLoss = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _StopLoss = 1 Else _StopLoss = 0
            End Set
        End Property

        Public Property IOC() As Boolean
            Get
                Return (_IOC = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _IOC = 1 Else _IOC = 0
            End Set
        End Property

        Public Property AfterHours() As Boolean
            Get
                Return (_AfterHours = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _AfterHours = 1 Else _AfterHours = 0
            End Set
        End Property

        ''' <summary>
        ''' ClientCode, OrderRequesterCode, TerminalID and Owner all use the 10-byte pad-and-cut
        ''' rule shown for Symbol.
        ''' </summary>
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal Value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property LocalOrderTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LocalOrderTime)
            End Get
            Set(ByVal Value As Date)
                _LocalOrderTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property BrokerOrderTime() As Date
            Get
                Return SecondsFrom1980ToDt(_BrokerOrderTime)
            End Get
            Set(ByVal Value As Date)
                _BrokerOrderTime = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' Status here is 20 bytes of text; OrderConf keeps its Status as a Short number instead.
        ''' </summary>
        Public Property Status() As String
            Get
                Return Byte2String(_Status)
            End Get
            Set(ByVal Value As String)
                _Status = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                ' Msg keeps at most 100 characters; anything longer is cut off.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property SLTriggered() As Boolean
            Get
                Return (_SLTriggered = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _SLTriggered = 1 Else _SLTriggered = 0
            End Set
        End Property

        Public Property ExchOrderTime() As Date
            Get
                Return SecondsFrom1980ToDt(_ExchOrderTime)
            End Get
            Set(ByVal Value As Date)
                _ExchOrderTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property LastModifiedTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LastModifiedTime)
            End Get
            Set(ByVal Value As Date)
                _LastModifiedTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property LastTradedTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LastTradedTime)
            End Get
            Set(ByVal Value As Date)
                _LastTradedTime = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' TrdQty, PendQty and OldQty store whatever they are given; the code here keeps no
        ''' relation between them and Qty.
        ''' </summary>
        Public Property TrdQty() As Integer
            Get
                Return _TrdQty
            End Get
            Set(ByVal Value As Integer)
                _TrdQty = Value
            End Set
        End Property

        Public Property PendQty() As Integer
            Get
                Return _PendQty
            End Get
            Set(ByVal Value As Integer)
                _PendQty = Value
            End Set
        End Property

        Public Property OldQty() As Integer
            Get
                Return _OldQty
            End Get
            Set(ByVal Value As Integer)
                _OldQty = Value
            End Set
        End Property

        Public Property ExPL() As Boolean
            Get
                Return (_ExPL = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ExPL = 1 Else _ExPL = 0
            End Set
        End Property

        ''' <summary>
        ''' Gives the ExPL byte as "Y" or "N" using the same exactly-1 test as ExPL.
        ''' </summary>
        Public ReadOnly Property sExPL() As String
            Get
                If _ExPL = 1 Then Return "Y" Else Return "N"
            End Get
        End Property

        Public Property ExerciseOrd() As Boolean
            Get
                Return (_ExerciseOrd = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ExerciseOrd = 1 Else _ExerciseOrd = 0
            End Set
        End Property

        Public Property SecID() As String
            Get
                Return Byte2String(_SecID)
            End Get
            Set(ByVal Value As String)
                ' SecID and IMOrderID both use a width of 20: pad to 21, then cut at 20.
                _SecID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property IMOrderID() As String
            Get
                Return Byte2String(_IMOrderID)
            End Get
            Set(ByVal Value As String)
                _IMOrderID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property PreOpen() As Boolean
            Get
                Return (_PreOpen = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _PreOpen = 1 Else _PreOpen = 0
            End Set
        End Property

        Public Property ECIP() As String
            Get
                Return (New IPAddress(_ECIP)).ToString
            End Get
            Set(ByVal Value As String)
                _ECIP = GetIPAddress(Value)
            End Set
        End Property

        Public Property TerminalID() As String
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal Value As String)
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Retry() As Boolean
            Get
                Return (_Retry = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _Retry = 1 Else _Retry = 0
            End Set
        End Property

        Public Property ValidityDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ValidityDate)
            End Get
            Set(ByVal Value As Date)
                _ValidityDate = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' _MktProt goes through the same Segment-based GetPrice and SetPrice conversion as the
        ''' order prices.
        ''' </summary>
        Public Property MktProt() As Single
            Get
                Return GetPrice(_MktProt, Segment)
            End Get
            Set(ByVal value As Single)
                _MktProt = SetPrice(value, Segment)
            End Set
        End Property

        Public Property PreMarket() As Boolean
            Get
                Return (_PreMarket = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _PreMarket = 1 Else _PreMarket = 0
            End Set
        End Property

        Public Property Owner() As String
            Get
                Return Byte2String(_Owner)
            End Get
            Set(ByVal Value As String)
                _Owner = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Returns the column line for rows from ToString. The leading comma leaves the first
        ''' column unnamed, for the timestamp that ToString writes first. AppendLine ends the text
        ''' with a newline so that rows can follow directly.
        ''' </summary>
        Public Function Header() As String
            Dim strBuilderOb As New StringBuilder
            strBuilderOb.Append(",ReqType,Segment,OrdType,Token,Symbol,Scripname,Series,InstType,UndType,ExpDt,StrkPr,QtyType,Qty,DiscQty,LimitPr,")
            strBuilderOb.Append("TrigPr,AtMkt,SL,IOC,ProdType,AfterHrs,ClientCode,OrdReqCode,ProCli,LOI,LOrdTime,BOI,BrOrdTime,LSI,StratID,Status,")
            strBuilderOb.Append("Message,SLTrig,EOI,ExchOrdTime,LastModfTime,LastTrdTime,TrdQty,PendQty,OldQty,OldBOI,NNFField,ExPL,ExerOrd,SecID,")
            strBuilderOb.AppendLine("TIF,MktLot,IMOrdID,PreOpen,ECIP,TerminalID,Retry,ValidtyDt,SeqNo,BookType,MktProt,ClientType,PreMkt,Owner,ETS,PosnID")
            Return strBuilderOb.ToString
        End Function

        ''' <summary>
        ''' Builds one comma-separated row in Header's column order, so any change to the sequence
        ''' here must be matched in Header or the columns shift. Text values are appended as read,
        ''' so a comma inside Msg or another text field adds an extra column.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strBuilderOb As New StringBuilder
            ' Now is the moment the row is formatted, not any time stored in the order, so two
            ' calls on the same value give different first columns.
            strBuilderOb.Append(Now.ToString("dd-MMM-yy HH:mm:ss.fff")).Append(",")
            strBuilderOb.Append(ReqType.ToString).Append(",").Append(Segment.ToString).Append(",").Append(OrderType.ToString).Append(",")
            strBuilderOb.Append(Token).Append(",").Append(Symbol).Append(",").Append(ScripName).Append(",").Append(Series).Append(",")
            ' The expiry is printed as a date only, while the later times include hours, minutes
            ' and seconds. Month names from MMM follow the current culture.
            strBuilderOb.Append(InstType.ToString).Append(",").Append(UnderlyingType.ToString).Append(",").Append(ExpiryDate.ToString("dd-MMM-yy")).Append(",")
            ' QtyType is read through its property, so the segment override applies to this
            ' column.
            strBuilderOb.Append(StrikePrice).Append(",").Append(QtyType.ToString).Append(",").Append(Qty).Append(",").Append(DiscQty).Append(",")
            strBuilderOb.Append(LimitPrice).Append(",").Append(TriggerPrice).Append(",")
            ' Flags are written as Y or N here, not as True or False.
            If AtMarket Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",")
            If StopLoss Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",")
            If IOC Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",").Append(ProdType.ToString).Append(",")
            If AfterHours Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",").Append(ClientCode).Append(",").Append(OrderRequesterCode).Append(",").Append(ProCli.ToString).Append(",")
            strBuilderOb.Append(LocalOrderID).Append(",").Append(LocalOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            strBuilderOb.Append(BrokerOrderID).Append(",").Append(BrokerOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            strBuilderOb.Append(LocalStratID).Append(",").Append(StratID).Append(",").Append(Status).Append(",").Append(Msg).Append(",")
            If SLTriggered Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",").Append(ExchOrderID).Append(",").Append(ExchOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            strBuilderOb.Append(LastModifiedTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            strBuilderOb.Append(LastTradedTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            strBuilderOb.Append(TrdQty).Append(",").Append(PendQty).Append(",").Append(OldQty).Append(",").Append(OldBrokerOrderID).Append(",")
            strBuilderOb.Append(NNFField).Append(",")
            If ExPL Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",")
            If ExerciseOrd Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",").Append(SecID).Append(",").Append(TimeInForce.ToString).Append(",").Append(MarketLot).Append(",").Append(IMOrderID).Append(",")
            If PreOpen Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",").Append(ECIP).Append(",").Append(TerminalID).Append(",")
            If Retry Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",").Append(ValidityDate.ToString("dd-MMM-yy HH:mm:ss")).Append(",").Append(SeqNo).Append(",").Append(BookType.ToString)
            ' PreMarket is appended as a Boolean, so this column reads True or False, unlike the
            ' Y/N flags earlier in the row.
            strBuilderOb.Append(",").Append(MktProt).Append(",").Append(ClientType).Append(",").Append(PreMarket).Append(",").Append(Owner)
            Return strBuilderOb.ToString
        End Function

        ''' <summary>
        ''' Builds a shorter row with no timestamp and no header. Enum fields are written as numeric
        ''' codes through CInt or CShort, so an enum value of 3 prints as "3" rather than its name.
        ''' Dates are written as dd-MMM-yy, and prices go through their Segment-based properties.
        ''' </summary>
        Public Function ToFileString() As String
            Dim strBuilderOb As New StringBuilder
            strBuilderOb.Append(CInt(Segment)).Append(",").Append(Token).Append(",").Append(Symbol).Append(",").Append(Series).Append(",")
            strBuilderOb.Append(ExpiryDate.ToString("dd-MMM-yy")).Append(",").Append(CShort(InstType)).Append(",").Append(StrikePrice).Append(",")
            strBuilderOb.Append(CShort(ReqType)).Append(",").Append(Qty).Append(",").Append(DiscQty).Append(",").Append(LimitPrice).Append(",")
            strBuilderOb.Append(TriggerPrice).Append(",").Append(CShort(ProCli)).Append(",").Append(ClientType).Append(",").Append(CShort(TimeInForce)).Append(",")
            strBuilderOb.Append(ValidityDate.ToString("dd-MMM-yy")).Append(",").Append(CShort(ProdType))
            Return strBuilderOb.ToString
        End Function

    End Structure

    ''' <summary>
    ''' Uses the same packing as OrderRequest: sequential fields, no padding, and declaration order
    ''' fixes every byte offset. It is not marked Serializable, and it carries a single Price
    ''' instead of limit, trigger and strike prices.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, Size:=0, CharSet:=CharSet.Ansi)> _
    Public Structure OrderConf

        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public OrderType As eOrderType
        Public Token As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        '10 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        '10 bytes
        Public LocalOrderID As UInt16
        '2 bytes
        Public BrokerOrderID As UInt64
        '8 bytes
        Public _BrokerOrderTime As Integer
        '4 bytes
        Public LocalStratID As UInt16
        '2 bytes
        Public StratID As UInt16
        '2 bytes
        Public Status As Short
        '2 bytes
        Private _QtyType As eQtyType
        ''' <summary>
        ''' Qty, MarketLot and TrdQty are public fields with no properties, so they are read and
        ''' written without any conversion.
        ''' </summary>
        Public Qty As Integer
        '4 bytes
        Public MarketLot As Integer
        '4 bytes 
        Public _Price As Integer
        '4
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _Msg() As Byte
        '100 bytes
        Private _ExPL As Byte
        '1 byte
        Private _ExerciseOrd As Byte
        '1 byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _SecID() As Byte
        '20 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TerminalID() As Byte
        '10 bytes
        Private _Retry As Byte
        '1 byte
        Public NNFField As Int64
        '8 bytes 
        Public _ECIP As UInt32
        '4 bytes
        Public TrdQty As Integer
        '4 bytes
        Public ClientType As Int16
        '2 bytes
        Private _PreMarket As Byte
        '1 byte
        Public ProdType As eProdType
        ''' <summary>
        ''' _Owner comes before AppID here, whereas OrderRequest declares AppID earlier. Each
        ''' structure's own field order defines its layout, so the two cannot be read over each
        ''' other's bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Owner() As Byte
        '10 bytes
        Public AppID As eAppID

        ''' <summary>
        ''' The text setters below use the same pad-to-N-plus-one, cut-at-N rule as OrderRequest,
        ''' with the widths given by each field's SizeConst.
        ''' </summary>
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal Value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property BrokerOrderTime() As Date
            Get
                Return SecondsFrom1980ToDt(_BrokerOrderTime)
            End Get
            Set(ByVal Value As Date)
                _BrokerOrderTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property ExPL() As Boolean
            Get
                Return (_ExPL = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ExPL = 1 Else _ExPL = 0
            End Set
        End Property

        Public ReadOnly Property sExPL() As String
            Get
                If _ExPL = 1 Then Return "Y" Else Return "N"
            End Get
        End Property

        Public Property ExerciseOrd() As Boolean
            Get
                Return (_ExerciseOrd = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ExerciseOrd = 1 Else _ExerciseOrd = 0
            End Set
        End Property

        Public Property SecID() As String
            Get
                ' Unlike the other text getters, this one decodes the bytes itself. A Nothing
                ' buffer gives an empty string; otherwise NUL bytes are removed and surrounding
                ' spaces trimmed. So "AB" followed by 18 spaces, or by 18 NULs, both read as "AB".
                If Not IsNothing(_SecID) Then
                    Return Trim(System.Text.Encoding.ASCII.GetString(_SecID).Replace(Chr(0), ""))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                _SecID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property QtyType() As eQtyType
            Get
                ' Only ICEXComm and ACEComm force MktLot here; every other segment, NSEFO
                ' included, returns the stored _QtyType.
                Select Case Segment
                    Case ExchSegment.ICEXComm, ExchSegment.ACEComm
                        Return eQtyType.MktLot
                    Case Else
                        Return _QtyType
                End Select
            End Get
            Set(ByVal Value As eQtyType)
                _QtyType = Value
            End Set
        End Property

        ''' <summary>
        ''' Price depends on Segment in the same way as the OrderRequest prices, so Segment must be
        ''' set first.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return GetPrice(_Price, Segment)
            End Get
            Set(ByVal value As Single)
                _Price = SetPrice(value, Segment)
            End Set
        End Property

        Public Property TerminalID() As String
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal Value As String)
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Retry() As Boolean
            Get
                Return (_Retry = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _Retry = 1 Else _Retry = 0
            End Set
        End Property

        Public Property ECIP() As String
            Get
                ' As in OrderRequest, the low-order byte of _ECIP becomes the first octet of the
                ' printed address.
                Return (New IPAddress(_ECIP)).ToString
            End Get
            Set(ByVal Value As String)
                _ECIP = GetIPAddress(Value)
            End Set
        End Property

        Public Property PreMarket() As Boolean
            Get
                Return (_PreMarket = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _PreMarket = 1 Else _PreMarket = 0
            End Set
        End Property

        Public Property Owner() As String
            Get
                Return Byte2String(_Owner)
            End Get
            Set(ByVal Value As String)
                _Owner = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Writes one row in the column order of Header below, starting with the formatting time
        ''' from Now. Status is printed as its number, and PreMarket, near the end, as True or
        ''' False.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strBuilderOb As New StringBuilder
            strBuilderOb.Append(Now.ToString("dd-MMM-yy HH:mm:ss.fff")).Append(",")
            strBuilderOb.Append(ReqType.ToString).Append(",").Append(Segment.ToString).Append(",").Append(OrderType.ToString).Append(",")
            strBuilderOb.Append(Token).Append(",").Append(ClientCode).Append(",").Append(OrderRequesterCode).Append(",")
            strBuilderOb.Append(LocalOrderID).Append(",")
            strBuilderOb.Append(BrokerOrderID).Append(",").Append(BrokerOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            strBuilderOb.Append(LocalStratID).Append(",").Append(StratID).Append(",").Append(Status).Append(",")
            strBuilderOb.Append(QtyType.ToString).Append(",").Append(Qty).Append(",").Append(MarketLot).Append(",")
            strBuilderOb.Append(Price).Append(",").Append(Msg).Append(",")
            If ExPL Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",")
            If ExerciseOrd Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",").Append(SecID).Append(",").Append(TerminalID).Append(",")
            If Retry Then strBuilderOb.Append("Y") Else strBuilderOb.Append("N")
            strBuilderOb.Append(",").Append(NNFField).Append(",").Append(ECIP).Append(",").Append(TrdQty).Append(",").Append(ClientType)
            strBuilderOb.Append(",").Append(PreMarket).Append(",").Append(Owner)
            Return strBuilderOb.ToString
        End Function

        ''' <summary>
        ''' Names the columns for ToString rows. The leading comma leaves the first column for the
        ''' timestamp, and AppendLine ends the text with a newline.
        ''' </summary>
        Public Function Header() As String
            Dim strBuilderOb As New StringBuilder
            strBuilderOb.Append(",ReqType,Segment,OrdType,Token,ClientCode,OrdReqCode,LOI,BOI,BrOrdTime,LSI,StratID,Status,QtyType,Qty,MktLot,")
            strBuilderOb.AppendLine("Price,Message,ExPL,ExerOrd,SecID,TerminalID,Retry,NNFField,ECIP,TrdQty,ClientType,PreMkt,Owner,ETS,PosnID")
            Return strBuilderOb.ToString
        End Function

    End Structure

#End Region

End Module
