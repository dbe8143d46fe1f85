' Defines fixed-layout value types for trade requests and confirmations, one-cancels-other orders,
' instrument details and spread order requests, each able to render itself as comma-separated
' text. Every structure except ChgProdType is declared with sequential one-byte packing, so its
' fields form a byte image in declaration order. The string properties pad or cut text to the
' fixed width of a byte array. The Boolean properties store a single byte. Prices pass through
' Custom.GetPrice and Custom.SetPrice, keyed by the record's Segment, and times pass through
' SecondsFrom1980. OCOOrder and SPDOrderRequest nest other structures and build their Header and
' ToString from the nested parts' Header and ToString, so the column names and values stay in the
' same order.
Imports System.Net.IPAddress
Imports ClassLibrary.mdlCommon
Partial Public Module Custom
#Region " Common Order Related Structure "

    Partial Public Structure ChgProdType

        ''' <summary>
        ''' Builds one comma-separated line from the fields declared in the other part of this
        ''' partial structure, then appends the first NoOfTrdIDs entries of ExchTrdIDs, each
        ''' followed by a semicolon. NoOfTrdIDs must not exceed the array's length, or the indexer
        ''' throws.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As New System.Text.StringBuilder
            s.Append(RepType.ToString()).Append(",").Append(ClientCode).Append(",").Append(Token).Append(",")
            s.Append(ProdType.ToString()).Append(",").Append(Qty).Append(",").Append(NoOfTrdIDs).Append(",")
            ' When NoOfTrdIDs is zero or negative, the loop does not run and the line ends with
            ' the count and a comma. With NoOfTrdIDs = 2 and ExchTrdIDs holding 5 and 9, the tail
            ' reads "2,5;9;".
            For i As Integer = 0 To NoOfTrdIDs - 1
                s.Append(ExchTrdIDs(i)).Append(";")
            Next
            Return s.ToString()
        End Function
    End Structure

    ''' <summary>
    ''' Sequential layout with Pack:=1 places the fields in declaration order with no padding.
    ''' Inserting, removing or reordering a field, or changing a SizeConst, changes the byte image.
    ''' Properties take no space in it; only fields do.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure TradeReqConf
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public TrdReqType As eOrderType
        Public Token As UInteger
        ''' <summary>
        ''' The three code arrays are each marshalled inline as exactly 10 bytes. The setters always
        ''' produce a 10-element array, which matches SizeConst.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _OldClientCode() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        Public LocalTradeID As UShort
        Public BrokerTradeID As ULong
        ''' <summary>
        ''' Holds the Integer that SecondsFrom1980 returns. Read and write it through
        ''' BrokerTradeTime so the conversion is applied both ways.
        ''' </summary>
        Private _BrokerTradeTime As Integer                 '>Flag: T:RT
        Public Status As Short
        Private _QtyType As eQtyType
        Private _Qty As Integer
        Public MarketLot As Integer
        ''' <summary>
        ''' Public raw form of the price as stored in the image. The Price property converts it
        ''' according to the current Segment.
        ''' </summary>
        Public _Price As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> Private _Msg() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _TerminalID() As Byte                                                '>Flag: T:ClientRequest T:RequestID
        ''' <summary>
        ''' One byte in the image. Retry exposes it as a Boolean.
        ''' </summary>
        Private _Retry As Byte                            '>Flag: T:ClientRequest T:RequestID
        Public NNFField As Long
        ''' <summary>
        ''' The address stored as a number. The ECIP property converts to and from dotted text.
        ''' </summary>
        Public _ECIP As UInteger


        ''' <summary>
        ''' The getter decodes the bytes as ASCII, removes NUL characters left by zero-filled
        ''' buffers, and trims padding spaces. The array must already be assigned, by the setter or
        ''' by unmarshalling, because Encoding.GetString throws on Nothing.
        ''' </summary>
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Padding to 11 and then removing from index 10 always yields exactly 10
                ' characters. "AB" becomes "AB" plus 8 spaces, and "ABCDEFGHIJKL" becomes
                ' "ABCDEFGHIJ". ASCII encoding then gives one byte per character, with non-ASCII
                ' characters replaced by '?'. Passing Nothing throws.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OldClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OldClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _OldClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OrderRequesterCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OrderRequesterCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Stored as the Integer from SecondsFrom1980 and read back through SecondsFrom1980ToDt, so
        ''' the date survives only to the precision that pair keeps.
        ''' </summary>
        Public Property BrokerTradeTime() As Date                                                    '>Flag: T:RT
            Get
                Return SecondsFrom1980ToDt(_BrokerTradeTime)
            End Get
            Set(ByVal value As Date)
                _BrokerTradeTime = SecondsFrom1980(value)
            End Set
        End Property

        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' The message is cut to 100 characters. A 120-character message keeps its first
                ' 100, and a shorter one is space-padded to 100, which the getter trims away
                ' again.
                _Msg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property QtyType() As eQtyType
            Get
                ' For the ICEXComm and ACEComm segments the getter reports MktLot whatever was
                ' stored. Setting QtyType to another value on such a record still writes _QtyType,
                ' but reading it back returns MktLot.
                If (Segment = ExchSegment.ICEXComm OrElse Segment = ExchSegment.ACEComm) Then
                    Return eQtyType.MktLot
                Else
                    Return _QtyType
                End If
            End Get
            Set(ByVal value As eQtyType)
                _QtyType = value
            End Set
        End Property

        Public Property Qty() As Integer
            Get
                Return _Qty
            End Get
            Set(ByVal value As Integer)
                _Qty = value
            End Set
        End Property

        ''' <summary>
        ''' Both directions pass the current Segment to the conversion. Assign Segment before
        ''' setting Price, and do not change Segment afterwards, or the stored integer is read under
        ''' a different segment's rule.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return Custom.GetPrice(_Price, Segment)
            End Get
            Set(ByVal value As Single)
                _Price = Custom.SetPrice(value, Segment)
            End Set
        End Property

        ''' <summary>
        ''' This structure gives TerminalID 10 bytes, while TrdExchConf gives it 20. The getter uses
        ''' Byte2String rather than the decode-and-trim used by the other text properties here.
        ''' </summary>
        Public Property TerminalID() As String

            '>Flag: T:ClientRequest T:RequestID
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal value As String)
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Retry() As Boolean
            Get
                ' Only a stored byte of exactly 1 reads as True. Any other value from an incoming
                ' buffer reads as False.
                Return _Retry = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _Retry = 1 Else _Retry = 0
            End Set
        End Property
        Public Property ECIP() As String
            Get
                ' The UInteger widens to the Long constructor of System.Net.IPAddress, which takes
                ' the lowest-order byte as the first octet. The setter depends on GetIPAddress
                ' producing a number in that same order so the text round-trips.
                Return New System.Net.IPAddress(_ECIP).ToString
            End Get
            Set(ByVal value As String)
                _ECIP = GetIPAddress(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' TrdExchConf is also packed to one byte, but its field order and widths differ from
    ''' TradeReqConf. Quantity and price come before the codes, and TerminalID is 20 bytes, so the
    ''' two byte images are not interchangeable.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure TrdExchConf
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public TradeReqType As eOrderType
        Public Token As UInteger
        Private _QtyType As eQtyType
        Private _Qty As Integer
        Public MarketLot As Integer
        Public _Price As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _OldClientCode() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        Public BrokerTradeID As ULong
        Public ExchTradeID As ULong
        ''' <summary>
        ''' Public raw time value. ExchTradeTime applies the SecondsFrom1980 conversion to it.
        ''' </summary>
        Public _ExchTradeTime As Integer
        Public ExchReplyCode As Short
        Public ErrCode As Integer
        Public Status As Short                                                                  '>Flag: T:RT B:OrderStatus
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> Private _Msg() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Private _TerminalID() As Byte

        Public Property QtyType() As eQtyType
            Get
                ' The same override as in TradeReqConf: ICEXComm and ACEComm always report MktLot.
                If (Segment = ExchSegment.ICEXComm OrElse Segment = ExchSegment.ACEComm) Then
                    Return eQtyType.MktLot
                Else
                    Return _QtyType
                End If
            End Get
            Set(ByVal value As eQtyType)
                _QtyType = value
            End Set
        End Property

        Public Property Qty() As Integer
            Get
                Return _Qty
            End Get
            Set(ByVal value As Integer)
                _Qty = value
            End Set
        End Property

        Public Property Price() As Single
            Get
                ' When this record comes from unmarshalling, Segment is already in the buffer, so
                ' Price converts correctly. When building one in code, set Segment first.
                Return Custom.GetPrice(_Price, Segment)
            End Get
            Set(ByVal value As Single)
                _Price = Custom.SetPrice(value, Segment)
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OldClientCode() As String
            Get
                ' Unlike the other text getters, this one returns "" when the array was never
                ' assigned. Like them, it trims the padding spaces written by the setter.
                If Not IsNothing(_OldClientCode) Then Return Trim(System.Text.Encoding.ASCII.GetString(_OldClientCode).Replace(vbNullChar, "")) Else Return ""
            End Get
            Set(ByVal value As String)
                _OldClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property OrderRequesterCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OrderRequesterCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ExchTradeTime() As Date
            Get
                Return SecondsFrom1980ToDt(_ExchTradeTime)
            End Get
            Set(ByVal value As Date)
                _ExchTradeTime = SecondsFrom1980(value)
            End Set
        End Property
        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property
        Public Property TerminalID() As String
            '>Flag: T:ClientRequest T:RequestID
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal value As String)
                ' The width here is 20, so "T1" becomes "T1" followed by 18 spaces. Text longer
                ' than 20 characters is cut to its first 20.
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Entry, TP and SL are embedded inline in declaration order, each with its own layout. They
    ''' are followed by the trailing-stop flag, TrlSL and the three change flags, each flag one
    ''' byte.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OCOOrder
        Public Entry As Custom.OrderRequest
        Public TP As Custom.OCOCloseDet
        Public SL As Custom.OCOCloseDet
        ''' <summary>
        ''' One byte, exposed as isTrailingSL. Only the value 1 reads as True.
        ''' </summary>
        Private _isTrailingSL As Byte
        Public Property isTrailingSL() As Boolean
            Get
                Return _isTrailingSL = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _isTrailingSL = 1 Else _isTrailingSL = 0
            End Set
        End Property
        ''' <summary>
        ''' Written in the TrlSLTicks column by Header and ToString.
        ''' </summary>
        Public TrlSL As Integer
        ''' <summary>
        ''' The three change markers are separate bytes, read through EntryChgd, TPChgd and SLChgd.
        ''' Each reads True only when its byte is 1.
        ''' </summary>
        Private _EntryChgd As Byte
        Private _TPChgd As Byte
        Private _SLChgd As Byte
        Public Property EntryChgd() As Boolean
            Get
                Return _EntryChgd = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _EntryChgd = 1 Else _EntryChgd = 0
            End Set
        End Property
        Public Property TPChgd() As Boolean
            Get
                Return _TPChgd = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _TPChgd = 1 Else _TPChgd = 0
            End Set
        End Property
        Public Property SLChgd() As Boolean
            Get
                Return _SLChgd = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _SLChgd = 1 Else _SLChgd = 0
            End Set
        End Property
        Public ReadOnly Property IsEmpty() As Boolean
            Get
                ' An order counts as empty exactly when the entry's client code equals the empty
                ' string, whatever TP, SL and the flags hold.
                Return Entry.ClientCode = String.Empty
            End Get
        End Property
        Public Function Header() As String
            Dim s As New System.Text.StringBuilder
            ' Each prefix is joined only to the start of the nested header string, so only the
            ' first column gets it. TP.Header() yields "TP.CloseAt,AbsTicks,AbsVal,Ticks", not a
            ' prefix on all four names.
            s.Append(Entry.Header()).Append(",").Append("TP.").Append(TP.Header()).Append(",").Append("SL.").Append(SL.Header()).Append(",")
            s.Append("IsTrlSL,TrlSLTicks,EntryChgd,TPChgd,SLChgd")
            Return s.ToString
        End Function
        Public Overrides Function ToString() As String
            Dim s As New System.Text.StringBuilder
            ' The prefixes in Header add no columns, so the data line without them stays aligned
            ' with Header.
            s.Append(Entry.ToString()).Append(",").Append(TP.ToString()).Append(",").Append(SL.ToString()).Append(",")
            ' IIf returns Object, hence the ToString call. The trailing-stop flag is written as Y
            ' or N, but the three change flags go through StringBuilder.Append(Boolean) and appear
            ' as True or False.
            s.Append(IIf(isTrailingSL, "Y", "N").ToString).Append(",").Append(TrlSL).Append(",").Append(EntryChgd).Append(",")
            s.Append(TPChgd).Append(",").Append(SLChgd)
            Return s.ToString
        End Function
    End Structure
#End Region

#Region " Common Instrument Related Structures "

    ''' <summary>
    ''' Sequential, one-byte-packed image of CloseAt, AbsTicks, _AbsVal and Ticks, in that order.
    ''' AbsVal is a property and adds no bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OCOCloseDet
        Public CloseAt As eLTPATP
        Public AbsTicks As eAbsTicks
        ''' <summary>
        ''' Holds the absolute value in hundredths, so 12.5 is stored as 1250.
        ''' </summary>
        Private _AbsVal As Integer
        Public Property AbsVal() As Single
            Get
                ' The division yields a floating result, so 1250 reads back as 12.5 and 1235 as
                ' 12.35, within Single precision.
                Return _AbsVal / 100
            End Get
            Set(ByVal value As Single)
                ' CInt rounds to the nearest integer, with ties to even, so digits beyond two
                ' decimals are lost. A value whose hundredths exceed Integer.MaxValue, above about
                ' 21474836.47, throws OverflowException.
                _AbsVal = CInt(value * 100)
            End Set
        End Property
        Public Ticks As Integer
        ''' <summary>
        ''' Four names, in the same order ToString writes CloseAt, AbsTicks, AbsVal and Ticks.
        ''' </summary>
        Public Function Header() As String
            Return "CloseAt,AbsTicks,AbsVal,Ticks"
        End Function
        Public Overrides Function ToString() As String
            Dim s As New System.Text.StringBuilder
            s.Append(CloseAt.ToString).Append(",").Append(AbsTicks.ToString).Append(",").Append(AbsVal).Append(",").Append(Ticks)
            Return s.ToString()
        End Function
    End Structure

    ''' <summary>
    ''' Marked Serializable, so it can go through .NET serialization as well as marshalling. Both
    ''' paths use the private byte arrays as the stored form of the text fields.
    ''' </summary>
    <Serializable()> _
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure InstrumentInfo
        Public OrderType As eOrderType
        Public Token As UInteger
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Private _ScripName() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Private _Series() As Byte
        Public _ExpiryDate As Integer
        Public StrikeRate As Single
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Private _OptionType() As Byte
        Public InstType As eInstType

        ''' <summary>
        ''' Maps only Buy and Sell to text. Any other eOrderType value returns an empty string.
        ''' </summary>
        Public Function strOrderType() As String
            If OrderType = eOrderType.Buy Then
                Return "BUY"
            ElseIf OrderType = eOrderType.Sell Then
                Return "SELL"
            End If
            Return ""
        End Function
        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal value As String)
                ' Symbol is fixed at 10 bytes, using the same pad-to-width-plus-one and cut rule
                ' as the other text setters.
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ScripName() As String
            Get
                Return Byte2String(_ScripName)
            End Get
            Set(ByVal value As String)
                ' The scrip name is fixed at 50 bytes. Longer names keep their first 50
                ' characters.
                _ScripName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property

        Public Property Series() As String
            Get
                Return Byte2String(_Series)
            End Get
            Set(ByVal value As String)
                ' Series takes 2 bytes. "EQ" stays "EQ", "A" becomes "A ", and "XYZ" is cut to
                ' "XY".
                _Series = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' The expiry is stored as the Integer from SecondsFrom1980, so an expiry date moves
        ''' through the image as a whole number.
        ''' </summary>
        Public Property ExpiryDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal value As Date)
                _ExpiryDate = SecondsFrom1980(value)
            End Set
        End Property
        Public Property OptionType() As String
            Get
                Return Byte2String(_OptionType)
            End Get
            Set(ByVal value As String)
                _OptionType = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        ''' <summary>
        ''' Nine names, one per value in ToString, in the same order. OrdTyp holds the enum name,
        ''' not the strOrderType text.
        ''' </summary>
        Public Function Header() As String
            Return "OrdTyp,Token,Symbol,ScripName,Series,Expiry,StrikeRate,OptTyp,InstTyp"
        End Function

        Public Overrides Function ToString() As String
            Dim s As New System.Text.StringBuilder
            s.Append(OrderType.ToString()).Append(",").Append(Token).Append(",").Append(Symbol).Append(",").Append(ScripName).Append(",")
            ' The date format uses the current culture, so the month abbreviation depends on the
            ' machine running the code.
            s.Append(Series).Append(",").Append(ExpiryDate.ToString("dd-MMM-yy HH:mm:ss")).Append(",").Append(StrikeRate).Append(",")
            s.Append(OptionType).Append(",").Append(InstType.ToString())
            Return s.ToString()
        End Function

    End Structure

    ''' <summary>
    ''' Spread order image in one-byte-packed sequential layout. Both InstrumentInfo legs are
    ''' embedded inline, so any change to InstrumentInfo's fields also shifts every later field
    ''' here.
    ''' </summary>
    <Serializable()> _
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure SPDOrderRequest
        Public SpdOrdType As eSpdOrdType
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public Leg1Inst As InstrumentInfo
        Public Leg2Inst As InstrumentInfo
        Public UnderlyingType As eUnderlyingType
        Private _QtyType As eQtyType
        Private _Qty As Integer
        ''' <summary>
        ''' Quantity fields are kept private and exposed through plain pass-through properties, with
        ''' no checks on range or sign.
        ''' </summary>
        Private _DiscQty As Integer '>Flag: T:QRY
        Public _LimitPrice As Integer
        Public _TriggerPrice As Integer                                     '>Flag: T:ClientRequest, T: GQPReq 
        ''' <summary>
        ''' Each of these Byte fields backs a Boolean property of the same name, where only 1 reads
        ''' as True. Keeping them as bytes keeps each flag one byte wide in the image.
        ''' </summary>
        Private _AtMarket As Byte                                                '>Flag: T:OrdCanRequest, T:OrdModRequest, T:OrdFreezeRequest, T:QRY
        Private _StopLoss As Byte                                                  '>Flag: T:QRY
        Private _IOC As Byte
        Public ProdType As eProdType
        Private _AfterHours As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        Public ProCli As eProCli
        Public LocalOrderID As UShort
        Private _LocalOrderTime As Integer
        Public BrokerOrderID As ULong
        Private _BrokerOrderTime As Integer
        Public LocalStratID As UShort
        Public StratID As UShort
        ''' <summary>
        ''' Here the status is 20 bytes of text, unlike the Short Status of the trade structures.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Private _Status() As Byte '>Flag: T:RT B:OrderStatus
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> Private _Msg() As Byte '>Flag: T:OrdConfLocal T:RT T:GEx B:Msg
        Private _SLTriggered As Byte                                                    '>Flag:B:IsSLTriggered
        Public ExchOrderID As ULong
        ''' <summary>
        ''' Public raw time values, paired with Date properties that apply the SecondsFrom1980
        ''' conversion.
        ''' </summary>
        Public _ExchOrderTime As Integer
        Public _LastModifiedTime As Integer                            '>Flag:T:OrdModRequest
        Public _LastTradedTime As Integer
        Private _TrdQty As Integer
        Private _PendQty As Integer
        Private _OldQty As Integer
        Public OldBrokerOrderID As ULong
        Public NNFField As Long
        Private _ExPL As Byte
        Private _ExerciseOrd As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Private _SecID() As Byte
        Public TimeInForce As eTimeInForce
        Public MarketLot As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Private _IMOrderID() As Byte
        Private _PreOpen As Byte
        Public _ECIP As UInteger
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _TerminalID() As Byte
        Private _Retry As Byte
        ''' <summary>
        ''' Stored as the Integer from SecondsFrom1980. ValidityDate converts it.
        ''' </summary>
        Public _ValidityDate As Integer            '>Flag: T:OrdLogonBackUpRequest 
        Public ClientType As Short
        Public Property QtyType() As eQtyType
            Get
                ' Unlike the trade structures, this getter also forces MktLot for NSEFO, in
                ' addition to ICEXComm and ACEComm.
                If (Segment = ExchSegment.ICEXComm OrElse Segment = ExchSegment.ACEComm OrElse Segment = ExchSegment.NSEFO) Then
                    Return eQtyType.MktLot
                Else
                    Return _QtyType
                End If
            End Get
            Set(ByVal value As eQtyType)
                _QtyType = value
            End Set
        End Property

        Public Property Qty() As Integer
            Get
                Return _Qty
            End Get
            Set(ByVal value As Integer)
                _Qty = value
            End Set
        End Property
        Public Property DiscQty() As Integer '>Flag: T:QRY
            Get
                Return _DiscQty
            End Get
            Set(ByVal value As Integer)
                _DiscQty = value
            End Set
        End Property
        ''' <summary>
        ''' LimitPrice and TriggerPrice both convert by the record's Segment, so Segment has to be
        ''' set before either one is assigned.
        ''' </summary>
        Public Property LimitPrice() As Single
            Get
                Return Custom.GetPrice(_LimitPrice, Segment)
            End Get
            Set(ByVal value As Single)
                _LimitPrice = Custom.SetPrice(value, Segment)
            End Set
        End Property

        Public Property TriggerPrice() As Single
            Get
                Return Custom.GetPrice(_TriggerPrice, Segment)
            End Get
            Set(ByVal value As Single)
                _TriggerPrice = Custom.SetPrice(value, Segment)
            End Set
        End Property

        Public Property AtMarket() As Boolean
            Get
                Return _AtMarket = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _AtMarket = 1 Else _AtMarket = 0
            End Set
        End Property

        Public Property StopLoss() As Boolean
            Get
                Return _StopLoss = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _StopLoss = 1 Else _StopLoss = 0
            End Set
        End Property

        Public Property IOC() As Boolean
            '-Gets or sets the status of the Immediate Or Cancel instruction. If true, the order request is entered with immediate or cancel
            Get
                Return _IOC = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _IOC = 1 Else _IOC = 0
            End Set
        End Property
        Public Property AfterHours() As Boolean
            '-Gets or sets the status of the AfterHours marker. If true, the order is entered into the after hours market on the exchange
            Get
                Return _AfterHours = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _AfterHours = 1 Else _AfterHours = 0
            End Set
        End Property
        Public Property ClientCode() As String
            '-Gets or sets the Client Code value for the order. This is a character value denoting the client code 
            '(digits or alphanum depending on the exchange)
            Get
                ' These text getters use Byte2String instead of the decode, strip-NUL and trim
                ' sequence of TradeReqConf, so how padding is treated on read depends on
                ' Byte2String.
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OrderRequesterCode() As String
            '-Gets or sets the Order Requester Code for the specific order. This is an alphanumeric code for each specific 
            'user requesting orders / firm. This is mandatory for CTCL orders on the Bombay Exchange. If it is any non - 
            'blank characters, it is considered a CTCL Order. If blank, it is considered to be a broking 
            'house order
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property LocalOrderTime() As Date
            '-Gets or sets the local order time
            Get
                Return SecondsFrom1980ToDt(_LocalOrderTime)
            End Get
            Set(ByVal value As Date)
                _LocalOrderTime = SecondsFrom1980(value)
            End Set
        End Property

        Public Property BrokerOrderTime() As Date '>Flag: T:RT
            '-Gets or sets the broker order time
            Get
                Return SecondsFrom1980ToDt(_BrokerOrderTime)
            End Get
            Set(ByVal value As Date)
                _BrokerOrderTime = SecondsFrom1980(value)
            End Set
        End Property
        Public Property Status() As String '>Flag: T:RT B:OrderStatus
            '-Gets or sets the current status for the order request (one of MetConstants.stOpen, stComplete, stRejected).
            Get
                Return Byte2String(_Status)
            End Get
            Set(ByVal value As String)
                ' Status text is fixed at 20 characters. Longer text is cut and shorter text is
                ' space-padded.
                _Status = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property Msg() As String '>Flag: T:OrdConfLocal T:RT T:GEx B:Msg
            '-Gets or sets the last status message for this order as given by the trading server
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property SLTriggered() As Boolean
            '-Used to store whether the SL condition has already been met for Priced Orders. If this is true, Order will be moved to 'Active' Condition
            Get
                Return _SLTriggered = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _SLTriggered = 1 Else _SLTriggered = 0
            End Set
        End Property

        Public Property ExchOrderTime() As Date
            '-Gets or sets the exchange order time
            Get
                Return SecondsFrom1980ToDt(_ExchOrderTime)
            End Get
            Set(ByVal value As Date)
                _ExchOrderTime = SecondsFrom1980(value)
            End Set
        End Property
        Public Property LastModifiedTime() As Date                                       '>Flag:T:OrdModRequest
            '-Gets or sets the time of the last modification of the order
            Get
                Return SecondsFrom1980ToDt(_LastModifiedTime)
            End Get
            Set(ByVal value As Date)
                _LastModifiedTime = SecondsFrom1980(value)
            End Set
        End Property
        Public Property LastTradedTime() As Date                                                                     '>Flag:T:QRY
            Get
                Return SecondsFrom1980ToDt(_LastTradedTime)
            End Get
            Set(ByVal value As Date)
                _LastTradedTime = SecondsFrom1980(value)
            End Set
        End Property

        Public Property TrdQty() As Integer
            '-Gets or sets the last traded quantity in the order
            Get
                Return _TrdQty
            End Get
            Set(ByVal value As Integer)
                _TrdQty = value
            End Set
        End Property
        Public Property PendQty() As Integer      '>Flag:T:QRY
            '-Gets or sets the pending quantity in the order
            Get
                Return _PendQty
            End Get
            Set(ByVal value As Integer)
                _PendQty = value
            End Set
        End Property

        Public Property OldQty() As Integer
            '-Gets or sets the old quantity in the order during a modification request (when a modify request fails over to a cancel
            'and reentry request during the trans-exchange period)
            Get
                Return _OldQty
            End Get
            Set(ByVal value As Integer)
                _OldQty = value
            End Set
        End Property
        Public Property ExPL() As Boolean                                                                       '>Flag:T:QRY
            Get
                Return _ExPL = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _ExPL = 1 Else _ExPL = 0
            End Set
        End Property
        Public ReadOnly Property sExPL() As String
            Get
                ' Reads the raw byte directly and returns "Y" only for 1, giving the same result
                ' as ExPL in text form.
                If _ExPL = 1 Then Return "Y" Else Return "N"
            End Get
        End Property
        Public Property ExerciseOrd() As Boolean
            Get
                Return _ExerciseOrd = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _ExerciseOrd = 1 Else _ExerciseOrd = 0
            End Set
        End Property
        Public Property SecID() As String
            Get
                Return Byte2String(_SecID)
            End Get
            Set(ByVal value As String)
                ' SecID and IMOrderID are both 20 bytes wide, padded and cut like the other codes.
                _SecID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property IMOrderID() As String                                                                       '>Flag:T:QRY
            Get
                Return Byte2String(_IMOrderID)
            End Get
            Set(ByVal value As String)
                _IMOrderID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property PreOpen() As Boolean
            Get
                Return _PreOpen = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _PreOpen = 1 Else _PreOpen = 0
            End Set
        End Property
        Public Property ECIP() As String
            '-Gets or sets the numeric IP address of the computer from which this order was initially entered
            Get
                Return New System.Net.IPAddress(_ECIP).ToString
            End Get
            Set(ByVal value As String)
                ' The address text goes through GetIPAddress, and the getter formats the stored
                ' number with System.Net.IPAddress, lowest byte first.
                _ECIP = GetIPAddress(value)
            End Set
        End Property
        Public Property TerminalID() As String
            '>Flag: T:ClientRequest T:RequestID
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal value As String)
                ' TerminalID is 10 bytes here, as in TradeReqConf.
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Retry() As Boolean                            '>Flag: T:ClientRequest T:RequestID
            '-Gets or sets whether this is a retry request for this order. (This is used during ECIP negotiations)
            Get
                Return _Retry = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _Retry = 1 Else _Retry = 0
            End Set
        End Property
        Public Property ValidityDate() As Date '>Flag: T:OrdLogonBackUpRequest 
            '-Gets or sets The Last Validity Date of Order
            Get
                Return SecondsFrom1980ToDt(_ValidityDate)
            End Get
            Set(ByVal value As Date)
                _ValidityDate = SecondsFrom1980(value)
            End Set
        End Property
        ''' <summary>
        ''' The leading comma leaves an unnamed first column for the timestamp that ToString writes
        ''' first. Each leg contributes its nine InstrumentInfo names, and AppendLine ends the
        ''' header with a line break.
        ''' </summary>
        Public Function Header() As String
            Dim s As New Text.StringBuilder
            s.Append(",SpdOrdType,ReqType,Segment,").Append(Leg1Inst.Header).Append(",").Append(Leg2Inst.Header).Append(",UndType")
            s.Append(",QtyType,Qty,DiscQty,LimitPr,")
            s.Append("TrigPr,AtMkt,SL,IOC,ProdType,AfterHrs,ClientCode,OrdReqCode,ProCli,LOI,LOrdTime,BOI,BrOrdTime,LSI,StratID,Status,")
            s.Append("Message,SLTrig,EOI,ExchOrdTime,LastModfTime,LastTrdTime,TrdQty,PendQty,OldQty,OldBOI,NNFField,ExPL,ExerOrd,SecID,")
            s.AppendLine("TIF,MktLot,IMOrdID,PreOpen,ECIP,TerminalID,Retry,ValidtyDt,ClientType")
            Return s.ToString
        End Function

        Public Overrides Function ToString() As String
            Dim sb As New System.Text.StringBuilder
            ' The first column is the clock time when ToString runs, not a time stored in the
            ' order, so two calls on the same record give different lines.
            sb.Append(Now.ToString("dd-MMM-yy HH:mm:ss.fff")).Append(",")
            sb.Append(SpdOrdType.ToString).Append(",").Append(ReqType.ToString()).Append(",").Append(Segment.ToString()).Append(",")
            sb.Append(Leg1Inst.ToString).Append(",").Append(Leg2Inst.ToString).Append(",").Append(UnderlyingType.ToString).Append(",")
            ' QtyType is read through the property, so for ICEXComm, ACEComm and NSEFO the line
            ' shows MktLot even when another value was stored.
            sb.Append(QtyType.ToString).Append(",").Append(Qty).Append(",").Append(DiscQty).Append(",")
            sb.Append(LimitPrice).Append(",").Append(TriggerPrice).Append(",")
            ' Each Boolean flag is written as Y or N, in the same position as its Header name.
            If AtMarket Then sb.Append("Y") Else sb.Append("N")
            sb.Append(",")
            If StopLoss Then sb.Append("Y") Else sb.Append("N")
            sb.Append(",")
            If IOC Then sb.Append("Y") Else sb.Append("N")
            sb.Append(",").Append(ProdType.ToString).Append(",")
            If AfterHours Then sb.Append("Y") Else sb.Append("N")
            sb.Append(",").Append(ClientCode).Append(",").Append(OrderRequesterCode).Append(",").Append(ProCli.ToString).Append(",")
            ' Times are formatted without milliseconds, although the leading timestamp includes
            ' them.
            sb.Append(LocalOrderID).Append(",").Append(LocalOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            sb.Append(BrokerOrderID).Append(",").Append(BrokerOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            sb.Append(LocalStratID).Append(",").Append(StratID).Append(",").Append(Status).Append(",").Append(Msg).Append(",")
            If SLTriggered Then sb.Append("Y") Else sb.Append("N")
            sb.Append(",").Append(ExchOrderID).Append(",").Append(ExchOrderTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            sb.Append(LastModifiedTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            sb.Append(LastTradedTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            sb.Append(TrdQty).Append(",").Append(PendQty).Append(",").Append(OldQty).Append(",").Append(OldBrokerOrderID).Append(",")
            sb.Append(NNFField).Append(",")
            If ExPL Then sb.Append("Y") Else sb.Append("N")
            sb.Append(",")
            If ExerciseOrd Then sb.Append("Y") Else sb.Append("N")
            sb.Append(",").Append(SecID).Append(",").Append(TimeInForce.ToString).Append(",").Append(MarketLot).Append(",").Append(IMOrderID).Append(",")
            If PreOpen Then sb.Append("Y") Else sb.Append("N")
            sb.Append(",").Append(ECIP).Append(",").Append(TerminalID).Append(",")
            If Retry Then sb.Append("Y") Else sb.Append("N")
            ' The line ends with a comma after ClientType, so it carries one empty trailing field
            ' that Header does not name.
            sb.Append(",").Append(ValidityDate.ToString("dd-MMM-yy HH:mm:ss")).Append(",").Append(ClientType).Append(",")
            Return sb.ToString
        End Function
    End Structure
#End Region
End Module
