' Declares fixed-layout binary records for order, spread, strategy, trade and product-type
' confirmations, and converts each record's raw wire fields to and from .NET types. Fields are
' laid out in declaration order, and MarshalAs fixes each byte array's width, so each struct maps
' onto a byte buffer field by field. Underscore or private fields hold the raw form, and public
' properties translate it: integer prices go through GetPrice/SetPrice keyed by Segment, integer
' times through the SecondsFrom1980 helpers, flag bytes become 0/1 Booleans, and text becomes
' space-padded ASCII of exact width. Segment must be assigned before any price or quantity-type
' property is written, because those conversions read it. Four records also provide ToString and
' Header, which produce a CSV log row and a column-name row whose first name is blank above the
' timestamp column.
Option Strict Off
Option Explicit On

Imports ClassLibrary.mdlCommon
Partial Public Module Custom

    Partial Public Structure SpdOrderConf
        ''' <summary>
        ''' Fields are marshalled in the order written here and at the widths given. Inserting,
        ''' reordering or retyping one shifts the byte offset of every field after it.
        ''' </summary>
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public Leg1OrderType As eOrderType
        Public Leg2OrderType As eOrderType
        Public Leg1Token As UInteger
        Public Leg2Token As UInteger
        ''' <summary>
        ''' Each code occupies exactly 10 bytes in the record. ToString reads them back as text
        ''' through ClientCode and OrderRequesterCode.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        Public LocalOrderID As UShort
        Public BrokerOrderID As ULong
        ''' <summary>
        ''' Holds the raw integer form of the broker order time. ToString reads it through
        ''' BrokerOrderTime as a Date and prints it only down to seconds.
        ''' </summary>
        Private _BrokerOrderTime As Integer
        Public LocalStratID As UShort
        Public StratID As UShort
        Public Status As Short
        Private _QtyType As eQtyType
        Private _Qty As Integer
        Public MarketLot As Integer
        ''' <summary>
        ''' Holds the scaled integer price. ToString prints the converted Price property, not this
        ''' raw number.
        ''' </summary>
        Public _Price As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _Msg() As Byte
        ''' <summary>
        ''' These are one-byte flags. ToString reads each one through its Boolean property and
        ''' writes Y or N.
        ''' </summary>
        Private _ExPL As Byte
        Private _ExerciseOrd As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _SecID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TerminalID() As Byte
        Private _Retry As Byte
        Public NNFField As Long
        Public _ECIP As UInt32
        Public ClientType As Int16

        ''' <summary>
        ''' Builds one comma-separated log row. The first column is the local clock, with
        ''' milliseconds, at the moment of the call, not a time taken from the record, so logging
        ''' the same record twice gives different first columns. The columns follow Header's order,
        ''' so a new field has to be added at the same position in both.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim lSB As New System.Text.StringBuilder
            lSB.Append(Now.ToString("dd-MMM-yy HH:mm:ss.fff")).Append(",")
            lSB.Append(ReqType.ToString).Append(",").Append(Segment.ToString).Append(",")
            lSB.Append(Leg1OrderType.ToString).Append(",").Append(Leg2OrderType.ToString).Append(",")
            lSB.Append(Leg1Token).Append(",").Append(Leg2Token).Append(",")
            lSB.Append(ClientCode).Append(",").Append(OrderRequesterCode).Append(",")
            lSB.Append(LocalOrderID).Append(",")
            ' The broker order time is formatted without milliseconds, unlike the leading
            ' timestamp column.
            lSB.Append(BrokerOrderID).Append(",").Append(BrokerOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            lSB.Append(LocalStratID).Append(",").Append(StratID).Append(",").Append(Status).Append(",")
            lSB.Append(QtyType.ToString).Append(",").Append(Qty).Append(",").Append(MarketLot).Append(",")
            lSB.Append(Price).Append(",").Append(Msg).Append(",")
            ' Booleans are written as a single Y or N so the row stays compact and easy to filter.
            If ExPL = True Then lSB.Append("Y") Else lSB.Append("N")
            lSB.Append(",")
            If ExerciseOrd = True Then lSB.Append("Y") Else lSB.Append("N")
            lSB.Append(",").Append(SecID).Append(",").Append(TerminalID).Append(",")
            If Retry = True Then lSB.Append("Y") Else lSB.Append("N")
            lSB.Append(",").Append(NNFField).Append(",").Append(ECIP)
            Return lSB.ToString
        End Function

        ''' <summary>
        ''' Returns the column-name row followed by a line break. The leading comma leaves the first
        ''' name empty, above ToString's timestamp. The names from StratID to MktLot carry a leading
        ''' space, for example " Status", which anything matching columns by exact text has to allow
        ''' for.
        ''' </summary>
        Public Function Header() As String
            Dim lSB As New System.Text.StringBuilder
            lSB.Append(",ReqType,Segment,Leg1OrdType,Leg2OrdType,Leg1Token,Leg2Token,ClientCode,OrdReqCode,LOI,BOI,BrOrdTime,LSI,")
            lSB.AppendLine("StratID, Status, QtyType, Qty, MktLot,Price,Message,ExPL,ExerOrd,SecID,TerminalID,Retry,NNFField,ECIP")
            Return lSB.ToString
        End Function

    End Structure

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Partial Public Structure StratOrderConf
        ''' <summary>
        ''' Both fields are UShort, two bytes each, because VB applies the trailing As clause to
        ''' every name in the list.
        ''' </summary>
        Public LocalStratID, StratID As UShort
        Public Status As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> _
        Private _Msg As Byte()

        Public Property Msg() As String
            Get
                ' Decodes the 100 bytes as ASCII, removes every null character (including any in
                ' the middle), and then trims spaces from both ends. For example, "REJECTED"
                ' followed by 92 null bytes comes back as "REJECTED".
                Return Trim(Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' PadRight(101) guarantees at least 101 characters, so Remove(100) always cuts the
                ' text to exactly 100. ASCII then encodes that as the 100 bytes the field is sized
                ' for. "OK" becomes "OK" plus 98 spaces, and a 130-character text loses its last
                ' 30 characters. Non-ASCII characters are encoded as '?', and a Nothing value
                ' throws on PadRight.
                _Msg = Text.Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property
    End Structure

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Partial Public Structure ExchConf
        ''' <summary>
        ''' Pack:=1 removes alignment padding, so each field starts on the byte right after the
        ''' previous one. A field's offset is the sum of the sizes declared before it.
        ''' </summary>
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public OrderType As eOrderType
        Public Token As UInteger

        Private _QtyType As eQtyType

        Public Property QtyType() As eQtyType
            Get
                ' For the ICEXComm and ACEComm segments the getter reports MktLot whatever was
                ' stored; every other segment gets the stored value. Or evaluates both
                ' comparisons, which does no harm since they only compare enum values.
                If Segment = ExchSegment.ICEXComm Or Segment = ExchSegment.ACEComm Then
                    Return eQtyType.MktLot
                Else
                    Return _QtyType
                End If
            End Get
            Set(ByVal value As eQtyType)
                ' The value is stored even for the two lot-only segments, so it reappears if
                ' Segment is later changed to another segment.
                _QtyType = value
            End Set
        End Property

        Private _Qty As Integer
        Public Property Qty() As Integer
            Get
                Return _Qty
            End Get
            Set(ByVal value As Integer)
                _Qty = value
            End Set
        End Property

        Private _DiscQty As Integer
        Public Property DiscQty() As Integer
            Get
                Return _DiscQty
            End Get
            Set(ByVal value As Integer)
                _DiscQty = value
            End Set
        End Property

        Public MarketLot As Integer

        Public _Price As Integer
        Public Property Price() As Single
            Get
                ' GetPrice converts the stored integer using the current Segment, so the same raw
                ' _Price reads back differently after Segment changes.
                Return GetPrice(_Price, Segment)
            End Get

            Set(ByVal Value As Single)
                ' SetPrice encodes with the Segment current at the moment of assignment. Set
                ' Segment first, because changing it afterwards leaves _Price encoded for the old
                ' segment.
                _Price = SetPrice(Value, Segment)
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _ClientCode As Byte()

        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                ' Pads or cuts the code to exactly 10 characters. "AB12" becomes "AB12" plus six
                ' spaces, and a 12-character code keeps only its first 10.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _OrderRequesterCode As Byte()

        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal Value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public StratID As UShort
        ''' <summary>
        ''' Both IDs are ULong, eight bytes each on the wire.
        ''' </summary>
        Public BrokerOrderID, ExchOrderID As ULong

        Public _ExchOrderTime As Integer

        Public Property ExchOrderTime() As Date
            Get
                ' On the wire the Date is the Integer returned by SecondsFrom1980, and it is
                ' rebuilt with SecondsFrom1980ToDt on every read. Any date the helpers cannot
                ' represent fails at this conversion.
                Return SecondsFrom1980ToDt(_ExchOrderTime)
            End Get
            Set(ByVal Value As Date)
                _ExchOrderTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public ExchReplyCode As Short

        Public ErrCode As Integer
        Public Status As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> _
        Private _Msg As Byte()

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                ' Uses the same 100-character pad-and-cut rule as StratOrderConf.Msg, but reads
                ' back through Byte2String instead of the inline null-strip and trim.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Private _ExPL As Byte
        Public Property ExPL() As Boolean
            Get
                ' Only a stored byte of exactly 1 reads as True. Any other nonzero value arriving
                ' in the buffer reads as False.
                Return _ExPL = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    ' The setter writes only 0 or 1, so a value set here always round-trips
                    ' through the getter.
                    _ExPL = 1
                Else
                    _ExPL = 0
                End If
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _SecID As Byte()

        Public Property SecID() As String
            Get
                Return Byte2String(_SecID)
            End Get
            Set(ByVal Value As String)
                ' SecID is cut or padded to 20 characters, for example a 25-character identifier
                ' keeps its first 20.
                _SecID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _IMOrderID As Byte()

        Public Property IMOrderID() As String
            Get
                Return Byte2String(_IMOrderID)
            End Get
            Set(ByVal Value As String)
                ' IMOrderID follows the same 20-character rule as SecID.
                _IMOrderID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Leg As eLeg

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _TerminalID As Byte()

        Public Property TerminalID() As String
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal Value As String)
                ' TerminalID is 20 bytes in this record but 10 in TradeConf, so the same
                ' identifier can be truncated differently in the two records.
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public TimeInForce As eTimeInForce

        Public _ValidityDate As Integer
        Public Property ValidityDate() As Date
            Get
                ' Uses the same Integer-to-Date conversion as ExchOrderTime.
                Return SecondsFrom1980ToDt(_ValidityDate)
            End Get
            Set(ByVal Value As Date)
                _ValidityDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public _TriggerPrice As Integer

        Public Property TriggerPrice() As Single
            Get
                ' Like Price, TriggerPrice is decoded with the current Segment.
                Return GetPrice(_TriggerPrice, Segment)
            End Get
            Set(ByVal value As Single)
                ' Encodes with the Segment set at this moment, so assign Segment before
                ' TriggerPrice.
                _TriggerPrice = SetPrice(value, Segment)
            End Set
        End Property

        Public NNFField As Long

        Private _MsgDwnld As Byte
        Public Property MsgDwnld() As Boolean
            Get
                ' Uses the same exact-1 rule as ExPL.
                Return _MsgDwnld = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _MsgDwnld = 1
                Else
                    _MsgDwnld = 0
                End If
            End Set
        End Property

        Private _TrdQty As Integer
        Public Property TrdQty() As Integer
            Get
                Return _TrdQty
            End Get
            Set(ByVal value As Integer)
                _TrdQty = value
            End Set
        End Property

        Public ClientType As Short

        Private _PreMarket As Byte
        Public Property PreMarket() As Boolean
            Get
                ' Uses the same exact-1 rule as the other flag bytes.
                Return _PreMarket = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _PreMarket = 1
                Else
                    _PreMarket = 0
                End If
            End Set
        End Property
        Public ProdType As eProdType

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _Owner As Byte()
        Public Property Owner() As String
            Get
                Return Byte2String(_Owner)
            End Get
            Set(ByVal Value As String)
                ' Owner is cut or padded to 10 characters.
                _Owner = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Dim lSB As New System.Text.StringBuilder
            ' Any exception while building the row is passed to ErrorLog and swallowed. The caller
            ' then gets the columns appended before the failure instead of an exception.
            Try
                lSB.Append(Now.ToString("dd-MMM-yy HH:mm:ss.fff")).Append(",")
                lSB.Append(ReqType.ToString).Append(",").Append(Segment.ToString). _
                Append(",").Append(OrderType.ToString).Append(",")
                lSB.Append(Token).Append(",").Append(QtyType.ToString).Append(",").Append(Qty). _
                Append(",").Append(DiscQty).Append(",")
                lSB.Append(MarketLot).Append(",").Append(Price).Append(",").Append(ClientCode). _
                Append(",").Append(OrderRequesterCode).Append(",")
                lSB.Append(StratID).Append(",").Append(BrokerOrderID).Append(",").Append(ExchOrderID). _
                Append(",")
                lSB.Append(ExchOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
                lSB.Append(ExchReplyCode).Append(",").Append(ErrCode).Append(",").Append(Status). _
                Append(",").Append(Msg).Append(",")
                ' ExPL is written as Y or N, like the flags in the other records.
                If ExPL = True Then lSB.Append("Y") Else lSB.Append("N")
                lSB.Append(",").Append(SecID).Append(",").Append(IMOrderID).Append(",").Append(Leg.ToString). _
                Append(",")
                lSB.Append(TerminalID).Append(",").Append(TimeInForce.ToString).Append(",")
                lSB.Append(ValidityDate.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
                lSB.Append(TriggerPrice).Append(",").Append(NNFField).Append(",")
                ' MsgDwnld is also written as Y or N.
                If MsgDwnld Then lSB.Append("Y") Else lSB.Append("N")
                ' PreMarket is appended directly as a Boolean, so this column holds True or False
                ' rather than Y or N.
                lSB.Append(",").Append(TrdQty).Append(",").Append(ClientType).Append(",").Append(PreMarket). _
                Append(",").Append(Owner)
            Catch ex As Exception
                ErrorLog(ex)
            End Try
            Return lSB.ToString
        End Function

        ''' <summary>
        ''' Unlike the Header functions of SpdOrderConf, TradeConf and SPDExchConf, this one uses
        ''' only Append, so the returned text ends without a line break. Any break after it has to
        ''' come from the caller.
        ''' </summary>
        Public Function Header() As String
            Dim lSB As New System.Text.StringBuilder
            lSB.Append(",ReqType,Segment,OrdType,Token,QtyType,Qty,DiscQty,MktLot,Price,ClientCode,")
            lSB.Append("OrdReqCode,StratID,BOI,EOI,ExchOrdTime,")
            lSB.Append("ExchReplyCd,ErrCode,Status,Msg,ExPl,SecID,IMOrdID,Leg,TerminalID,TIF,ValDt,")
            lSB.Append("TrigPr,NNFField,MsgDwnld,TrdQty,")
            lSB.Append("ClientType,PreMkt,Owner,ETS,PosnID")
            Return lSB.ToString
        End Function
    End Structure

    <Serializable(), System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Partial Public Structure TradeConf
        ''' <summary>
        ''' Besides the packed layout, this record is marked Serializable, so .NET serialization can
        ''' also process it.
        ''' </summary>
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public OrderType As eOrderType
        Public Token As UInteger
        Public OrderQty As Integer
        Public TrdQty As Integer
        Public PendQty As Integer

        Public _TrdPrice As Integer

        Public Property TrdPrice() As Single
            Get
                ' Decodes the trade price with the current Segment.
                Return GetPrice(_TrdPrice, Segment)
            End Get
            Set(ByVal Value As Single)
                ' Encodes the trade price with the Segment set now, so Segment has to be assigned
                ' first.
                _TrdPrice = SetPrice(Value, Segment)
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _ClientCode As Byte()

        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                ' The client code is padded or cut to 10 characters, as in ExchConf.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _OrderRequesterCode As Byte()
        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal Value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public StratID As UShort
        ''' <summary>
        ''' Both order IDs are ULong, eight bytes each.
        ''' </summary>
        Public BrokerOrderID, ExchOrderID As ULong
        ''' <summary>
        ''' The trade ID is a four-byte Integer, narrower than the ULong order IDs.
        ''' </summary>
        Public ExchTradeID As Integer

        Public _ExchTradeTime As Integer

        Public Property ExchTradeTime() As Date
            Get
                ' Rebuilds the trade time from its Integer form with SecondsFrom1980ToDt.
                Return SecondsFrom1980ToDt(_ExchTradeTime)
            End Get
            Set(ByVal Value As Date)
                _ExchTradeTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public _OrdUpdTime As Integer

        Public Property OrdUpdTime() As Date
            Get
                ' The order update time uses the same Integer-to-Date conversion.
                Return SecondsFrom1980ToDt(_OrdUpdTime)
            End Get
            Set(ByVal Value As Date)
                _OrdUpdTime = SecondsFrom1980(Value)
            End Set
        End Property

        Private _AtMarket As Byte

        Public Property AtMarket() As Boolean
            Get
                ' Reads True only for a stored byte of exactly 1.
                Return _AtMarket = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _AtMarket = 1
                Else
                    _AtMarket = 0
                End If
            End Set
        End Property

        Private _WithSL As Byte

        Public Property WithSL() As Boolean
            Get
                ' Same exact-1 rule as AtMarket.
                Return _WithSL = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _WithSL = 1
                Else
                    _WithSL = 0
                End If
            End Set
        End Property

        ''' <summary>
        ''' This flag is a four-byte Integer, unlike the one-byte flags in this module, so it takes
        ''' four bytes in the layout. The property still stores only 0 or 1.
        ''' </summary>
        Private _ExPL As Integer

        Public Property ExPL() As Boolean
            Get
                Return _ExPL = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _ExPL = 1
                Else
                    _ExPL = 0
                End If
            End Set
        End Property

        Public ProdType As eProdType

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _SecID As Byte()

        Public Property SecID() As String
            Get
                Return Byte2String(_SecID)
            End Get
            Set(ByVal Value As String)
                ' SecID is cut or padded to 20 characters.
                _SecID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _IMOrderID As Byte()

        Public Property IMOrderID() As String
            Get
                Return Byte2String(_IMOrderID)
            End Get
            Set(ByVal Value As String)
                _IMOrderID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _IMTradeID As Byte()

        Public Property IMTradeID() As String
            Get
                Return Byte2String(_IMTradeID)
            End Get
            Set(ByVal Value As String)
                ' IMTradeID is 20 characters, the same width as IMOrderID.
                _IMTradeID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Private _PreOpen As Byte

        Public Property PreOpen() As Boolean
            Get
                ' Reads True only for a stored byte of exactly 1.
                Return _PreOpen = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _PreOpen = 1
                Else
                    _PreOpen = 0
                End If
            End Set
        End Property

        Public ReadOnly Property PreOpenYN() As String
            Get
                ' Casts the raw byte to eYESNO and returns the member's name. A byte with no
                ' matching member prints as its number, as Enum.ToString does.
                Return CType(_PreOpen, eYESNO).ToString
            End Get
        End Property

        Public _ECIP As UInteger 'Host addresses are stored in Internet standard format in the In_addr structure member S_addr.

        Public Property ECIP() As String
            Get
                Return New System.Net.IPAddress(CLng(_ECIP)).ToString
            End Get
            Set(ByVal value As String)
                ' The text address is turned into the stored integer by GetIPAddress.
                _ECIP = GetIPAddress(value)
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _TerminalID As Byte()

        Public Property TerminalID() As String
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal Value As String)
                ' In this record TerminalID is 10 characters wide.
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public NNFField As Long
        Public BrokerReqID As ULong

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _Status As Byte()

        ''' <summary>
        ''' Here Status is 20 characters of text, not the Short it is in ExchConf and SPDExchConf.
        ''' </summary>
        Public Property Status() As String
            Get
                Return Byte2String(_Status)
            End Get
            Set(ByVal Value As String)
                _Status = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public _BrokerReqTime As Integer

        Public Property BrokerReqTime() As Date
            Get
                Return SecondsFrom1980ToDt(_BrokerReqTime)
            End Get
            Set(ByVal Value As Date)
                _BrokerReqTime = SecondsFrom1980(Value)
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> _
        Private _Msg As Byte()
        ''' <summary>
        ''' Reason is the property over the 100-byte _Msg field and uses the same pad-and-cut rule.
        ''' </summary>
        Public Property Reason() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Private _isSpreadOrd As Byte

        Public Property IsSpreadOrd() As Boolean
            Get
                ' Reads True only for a stored byte of exactly 1.
                Return _isSpreadOrd = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _isSpreadOrd = 1
                Else
                    _isSpreadOrd = 0
                End If
            End Set
        End Property
        Public ClientType As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _Owner As Byte()

        Public Property Owner() As String
            Get
                Return Byte2String(_Owner)
            End Get
            Set(ByVal Value As String)
                _Owner = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' This ToString has no Try block, so an exception from any property conversion reaches the
        ''' caller. Each flag is written as Y or N.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim lSB As New System.Text.StringBuilder
            lSB.Append(Now.ToString("dd-MMM-yy HH:mm:ss.fff")).Append(",")
            lSB.Append(ReqType.ToString).Append(",").Append(Segment.ToString). _
            Append(",").Append(OrderType.ToString).Append(",")
            lSB.Append(Token).Append(",").Append(OrderQty).Append(",").Append(TrdQty).Append(",").Append(PendQty). _
            Append(",")
            lSB.Append(TrdPrice).Append(",").Append(ClientCode).Append(",").Append(OrderRequesterCode). _
            Append(",")
            lSB.Append(StratID).Append(",").Append(BrokerOrderID).Append(",").Append(ExchOrderID). _
            Append(",")
            lSB.Append(ExchTradeID).Append(",").Append(ExchTradeTime.ToString("dd-MMM-yy HH:mm:ss")). _
            Append(",")
            lSB.Append(OrdUpdTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            If AtMarket = True Then lSB.Append("Y") Else lSB.Append("N")
            lSB.Append(",")
            If WithSL = True Then lSB.Append("Y") Else lSB.Append("N")
            lSB.Append(",")
            If ExPL = True Then lSB.Append("Y") Else lSB.Append("N")
            lSB.Append(",").Append(SecID).Append(",").Append(IMOrderID).Append(",").Append(IMTradeID). _
            Append(",")
            If PreOpen = True Then lSB.Append("Y") Else lSB.Append("N")
            ' ECIP is written in dotted form, not as the raw integer.
            lSB.Append(",").Append(ECIP).Append(",").Append(TerminalID).Append(",").Append(NNFField). _
            Append(",")
            lSB.Append(BrokerReqID).Append(",").Append(Status).Append(",")
            lSB.Append(BrokerReqTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            ' The & "" turns a Nothing Reason into an empty string before it is appended.
            lSB.Append(Reason & "").Append(",")
            If IsSpreadOrd = True Then lSB.Append("Y") Else lSB.Append("N")
            lSB.Append(",").Append(Owner)
            Return lSB.ToString
        End Function
        ''' <summary>
        ''' Returns the column names, ending with a line break, in the same order ToString writes
        ''' its values. The first name is left blank above the timestamp.
        ''' </summary>
        Public Function Header() As String
            Dim lSB As New System.Text.StringBuilder
            lSB.Append(",ReqType,Segment,OrdType,Token,OrdQty,TrdQty,PendQty,TrdPrice,ClientCode,")
            lSB.Append("OrdReqCode,StratID,BOI,EOI,TrdID,")
            lSB.Append("ExchTrdTime,UpdOrdTime,AtMarket,WithSL,ExPL,SecID,IMOrdID,IMTradeID,PreOpen,")
            lSB.Append("ECIP,TerminalID,NNFField,")
            lSB.AppendLine("BrokerReqID,Status,BrokerReqTime,Reason,SpdOrd,Owner")
            Return lSB.ToString
        End Function
    End Structure


    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Partial Public Structure SPDExchConf

        'Common Fields
        Public ReqType As eRequestType
        ''' <summary>
        ''' Segment selects how QtyType, Price and TriggerPrice are read and written in this record,
        ''' so it must be assigned before them.
        ''' </summary>
        Public Segment As ExchSegment

        'Order Fields
        Public Leg1OrderType As eOrderType
        Public Leg2OrderType As eOrderType
        ''' <summary>
        ''' Each leg token is a four-byte UInteger.
        ''' </summary>
        Public Leg1Token As UInteger
        Public Leg2Token As UInteger

        Private _QtyType As eQtyType

        Public Property QtyType() As eQtyType
            Get
                ' ICEXComm and ACEComm always report MktLot; every other segment returns the
                ' stored value.
                If Segment = ExchSegment.ICEXComm Or Segment = ExchSegment.ACEComm Then
                    Return eQtyType.MktLot
                Else
                    Return _QtyType
                End If
            End Get
            Set(ByVal value As eQtyType)
                _QtyType = value
            End Set
        End Property

        Private _Qty As Integer
        Public Property Qty() As Integer
            Get
                Return _Qty
            End Get
            Set(ByVal value As Integer)
                _Qty = value
            End Set
        End Property

        Private _DiscQty As Integer
        Public Property DiscQty() As Integer
            Get
                Return _DiscQty
            End Get
            Set(ByVal value As Integer)
                _DiscQty = value
            End Set
        End Property

        Public MarketLot As Integer

        Public _Price As Integer
        Public Property Price() As Single
            Get
                ' Decoded with the current Segment, so changing Segment changes what the same raw
                ' _Price reads as.
                Return GetPrice(_Price, Segment)
            End Get
            Set(ByVal Value As Single)
                ' Encoded with the Segment set at this moment.
                _Price = SetPrice(Value, Segment)
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _ClientCode As Byte()

        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                ' The client code is padded or cut to 10 characters.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _OrderRequesterCode As Byte()

        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal Value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public StratID As UShort
        Public BrokerOrderID, ExchOrderID As ULong
        Public _ExchOrderTime As Integer

        Public Property ExchOrderTime() As Date
            Get
                ' Rebuilds the exchange order time from its Integer form.
                Return SecondsFrom1980ToDt(_ExchOrderTime)
            End Get
            Set(ByVal Value As Date)
                _ExchOrderTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public ExchReplyCode As Short
        Public ErrCode As Integer
        Public Status As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> _
        Private _Msg As Byte()

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                ' Keeps exactly 100 ASCII characters, padding with spaces or cutting the excess.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Private _ExPL As Byte

        Public Property ExPL() As Boolean
            Get
                ' Reads True only for a stored byte of exactly 1.
                Return _ExPL = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _ExPL = 1
                Else
                    _ExPL = 0
                End If
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _SecID As Byte()

        Public Property SecID() As String
            Get
                Return Byte2String(_SecID)
            End Get
            Set(ByVal Value As String)
                _SecID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _IMOrderID As Byte()

        Public Property IMOrderID() As String
            Get
                Return Byte2String(_IMOrderID)
            End Get
            Set(ByVal Value As String)
                _IMOrderID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Leg As eLeg

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> _
        Private _TerminalID As Byte()

        Public Property TerminalID() As String
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal Value As String)
                ' TerminalID is 20 characters here, matching ExchConf.
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public TimeInForce As eTimeInForce

        Public _ValidityDate As Integer

        Public Property ValidityDate() As Date
            Get
                ' The validity date uses the same Integer-to-Date conversion as the order time.
                Return SecondsFrom1980ToDt(_ValidityDate)
            End Get
            Set(ByVal Value As Date)
                _ValidityDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public _TriggerPrice As Integer

        Public Property TriggerPrice() As Single
            Get
                ' Decodes the trigger price with the current Segment.
                Return GetPrice(_TriggerPrice, Segment)
            End Get
            Set(ByVal value As Single)
                ' Encodes the trigger price with the Segment set now.
                _TriggerPrice = SetPrice(value, Segment)
            End Set
        End Property
        Public NNFField As Long
        ''' <summary>
        ''' ClientType is part of the binary record, but neither ToString nor Header writes it out.
        ''' </summary>
        Public ClientType As Short

        ''' <summary>
        ''' Builds the log row without a Try block, so conversion exceptions reach the caller.
        ''' QtyType, Price and TriggerPrice are printed as decoded for the current Segment.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim lSB As New System.Text.StringBuilder
            lSB.Append(Now.ToString("dd-MMM-yy HH:mm:ss.fff")).Append(",")
            lSB.Append(ReqType.ToString).Append(",").Append(Segment.ToString).Append(",")
            lSB.Append(Leg1OrderType.ToString).Append(",").Append(Leg2OrderType.ToString). _
            Append(",")
            lSB.Append(Leg1Token).Append(",").Append(Leg2Token).Append(",")
            lSB.Append(QtyType.ToString).Append(",").Append(Qty).Append(",").Append(DiscQty). _
            Append(",")
            lSB.Append(MarketLot).Append(",").Append(Price).Append(",").Append(ClientCode). _
            Append(",").Append(OrderRequesterCode).Append(",")
            lSB.Append(StratID).Append(",").Append(BrokerOrderID).Append(",").Append(ExchOrderID). _
            Append(",")
            lSB.Append(ExchOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            lSB.Append(ExchReplyCode).Append(",").Append(ErrCode).Append(",").Append(Status). _
            Append(",").Append(Msg).Append(",")
            ' ExPL is written as Y or N.
            If ExPL Then lSB.Append("Y") Else lSB.Append("N")
            lSB.Append(",").Append(SecID).Append(",").Append(IMOrderID).Append(",").Append(Leg.ToString). _
            Append(",")
            lSB.Append(TerminalID).Append(",").Append(TimeInForce.ToString). _
            Append(",")
            lSB.Append(ValidityDate.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            lSB.Append(TriggerPrice).Append(",").Append(NNFField).Append(",")
            Return lSB.ToString
        End Function

        ''' <summary>
        ''' Returns the column names ending with a line break. The leading comma leaves the first
        ''' name blank above the timestamp.
        ''' </summary>
        Public Function Header() As String
            Dim lSB As New System.Text.StringBuilder
            lSB.Append(",ReqType,Segment,Leg1OrdType,Leg2OrdType,Leg1Token,Leg2Token,QtyType,Qty,DiscQty,MktLot,Price,ClientCode,")
            lSB.Append("OrdReqCode,StratID,BOI,EOI,ExchOrdTime,")
            lSB.AppendLine("ExchReplyCd,ErrCode,Status,Msg,ExPl,SecID,IMOrdID,Leg,TerminalID,TIF,ValDt,TrigPr,NNFField")
            Return lSB.ToString
        End Function
    End Structure
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Partial Public Structure ChgProdTypeConf
        ''' <summary>
        ''' Both IDs are ULong, eight bytes each.
        ''' </summary>
        Public BrokerOrderID As ULong
        Public ExchOrderID As ULong

        Public ProdType As eProdType
        Public Status As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> _
        Private _Msg As Byte()

        Public Property Msg() As String
            Get
                ' Decodes as ASCII, removes every null, and trims spaces, the same way as
                ' StratOrderConf.Msg.
                Return Trim(Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Pads to 101 and cuts at 100, always producing exactly 100 ASCII bytes. A Nothing
                ' value throws.
                _Msg = Text.Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property
    End Structure

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Partial Public Structure ChgProdType
        ''' <summary>
        ''' cNOOFRECS sets both the length String2Byte produces for ClientCode and the SizeConst of
        ''' ExchTrdIDs. ClientCode's MarshalAs width is the literal 10, so the two widths agree only
        ''' while the constant stays 10.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 10
        Public RepType As eRepType
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Private _ClientCode As Byte()

        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                ' Converts the code to cNOOFRECS bytes with String2Byte, unlike the
                ' PadRight/Remove pattern the other records use.
                _ClientCode = String2Byte(value, cNOOFRECS)
            End Set
        End Property

        Public Token As UInteger

        Public ProdType As eProdType

        Public Qty As Integer

        ''' <summary>
        ''' NoOfTrdIDs is a two-byte Short. Nothing in this record ties it to the array's length.
        ''' </summary>
        Public NoOfTrdIDs As Short

        ''' <summary>
        ''' ExchTrdIDs is always marshalled as cNOOFRECS Integers (40 bytes while the constant is
        ''' 10), whatever NoOfTrdIDs holds.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
        Public ExchTrdIDs() As Integer
    End Structure
End Module
