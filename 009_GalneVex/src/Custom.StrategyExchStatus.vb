' Defines fixed-layout binary message structures. Each one is marshalled with Pack:=1, so the
' declared field order and sizes alone set the byte image, with no padding. Text is kept in
' fixed-length ASCII byte arrays behind String properties. They pad or cut on write, and strip
' NULs and outer spaces on read. Prices and ratios are kept as scaled integers behind Single
' properties, and times as integers behind Date properties that convert through the
' SecondsFrom1980 helper pair. MkttoLimit and DAWatch1 scale prices through GetPrice/SetPrice
' keyed on their own Segment, so Segment must be assigned before those prices are written or read.
Imports System.Runtime.InteropServices
Imports System.Text
Imports GalneVex.mdlNMStructFIX
Imports ClassLibrary.mdlCommon
Partial Public Module Custom
    Partial Public Structure ExchMsgs
        ''' <summary>
        ''' Shows the packed _MsgDT field as a Date by converting through SecondsFrom1980ToDt on
        ''' read and SecondsFrom1980 on write.
        ''' </summary>
        Public Property MsgDT() As Date
            Get
                Return SecondsFrom1980ToDt(_MsgDT)
            End Get
            Set(ByVal value As Date)
                ' The helper result passes through CUInt, so a date that converts to a negative
                ' count raises OverflowException before anything is stored.
                _MsgDT = CUInt(SecondsFrom1980(value))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Field order is the wire order: the segment, the 4-byte token, 240 message bytes, the time
    ''' integer, then the two status enums, each sized by its underlying type.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SecStatus
        Dim Segment As ExchSegment
        Dim Token As UInteger
        ''' <summary>
        ''' Holds exactly 240 ASCII bytes when written through Msg, and is Nothing in a
        ''' default-constructed value until it is set or unmarshalled.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=240)> Dim _Msg() As Byte
        Dim _MsgDT As Integer
        Dim SecTrdgStatus As eSecurityTradingStatus
        Dim SecTrdgEvent As eSecurityTradingEvent

        Public Property Msg() As String
            Get
                ' Decodes all 240 bytes, removes embedded NULs and then trims spaces, so a
                ' space-padded "OPEN" comes back as "OPEN".
                Return Trim(Encoding.ASCII.GetString(_Msg).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Padding to 241 characters first guarantees the string is longer than 240, so
                ' Remove(240) never throws and always leaves exactly 240 characters. A
                ' 300-character value keeps only its first 240. Non-ASCII characters encode as
                ' '?'. A Nothing value fails on PadRight.
                _Msg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(241).Remove(240))
            End Set
        End Property
        Public Property MsgDT() As Date
            Get
                Return SecondsFrom1980ToDt(_MsgDT)
            End Get
            Set(ByVal value As Date)
                ' Same conversion as ExchMsgs.MsgDT, so a negative helper result raises
                ' OverflowException in CUInt.
                _MsgDT = CUInt(SecondsFrom1980(value))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' The Int16 flag comes first, followed by one inline HOMsgsStruct.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure AllHOMsgsResponse
        Private _DownloadComplete As Int16
        ''' <summary>
        ''' SizeConst:=1 reserves room for exactly one HOMsgsStruct in the layout, whatever length
        ''' the managed array has.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Public Msgs() As HOMsgsStruct
        Public Property DownloadComplete() As Boolean
            Get
                ' Only the value 1 reads as True, and any other stored value, including 0 or
                ' garbage, reads as False.
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then : _DownloadComplete = 1 : Else : _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' MsgDT here is a raw integer with no Date wrapper, so callers convert it themselves.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure HOMsgsStruct
        Public MsgDT As Integer
        Public ExchType As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=254)> Private _CallMsg() As Byte
#Region "Property"
        Public Property CallMsg() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CallMsg).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Writes exactly 254 ASCII bytes. Padding to 255 keeps Remove(254) in range for
                ' short input, and longer input is cut to 254.
                _CallMsg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(255).Remove(254))
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Packed as a 2-byte type, a 4-byte time integer and a 1024-byte text body.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure USERMSG
        Public MsgType As Int16
        Public MsgDT As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1024)> Private _CallMsg() As Byte
#Region "Property"
        Public Property CallMsg() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CallMsg).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The parameter is reassigned to a string of exactly 1024 characters, either
                ' space-padded or cut, so GetBytes yields exactly 1024 bytes.
                value = value.PadRight(1025).Remove(1024)
                _CallMsg = System.Text.Encoding.ASCII.GetBytes(value)
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Packed as a 4-byte token, 20 symbol bytes, two 8-byte integers and a 4-byte scaled close
    ''' price.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Constituent
        Dim Token As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _Symbol() As Byte
        ''' <summary>
        ''' Long is Int64, so this field takes 8 bytes in the layout.
        ''' </summary>
        Dim OSShares As Long
        Private _FF As Int64
        Private _PClose As Int32
        Public Property Symbol() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Symbol).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        ''' <summary>
        ''' Scaled by 10000 rather than 100: a stored 4567 reads as 0.4567.
        ''' </summary>
        Public Property FF() As Single
            Get
                Return _FF / 10000
            End Get
            Set(ByVal value As Single)
                ' CLng rounds to the nearest integer, with ties going to even. 0.45675 * 10000
                ' therefore stores about 4567 or 4568, depending on the Single rounding of the
                ' product.
                _FF = CLng(value * 10000)
            End Set
        End Property
        ''' <summary>
        ''' Stored in hundredths, so a stored 12345 reads back as 123.45.
        ''' </summary>
        Public Property PClose() As Single
            Get
                Return _PClose / 100
            End Get
            Set(ByVal value As Single)
                ' 123.45 as Single times 100 gives about 12344.9999, and CInt rounds that to
                ' 12345, so two-decimal values survive the round trip. A third decimal is lost.
                _PClose = CInt(value * 100)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Packs a 20-byte symbol with a strike in hundredths, for example strike 1500.5 stored as
    ''' 150050.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure RequestToken
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _Symbol() As Byte
        Private _StrikeRate As Int32
        Public Property Symbol() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Symbol).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property StrikeRate() As Single
            Get
                Return _StrikeRate / 100
            End Get
            Set(ByVal value As Single)
                _StrikeRate = CInt(value * 100)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Packs a 4-byte token, a single option-type byte and a strike in hundredths, for 9 bytes in
    ''' total.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ResponseToken
        Dim Token As UInteger
        Private _OptTyp As Byte
        Private _StrikeRate As Int32
        ''' <summary>
        ''' The option type is one byte, mapped through Chr and Asc, so only characters whose code
        ''' fits in a byte can be stored.
        ''' </summary>
        Public Property OptTyp() As Char
            Get
                Return Chr(_OptTyp)
            End Get
            Set(ByVal value As Char)
                _OptTyp = Asc(value)
            End Set
        End Property
        Public Property StrikeRate() As Single
            Get
                Return (_StrikeRate / 100)
            End Get
            Set(ByVal value As Single)
                _StrikeRate = CInt(value * 100)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' The layout order is the 10-byte client code, two UInt16 IDs, three Int32 values, then the
    ''' two enums, followed by the two UInt64 fields declared after the properties.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure StratOrder
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public LocalID As UInt16
        Public StrategyID As UInt16
        Private _Arbitrage As Int32
        Private _ExitArb As Int32
        ''' <summary>
        ''' The raw time integer is public alongside the TransactTime property, so it can be read
        ''' without the Date conversion.
        ''' </summary>
        Public _TransactTime As Int32
        Public OrderType As eOrderType
        Public ProCli As Custom.eProCli
#Region "Property"
        Public Property ClientCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The client code is cut or space-padded to exactly 10 ASCII bytes.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Arbitrage() As Single
            Get
                Return _Arbitrage / 100
            End Get
            Set(ByVal value As Single)
                ' Arbitrage is stored in hundredths, so 2.5 stores 250. Negative values are
                ' allowed because the field is a signed Int32.
                _Arbitrage = CInt(value * 100)
            End Set
        End Property
        Public Property ExitArb() As Single
            Get
                Return _ExitArb / 100
            End Get
            Set(ByVal value As Single)
                _ExitArb = CInt(value * 100)
            End Set
        End Property
        Public Property TransactTime() As Date
            Get
                Return SecondsFrom1980ToDt(_TransactTime)
            End Get
            Set(ByVal value As Date)
                ' The helper result is stored directly in the signed field, without the CUInt step
                ' used by the MsgDT setters.
                _TransactTime = SecondsFrom1980(value)
            End Set
        End Property
#End Region
        ''' <summary>
        ''' Properties take no space in the layout, so these two 8-byte fields come straight after
        ''' ProCli in the marshalled image.
        ''' </summary>
        Public UserInfoNC As UInt64
        Public UserInfoND As UInt64
    End Structure
    ''' <summary>
    ''' Packed as token, 10-byte symbol, 2-byte series, raw expiry integer, quantity and a rate in
    ''' hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure OrderDet
        Dim Token As UInteger
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Series() As Byte
        ''' <summary>
        ''' Raw time integer behind the ExpiryDate property, using the same SecondsFrom1980
        ''' conversion as the other time fields.
        ''' </summary>
        Dim _ExpiryDate As Integer
        Dim Qty As Integer
        Private _Rate As Int32
#Region "Property"
        Public Property Symbol() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Symbol).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Series() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Series).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' A two-character series such as "EQ" becomes "EQ " and then "EQ", and a
                ' one-character value is space-padded to two bytes.
                _Series = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property ExpiryDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal value As Date)
                _ExpiryDate = SecondsFrom1980(value)
            End Set
        End Property
        Public Property Rate() As Single
            Get
                Return _Rate / 100
            End Get
            Set(ByVal value As Single)
                ' Rate uses hundredths: 99.95 stores 9995, and CInt rounds any extra precision to
                ' the nearest cent.
                _Rate = CInt(value * 100)
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Pairs a strategy ID with an achieved arbitrage value in hundredths, for 6 packed bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure NiftyTradeConf
        Dim StrategyID As UInt16
        Private _ActualArb As Int32
        Public Property ActualArb() As Single
            Get
                Return _ActualArb / 100
            End Get
            Set(ByVal value As Single)
                _ActualArb = CInt(value * 100)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Carries a fixed block of cNOOFRECS StratDetail records followed by the Int16 completion
    ''' flag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure StratReportRes
        ''' <summary>
        ''' A Const takes no space in the layout, but it sets the SizeConst of Data, so changing it
        ''' changes the message size.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 15
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As StratDetail
        ''' <summary>
        ''' Placed after the record block, so its offset depends on the size of StratDetail times
        ''' cNOOFRECS.
        ''' </summary>
        Private _DownloadComplete As Int16
        Public Property DownloadComplete() As Boolean
            Get
                ' Only a stored 1 reads as True.
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then : _DownloadComplete = 1 : Else : _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Packed as client code, strategy ID, time, the two scaled arbitrage values, token, an Int16
    ''' status and a 255-byte reason text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure StratDetail
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Dim StrategyID As UInt16
        Dim _TransactTime As Int32
        Private _Arbitrage As Int32
        Private _ExitArb As Int32
        Dim Token As UInteger
        Dim Status As Int16
        ''' <summary>
        ''' The reason text occupies 255 bytes, which is the largest text field in the record.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Reason() As Byte
#Region "Property"
        Public Property ClientCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Arbitrage() As Single
            Get
                Return _Arbitrage / 100
            End Get
            Set(ByVal value As Single)
                _Arbitrage = CInt(value * 100)
            End Set
        End Property
        Public Property ExitArb() As Single
            Get
                Return _ExitArb / 100
            End Get
            Set(ByVal value As Single)
                _ExitArb = CInt(value * 100)
            End Set
        End Property
        Public Property TransactTime() As Date
            Get
                Return SecondsFrom1980ToDt(_TransactTime)
            End Get
            Set(ByVal value As Date)
                _TransactTime = SecondsFrom1980(value)
            End Set
        End Property
        Public Property Reason() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Reason).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Padding to 256 keeps Remove(255) in range, so the setter always produces exactly
                ' 255 ASCII bytes.
                _Reason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(256).Remove(255))
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Carries only a strategy ID and the new exit arbitrage in hundredths, 6 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure UpdExitArb
        Public StrategyID As UInt16
        Private _ExitArb As Int32
        Public Property ExitArb() As Single
            Get
                Return _ExitArb / 100
            End Get
            Set(ByVal value As Single)
                _ExitArb = CInt(value * 100)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Pairs a 10-byte commodity text with a last rate in hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ICEXWQData
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Comm() As Byte
        Private _LastRate As Int32
#Region "Property"
        Public Property Comm() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Comm).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _Comm = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property LastRate() As Single
            Get
                Return _LastRate / 100
            End Get
            Set(ByVal value As Single)
                _LastRate = CInt(value * 100)
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Holds a key, a bit mask of segment flags and three 15-byte ID texts.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ExchStatus
        Public iKey As Integer
        Public Exchallwd As UInteger
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _BSEIMLID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _NCDEXID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _MCXCOMMID() As Byte

        ''' <summary>
        ''' Default indexed property, so callers can write status(segment) to read or set the flag
        ''' bit for that segment.
        ''' </summary>
        Default Public Property Open(ByVal Segment As ExchSegment) As Boolean
            Get
                ' The mask bit is 2 raised to the segment number: segment 3 gives CInt(8.0) = 8.
                ' The And result is then converted to Boolean, so any nonzero result reads True.
                Return Exchallwd And CInt(2 ^ Segment)
            End Get
            Set(ByVal value As Boolean)
                ' Passes the current word, the bit value 2^Segment and the new flag to
                ' Convert2UInt32, and stores the word it returns.
                Exchallwd = Convert2UInt32(Exchallwd, 2 ^ Segment, value)
            End Set
        End Property
#Region "Property"
        Public Property BSEIMLID() As String
            Get
                ' Returns "" when the array was never set or unmarshalled, because a default
                ' structure holds Nothing in this field and GetString would throw on Nothing.
                If Not IsNothing(_BSEIMLID) Then
                    Return Trim(Encoding.ASCII.GetString(_BSEIMLID).Replace(Chr(0), ""))
                Else : Return ""
                End If
            End Get
            Set(ByVal value As String)
                ' Each ID is cut or space-padded to exactly 15 ASCII bytes.
                _BSEIMLID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property
        Public Property NCDEXID() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_NCDEXID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _NCDEXID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property
        Public Property MCXCOMMID() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_MCXCOMMID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _MCXCOMMID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Packs a segment with a one-byte Boolean flag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ExchLogoff
        Public Segment As ExchSegment
        Private _PlayFile As Byte
#Region "Property"
        Public Property PlayFile() As Boolean
            Get
                ' Only a stored 1 reads as True.
                Return _PlayFile = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then : _PlayFile = 1 : Else : _PlayFile = 0
                End If
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Layout order is segment, token, two UInt64 order numbers, the raw trade price, then the text
    ''' fields interleaved with the Int16 client type.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure MkttoLimit
        Public Segment As ExchSegment
        Public Token As UInteger
        Public ExchOrderID As UInt64
        Public BrokerOrderID As UInt64
        ''' <summary>
        ''' The scale of this raw value depends on Segment through GetPrice and SetPrice, so it is
        ''' not a fixed hundredths value.
        ''' </summary>
        Public _TrdPrice As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        Public ClientType As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _IMOrderID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Owner() As Byte
#Region "Property"
        Public Property TrdPrice() As Single
            Get
                ' Reads the current Segment at each call, so changing Segment afterwards changes
                ' the price this returns for the same raw value.
                Return GetPrice(_TrdPrice, Segment)
            End Get
            Set(ByVal value As Single)
                ' Uses whatever Segment holds at that moment, so Segment must be assigned before
                ' the price.
                _TrdPrice = SetPrice(value, Segment)
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                ' Decodes through Byte2String instead of the inline GetString/Replace/Trim pattern
                ' used in the other structures.
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property IMOrderID() As String
            Get
                Return Byte2String(_IMOrderID)
            End Get
            Set(ByVal value As String)
                ' The order ID field is 20 bytes wide. Padding to 21 keeps Remove(20) valid for
                ' shorter input.
                _IMOrderID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property Owner() As String
            Get
                Return Byte2String(_Owner)
            End Get
            Set(ByVal value As String)
                _Owner = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
#End Region
        ''' <summary>
        ''' Builds one comma-separated row whose columns follow the Header order, beginning with a
        ''' timestamp column.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim f As New StringBuilder
            ' The timestamp is the moment ToString runs, taken from Now, not any time stored in
            ' the record.
            f.Append(Now.ToString("dd-MMM-yy HH:mm:ss.ffff")).Append(",")
            f.Append(CInt(Segment)).Append(",").Append(Token).Append(",").Append(ExchOrderID).Append(",").Append(BrokerOrderID).Append(",")
            ' TrdPrice goes through GetPrice, so the row shows the segment-scaled price, not the
            ' raw integer.
            f.Append(TrdPrice).Append(",").Append(ClientCode).Append(",").Append(OrderRequesterCode).Append(",").Append(ClientType)
            f.Append(",").Append(IMOrderID).Append(",").Append(Owner)
            Return f.ToString()
        End Function
        Public Function Header() As String
            Dim f As New StringBuilder
            ' The leading comma leaves the first column for the timestamp that ToString writes
            ' first. AppendLine ends the header with a newline, which ToString does not do for its
            ' rows.
            f.AppendLine(",Segment,Token,ExchOrdID,BrkOrdID,TrdPrice,ClientCode,OrdReqCode,ClientType,IMOrderID,Owner")
            Return f.ToString()
        End Function
    End Structure
    ''' <summary>
    ''' Packs a segment with a time integer read through SecondsFrom1980ToDt.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ExchTime
        Public Seg As ExchSegment
        Public _SyncTime As Integer
        Public Property SyncTime() As Date
            Get
                Return SecondsFrom1980ToDt(_SyncTime)
            End Get
            Set(ByVal value As Date)
                _SyncTime = SecondsFrom1980(value)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Packs token, segment, an unsigned time and an unsigned segment-scaled last rate.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DAWatch1
        Public Token As UInteger
        Public Segment As ExchSegment
        Public _Time As UInteger
        Private _LastRate As UInteger
#Region "Property"
        Public Property Time() As Date
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal value As Date)
                ' The helper result is stored in an unsigned field, so it must be non-negative.
                _Time = SecondsFrom1980(value)
            End Set
        End Property
        Public Property LastRate() As Single
            Get
                Return GetPrice(_LastRate, Segment)
            End Get
            Set(ByVal value As Single)
                ' The scaled result lands in a UInteger, so Segment must be set first and the
                ' scaled price must not be negative.
                _LastRate = SetPrice(value, Segment)
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Packs token, market lot and three unsigned rates in hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ARBData
        Public Token As UInteger
        Public MktLot As Integer
        Private _LastRate As UInteger
        Private _BuyAvgRate As UInteger
        Private _SellAvgRate As UInteger
#Region "Property"
        Public Property LastRate() As Single
            Get
                Return _LastRate / 100
            End Get
            Set(ByVal value As Single)
                ' CUInt raises OverflowException for negative input, so none of these three rates
                ' can hold a negative value.
                _LastRate = CUInt(value * 100)
            End Set
        End Property
        Public Property BuyAvgRate() As Single
            Get
                Return _BuyAvgRate / 100
            End Get
            Set(ByVal value As Single)
                _BuyAvgRate = CUInt(value * 100)
            End Set
        End Property
        Public Property SellAvgRate() As Single
            Get
                Return _SellAvgRate / 100
            End Get
            Set(ByVal value As Single)
                _SellAvgRate = CUInt(value * 100)
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' One price level: an unsigned quantity and an unsigned price in hundredths. 250.75 stores
    ''' 25075.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ARBBest5
        Public Qty As UInteger
        Private _Price As UInteger
        Public Property Price() As Single
            Get
                Return _Price / 100
            End Get
            Set(ByVal value As Single)
                _Price = CUInt(value * 100)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Packs scrip code, a 100-byte company name, an 8-byte capital figure and a freeze quantity.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SecInfo
        Public ScripCode As UInteger
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _CoName() As Byte
        Public IssCap As UInt64
        Public QtyFrz As Integer
        Public Property CoName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CoName).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Padding to 101 keeps Remove(100) in range, so exactly 100 ASCII bytes are
                ' written.
                _CoName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Partial Public Structure ContractDesc
#Region "Embedded variables"
        ''' <summary>
        ''' Every field below, including the public raw ones, is part of the packed layout in this
        ''' order. Inserting, removing or resizing any field moves every later offset.
        ''' </summary>
        Public ScripCode As UInteger
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _Name() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _Information() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ULAsset() As Byte
        ''' <summary>
        ''' Raw contract dates are public and sit beside the ContStartDt and ContEndDt Date
        ''' properties, which convert through SecondsFrom1980.
        ''' </summary>
        Public _ContStartDt As Int32
        Public _ContEndDt As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _CommGrp() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _DeliveryUnit() As Byte
        Public DeliverableQty As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _TradingCurrency() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _SettingCurrency() As Byte
        ''' <summary>
        ''' Base price is held in hundredths and exposed through BasePrice. PriceTick and the margin
        ''' fields below have no properties here.
        ''' </summary>
        Private _BasePrice As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _QuotationUnit() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _TradingLot() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _TradingUnit() As Byte
        Private _PriceTick As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _DPR() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _LifeTimePriceRange() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _MktLot() As Byte
        ''' <summary>
        ''' The numerator and denominator pairs are passed through raw, with no scaling applied
        ''' here.
        ''' </summary>
        Public PriceNumerator As UInt32
        Public PriceDenominator As UInt32
        Public GeneralNumerator As UInt32
        Public GeneralDenominator As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _PriceQuotation() As Byte
        Public _TFTStatus As Byte
        Private _InitMargin As UInt32
        Private _CSBenefit As UInt32
        Public _InitBuyMargin As Integer
        Public _InitSellMargin As Integer
        Public _OtherBuyMargin As Integer
        Public _OtherSellMargin As Integer
        Private _DelvMargin As UInt32
        Private _RegMargin As UInt32
        Private _AddMargin As UInt32
        Private _LongMargin As UInt32
        Private _ShrtMargin As UInt32
        Public Multiplier As UInt32

        ''' <summary>
        ''' A single byte in the layout. Fields of one byte and of four bytes alternate here, and
        ''' with Pack:=1 no padding is inserted between them.
        ''' </summary>
        Public _IMSpdBenefit As Byte
        Public MaxOrderSize As Integer
        Public MaxOrderValue As Integer
        ''' <summary>
        ''' These four date-like fields are unsigned raw integers with no Date wrappers.
        ''' </summary>
        Public _TenderStartDate As UInt32
        Public _TenderEndDate As UInt32
        Public _DeliveryStartDate As UInt32
        Public _DeliveryEndDate As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _Specification() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _LifeTimePR() As Byte
        Public Near_Month_Inst As Integer
        Public Far_Month_Inst As Integer
        Public _ExerciseStartDate As UInt32
        Public _ExerciseEndDate As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _Location() As Byte

        ''' <summary>
        ''' The last fields are three quantities and a private margin value, closing the record.
        ''' </summary>
        Public BoardLotQty As Integer
        Public MinLotQty As Integer
        Public FreezeQty As Integer
        Private _Margin As UInt32
#End Region
#Region "Property"
        Public Property Name() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Name).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The name is cut or space-padded to exactly 25 ASCII bytes. Padding to 26 keeps
                ' Remove(25) valid.
                _Name = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property
        Public Property Information() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Information).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Writes exactly 40 bytes; longer text keeps only its first 40 characters.
                _Information = System.Text.Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
        Public Property ULAsset() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ULAsset).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ULAsset = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ContStartDt() As Date
            Get
                Return SecondsFrom1980ToDt(_ContStartDt)
            End Get
            Set(ByVal value As Date)
                _ContStartDt = SecondsFrom1980(value)
            End Set
        End Property
        Public Property ContEndDt() As Date
            Get
                Return SecondsFrom1980ToDt(_ContEndDt)
            End Get
            Set(ByVal value As Date)
                _ContEndDt = SecondsFrom1980(value)
            End Set
        End Property
        Public Property CommGrp() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CommGrp).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _CommGrp = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property DeliveryUnit() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_DeliveryUnit).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' The delivery unit field is only 5 bytes wide, so longer unit text is cut to 5
                ' characters.
                _DeliveryUnit = System.Text.Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property TradingCurrency() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TradingCurrency).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' Both currency fields are 12 bytes wide, and each is padded to 13 so Remove(12)
                ' stays in range.
                _TradingCurrency = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property SettingCurrency() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_SettingCurrency).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _SettingCurrency = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property BasePrice() As Single
            Get
                ' Reads hundredths, so a stored 5000 returns 50.0.
                Return _BasePrice / 100
            End Get
            Set(ByVal value As Single)
                ' The product is rounded to Integer and then stored into the UInt32 field, so 50.0
                ' stores 5000.
                _BasePrice = CType(value * 100, Integer)
            End Set
        End Property
        Public Property QuotationUnit() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_QuotationUnit).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _QuotationUnit = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property TradingLot() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TradingLot).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _TradingLot = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property TradingUnit() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TradingUnit).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _TradingUnit = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
#End Region
    End Structure
End Module
