' Declares, inside the Custom module and only when CLIENT_COMM is 0, fixed-layout records that are
' marshalled to and from byte packets for requests, replies and broadcasts, plus enums such as
' ExchSegment that select segments. Structures with Pack:=1 lay their fields end to end with no
' padding, so field order and type widths fix the byte image and must match the peer exactly.
' Fixed-size arrays and strings are kept as byte arrays sized by MarshalAs SizeConst. Public
' properties convert those buffers, raw integer dates, prices and 0/1 flags to .NET types through
' helpers such as String2Byte, Byte2String, dt2days, days2dt, dt2secs, secs2dt, GetPrice and
' SetPrice. A few structures without a layout attribute, such as ImageDet and FuncResponse, hold
' reference fields, so they have no fixed byte image.
#If CLIENT_COMM = 0 Then
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports ClassLibrary
Imports System.Drawing
Imports mdlNCStructures


Partial Public Module Custom

    ''' <summary>
    ''' Carries a block of 500 master detail records, and Details must be allocated at 500 elements
    ''' before marshalling, however many records are real.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
   Public Structure FNOMasterDet
        Const cNOOFRECS As Integer = 500

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
        Public Details() As FNOMasterDetArray

    End Structure

    '************** 
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure FNOMasterSumm
        Const cNOOFRECS As Integer = 500
        ''' <summary>
        ''' Segment comes before the array, so the byte image starts with the 4-byte segment value
        ''' and then 500 summary records.
        ''' </summary>
        Public Segment As ExchSegment
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
         Public Details() As FNOMasterSummArray
    End Structure

    '    ************** 
    '    Structures for making a common MsgRequest Sub
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GroupTokensReq
        ''' <summary>
        ''' VB Long is 8 bytes, so this whole request is 8 bytes on the wire.
        ''' </summary>
        Public GroupCode As Long
    End Structure

    '    ************** 
    <Serializable(), StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GroupTokensReqMult
        ''' <summary>
        ''' Always marshals 100 group codes, or 800 bytes, and unfilled slots still travel.
        ''' </summary>
        Const cNOOFRECS As Integer = 100
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
       Public GroupCode() As Long

    End Structure

    '    ************** 
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure FNOScripDetailRequest
        ''' <summary>
        ''' 100 UInteger scrip codes make a 400-byte body, and the array must be created at that
        ''' length before marshalling.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> _
        Public ScripCode() As UInteger
    End Structure

    '    Structures for making a common MsgReply Function
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure FNOScripDetailResponse
        <MarshalAs(UnmanagedType.Struct)> _
        Public ScripData As ScripDetails
    End Structure

    '*********
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Public Structure ChgProdTypeReq
        ''' <summary>
        ''' Pairs a full order request with the product type to change it to, and the order's bytes
        ''' come first.
        ''' </summary>
        Public Ord As OrderRequest
        Public ProdType As eProdType
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BrokerPublicKey
        ''' <summary>
        ''' The key travels in a fixed-length byte buffer, so the array must be exactly that size
        ''' whatever the length of the key material.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1445)> _
        Public PublicKey() As Byte
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure HighLowBCast
        <MarshalAs(UnmanagedType.Struct)> _
        Public HighLow As stHighLows
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure HighLow52WkBCast
        <MarshalAs(UnmanagedType.Struct)> _
       Public HighLow As st52WkHighLows
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Public Structure Indices_Heap
        ''' <summary>
        ''' Holds exactly seven index records per packet.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7)> _
        Public Indices() As MCastTransmit.mdlIndices_Trans.NSEIndices
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Indices_Heap_1
        ''' <summary>
        ''' Single-record form of the index packet, and the MCX form below uses the NSEIndicesnew
        ''' layout in place of NSEIndices.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public Indices As MCastTransmit.mdlIndices_Trans.NSEIndices
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Indices_Heap_1MCX
        <MarshalAs(UnmanagedType.Struct)> _
        Public Indices As MCastTransmit.mdlIndices_Trans.NSEIndicesnew
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure FnoNSE_OIData
        ''' <summary>
        ''' Five 4-byte fields give a 20-byte record, with the token first.
        ''' </summary>
        Public Token As UInteger
        Public OpenInterest As Integer
        Public DayHiOI As Integer
        Public DayLoOI As Integer
        Public DeltaOI As Integer
    End Structure

    Partial Public Structure CallReport

        ''' <summary>
        ''' These properties wrap raw fields declared in the other part of CallReport: dates go
        ''' through dt2days/days2dt, rates through SetPrice/GetPrice, strings through 500-byte
        ''' buffers and booleans through 0/1 values.
        ''' </summary>
        Public Property ExpiryDate() As Date
            Get
                Return days2dt(_ExpiryDate)
            End Get
            Set(ByVal Value As Date)
                _ExpiryDate = dt2days(Value)
            End Set
        End Property

        Public Property CallInsertRate() As Single
            Get
                ' Passing ExchSegment.None on both get and set keeps the two price conversions
                ' matched, so a rate written here reads back through the same rule.
                Return GetPrice(_CallInsertRate, ExchSegment.None)
            End Get
            Set(ByVal Value As Single)
                _CallInsertRate = SetPrice(Value, ExchSegment.None)
            End Set
        End Property

        Public Property CallInsertDate() As Date
            Get
                Return days2dt(_CallInsertDate)
            End Get
            Set(ByVal Value As Date)
                _CallInsertDate = dt2days(Value)
            End Set
        End Property

        Public Property SentImmid() As Boolean
            Get
                ' Reads true only when the stored value is exactly 1, so any other nonzero value
                ' from the peer reads as false, and the same holds for the flags below.
                Return _SentImmid = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _SentImmid = 1
                Else
                    _SentImmid = 0
                End If
            End Set
        End Property

        Public Property isCallOpen() As Boolean
            Get
                Return _isCallOpen = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _isCallOpen = 1
                Else
                    _isCallOpen = 0
                End If
            End Set
        End Property

        Public Property isExpiried() As Boolean
            Get
                Return _isExpiried = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _isExpiried = 1
                Else
                    _isExpiried = 0
                End If
            End Set
        End Property

        Public Property CallCloseRate() As Single
            Get
                Return GetPrice(_CallCloseRate, ExchSegment.None)
            End Get
            Set(ByVal Value As Single)
                _CallCloseRate = SetPrice(Value, ExchSegment.None)
            End Set
        End Property


        Public Property CallCloseDate() As Date
            Get
                Return days2dt(_CallCloseDate)
            End Get
            Set(ByVal Value As Date)
                _CallCloseDate = dt2days(Value)
            End Set
        End Property


        Public Property CloseReason() As String
            Get
                Return Byte2String(_CloseReason)
            End Get
            Set(ByVal Value As String)
                ' String2Byte is given 500 to match the marshalled width of the reason buffer.
                _CloseReason = String2Byte(Value, 500)
            End Set
        End Property


        Public Property PartProfRate() As Single
            Get
                Return GetPrice(_PartProfRate, ExchSegment.None)
            End Get
            Set(ByVal Value As Single)
                _PartProfRate = SetPrice(Value, ExchSegment.None)
            End Set
        End Property

        Public Property PartProfDate() As Date
            Get
                Return days2dt(_PartProfDate)
            End Get
            Set(ByVal Value As Date)
                _PartProfDate = dt2days(Value)
            End Set
        End Property


        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                _Msg = String2Byte(Value, 500)
            End Set
        End Property


    End Structure

    ''' <summary>
    ''' Has no StructLayout attribute, but VB structures default to sequential layout, and twelve
    ''' UInteger fields give 48 bytes with no padding either way.
    ''' </summary>
    Public Structure DBMW
        Public ScripCode As UInteger
        Public LastRate As UInteger
        Public Time As UInteger
        Public LastQty As UInteger
        Public AvgRate As UInteger
        Public High As UInteger
        Public Low As UInteger
        Public OpenRate As UInteger
        Public PClose As UInteger
        Public TBidQ As UInteger
        Public TOffQ As UInteger
        Public TotalQty As UInteger
    End Structure

    ''' <summary>
    ''' Combines the market watch, depth and previous-day values for one instrument with LastMDTime,
    ''' in that byte order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MWMD
        <MarshalAs(UnmanagedType.Struct)> _
        Public MktWatch As MktWatch
        <MarshalAs(UnmanagedType.Struct)> _
         Public MktDepth As MktDepth
        <MarshalAs(UnmanagedType.Struct)> _
       Public PrevDay As PrevDayValues
        Public LastMDTime As UInteger
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BadOrder
        ''' <summary>
        ''' Keeps a rejected order together: the original request, the order confirmation and the
        ''' exchange confirmation.
        ''' </summary>
        Public OrdReq As OrderRequest
        Public OrdRej As OrderConf
        Public ExchRej As ExchConf
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Public Structure BadSpdOrder
        ''' <summary>
        ''' Same grouping for spread orders, built from the spread request and confirmation types.
        ''' </summary>
        Public OrdReq As SPDOrderRequest
        Public OrdRej As SpdOrderConf
        Public ExchRej As SPDExchConf
    End Structure

    ''' <summary>
    ''' Serializable and built from a variable-length byte array and string, so it is serialized as
    ''' an object, not marshalled at a fixed size.
    ''' </summary>
    <Serializable()> _
    Public Structure ImageDet
        Public Image As Byte()
        Public FileName As String
        Public ChkSum As Long
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure LogRequest
        ''' <summary>
        ''' The only field is a Short, so the request is 2 bytes.
        ''' </summary>
        Public NoOfdays As Short
    End Structure

    ''' <summary>
    ''' One chunk of a log file the terminal sends in reply to LogRequest: the file's path relative
    ''' to the log folder (ASCII, 255 bytes), its size, the chunk's number and length, up to 8000
    ''' bytes of content, and a flag byte set on the last chunk.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure FileData
        ''' <summary>
        ''' With Pack 1 a chunk is 255 + 8 + 4 + 4 + 8000 + 1 = 8272 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _FileName() As Byte
        Public FileSize As Long
        Public SeqNo As Integer
        ''' <summary>
        ''' Content is the first NoOfBytes bytes of FileContent, and the rest of the 8000-byte
        ''' buffer still travels.
        ''' </summary>
        Public NoOfBytes As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8000)> Public FileContent() As Byte
        Private _DownloadComplete As Byte
        Public Property FileName() As String
            Get
                ' Removes every null character, so trailing padding vanishes, and so would a null
                ' in the middle of the bytes.
                Return System.Text.Encoding.ASCII.GetString(_FileName).Replace(vbNullChar, "")
            End Get
            Set(ByVal Value As String)
                ' Padding to 256 and then removing from index 255 leaves exactly 255 characters:
                ' "app\log.txt" (11 chars) gains 244 nulls, and a 300-char path is cut to its
                ' first 255. ASCII encoding turns non-ASCII characters into "?".
                _FileName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256, vbNullChar).Remove(255))
            End Set
        End Property
        Public Property DownloadComplete() As Boolean
            Get
                ' Only the byte value 1 counts as complete.
                Return _DownloadComplete = CByte(1)
            End Get
            Set(ByVal value As Boolean)
                _DownloadComplete = If(value, CByte(1), CByte(0))
            End Set
        End Property
    End Structure

    '    ************** 
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MasterDownloadRequest
        ''' <summary>
        ''' Names the one segment whose master data is requested, as a 4-byte value.
        ''' </summary>
        Public Segment As ExchSegment
    End Structure


    '    ************** 
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
Public Structure MasterDownloadResponseSize
        Public Segment As ExchSegment
        Public RecdSize As Integer
    End Structure

    '    ************** 
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ExchMsgResponseNew
        ''' <summary>
        ''' The Short flag comes first, then exactly 20 message records in every packet, however
        ''' many are filled.
        ''' </summary>
        Public IsDownloadComplete As Short
        ''' <summary>
        ''' Declared without a type, so the literal 20 makes it an Integer constant usable as
        ''' SizeConst.
        ''' </summary>
        Const PktSize = 20
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=PktSize)> _
           Public AllExchMessages() As ExchMessagesNew
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
   Public Structure TextNotification
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> _
       Private _ClientCode() As Byte

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
        Private _Msg() As Byte
       ''' <summary>
       ''' The raw seconds value is public, so code can write it directly and skip dt2secs, while
       ''' NotifDtTm is the converted view.
       ''' </summary>
       Public _NotifDtTm As Integer


        ''' <summary>
        ''' The client code lives in a 10-byte buffer, so String2Byte is given that width.
        ''' </summary>
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                _ClientCode = String2Byte(Value, 10)
            End Set
        End Property

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                _Msg = String2Byte(Value, 500)
            End Set
        End Property

        Public Property NotifDtTm() As Date
            Get
                ' Uses the seconds helpers, not the day helpers used for CallReport and
                ' PartialProfit dates.
                Return secs2dt(_NotifDtTm)
            End Get
            Set(ByVal Value As Date)
                _NotifDtTm = dt2secs(Value)
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure PartialProfit
        Public LocalCallID As Long
        Public CallID As Long
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
        Private _Msg() As Byte

          ''' <summary>
          ''' Holds a day value, converted through dt2days and days2dt like CallReport's dates.
          ''' </summary>
          Public _PartProfDate As Integer

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                _Msg = String2Byte(Value, 500)
            End Set
        End Property
        Public Property PartProfDate() As Date
            Get
                Return days2dt(_PartProfDate)
            End Get
            Set(ByVal Value As Date)
                _PartProfDate = dt2days(Value)
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MktCall
        Public CallID As Long
        ''' <summary>
        ''' Raw seconds value behind CallDtTm, also returned by Key when CallID is -1.
        ''' </summary>
        Public _CallDtTm As Integer
        Public CallType As eCallType
        Public BuySell As eOrderType
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> _
        Private _Msg() As Byte
        Public Token As UInt32

        Public Property CallDtTm() As Date
            Get
                Return secs2dt(_CallDtTm)
            End Get
            Set(ByVal Value As Date)
                _CallDtTm = dt2secs(Value)
            End Set
        End Property

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                _Msg = String2Byte(Value, 500)
            End Set
        End Property

        ''' <summary>
        ''' A CallID of -1 makes the key the raw time value as text. Otherwise the key joins the
        ''' call type's number and the ID, so a call type of value 2 with CallID 57 gives "2|57".
        ''' </summary>
        Public ReadOnly Property Key() As String
            Get
                If CallID = -1 Then
                    Return _CallDtTm
                Else
                    Return CallType & "|" & CallID
                End If
            End Get
        End Property

        ''' <summary>
        ''' Create, Open and None pass BuySell through. Any other call type swaps Buy and Sell, so a
        ''' Buy call of another type yields Sell, and a side other than Buy or Sell passes through
        ''' unchanged.
        ''' </summary>
        Public ReadOnly Property RevOrdType() As eOrderType
            Get
                If CallType = eCallType.Create OrElse CallType = eCallType.Open Or CallType = eCallType.None Then
                    Return BuySell
                ElseIf BuySell = eOrderType.Buy Then
                    Return eOrderType.Sell
                ElseIf BuySell = eOrderType.Sell Then
                    Return eOrderType.Buy
                Else
                    Return BuySell
                End If
            End Get
        End Property

        Public ReadOnly Property BtnCaption() As String
            Get
                ' A caption appears only for a call type other than None on a Buy or Sell side. It
                ' is the reversed side in capitals, for example "SELL" for a Buy call whose type
                ' is not Create, Open or None.
                If CallType <> eCallType.None AndAlso (BuySell = eOrderType.Buy OrElse BuySell = eOrderType.Sell) Then
                    Return RevOrdType.ToString.ToUpper
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property BtnForeColor() As Color
            Get
                ' Uses the same test as BtnCaption, so white text appears only when there is a
                ' caption on a coloured background.
                If CallType <> eCallType.None AndAlso (BuySell = eOrderType.Buy OrElse BuySell = eOrderType.Sell) Then
                    Return System.Drawing.Color.White
                Else
                    Return System.Drawing.Color.Black
                End If
            End Get
        End Property

        Public ReadOnly Property BtnBackColor() As Color
            Get
                ' Blue for a resulting Buy and red for a resulting Sell, and every other case
                ' falls through to the standard control colour.
                If CallType <> eCallType.None AndAlso (BuySell = eOrderType.Buy OrElse BuySell = eOrderType.Sell) Then
                    If RevOrdType = eOrderType.Buy Then
                        Return System.Drawing.Color.Blue
                    ElseIf RevOrdType = eOrderType.Sell Then
                        Return System.Drawing.Color.Red
                    End If
                End If
                Return System.Drawing.SystemColors.Control
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Holds a status, a message and any result object, and the Object field means it has no fixed
    ''' byte layout.
    ''' </summary>
    Public Structure FuncResponse
        Public bStatus As Boolean
        Public Msg As String
        Public oRetObject As Object
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
   Public Structure MktCalls
        ''' <summary>
        ''' Each packet always marshals 20 MktCall slots, while NoOfRecs as a Byte and TotRecs as a
        ''' Short are separate counters set by the sender.
        ''' </summary>
        Const cNOOFRECS As Integer = 20
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> _
           Public Data() As MktCall
        Public NoOfRecs As Byte
        Public TotRecs As Short
        Private _SendComp As Byte
        Public Property SendComp() As Boolean
            Get
                Return _SendComp = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _SendComp = 1
                Else
                    _SendComp = 0
                End If
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
   Public Structure CallReports
        ''' <summary>
        ''' The only field is a Short record count, so the structure is 2 bytes.
        ''' </summary>
        Public NoOfRecs As Short
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Ctrl_Sent2ExchResponse
        ''' <summary>
        ''' The NC message header is followed directly by the order confirmation.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
       Public Header As MSG_HDR_NC
        <MarshalAs(UnmanagedType.Struct)> _
       Public Data As OrderConf
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Confirmation
        ''' <summary>
        ''' Two unsigned 16-bit IDs make 4 bytes in all, so each ID ranges from 0 to 65535.
        ''' </summary>
        Public LocalID As UInt16
        Public StrategyID As UInt16
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MSG_HEADER_ENCRYPT
        ''' <summary>
        ''' Pack 1 makes this header 4 bytes: a flag byte, a 2-byte length and a filler byte. With
        ''' default packing the Short would be moved to offset 2 and the header would grow to 6
        ''' bytes.
        ''' </summary>
        Public isEncrypted As Byte
        Public MsgLen As Short
        Public Filler As Byte
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure HoldingData
        ''' <summary>
        ''' Nine 4-byte fields give a 36-byte record, and the quantities are signed 32-bit values,
        ''' so they can hold negatives.
        ''' </summary>
        Public BSECode As UInt32
        Public NSECode As UInt32
        Public BoDQty As Int32
        Public SoldInNSE As Int32
        Public SoldInBSE As Int32
        Public BuyMargin As Int32
        Public DP As Int32
        Public BEN As Int32
        Public SIT As Int32
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Data4Seg
        ''' <summary>
        ''' Carries only a segment, 4 bytes.
        ''' </summary>
        Public Segment As ExchSegment
    End Structure

    ''' <summary>
    ''' Codes are stored as unsigned 16-bit values.
    ''' </summary>
    Public Enum ErrorCodes As UShort
        Login = 1
        Database = 2
        InvalidSegment = 3
        ''' <summary>
        ''' Shares the value 1 with Login, so the names are interchangeable, and ToString on 1 may
        ''' return either name.
        ''' </summary>
        UserAuthenticationFailed = Login
    End Enum

    Public Enum DirType
        ''' <summary>
        ''' Members take the values 0 to 3 in declaration order.
        ''' </summary>
        Dir
        File
        Started
        Completed
    End Enum

    ''' <summary>
    ''' The values 0 to 21 are the real segments and Segments equals their count, 22. None and the
    ''' negative values are selectors, not segments. A new segment must take the next value and
    ''' Segments and Last must move up with it. The names after Last are other names of segments.
    ''' </summary>
    Public Enum ExchSegment
        None = -1
        NSECash = 0
        BSECash = 1
        NSEFO = 2
        NSECurr = 3
        MCXComm = 4
        MCXCurr = 5
        NCDEXComm = 6
        ICEXComm = 7
        BSEFO = 8
        ACEComm = 9
        NSEL = 10
        NCME = 11
        UCE = 12
        UCXComm = 13
        MCXSXCASH = 14
        MCXSXFNO = 15
        BSECurr = 16
        IPSTA = 17
        NSESLB = 18
        BSESLB = 19
        NSEMF = 20
        BSEMF = 21
        Segments = 22
        Last = BSEMF
        ''' <summary>
        ''' Another name of MCXComm: the commodity segment whose flags show the market close statistics,
        ''' the MCX web link and margin file.
        ''' </summary>
        eNSECOMD = MCXComm
        ''' <summary>
        ''' Selectors take distinct negative values below None, so a test against None (-1) never
        ''' matches them.
        ''' </summary>
        All = -2
        AllCash = -3
        AllNSE = -4
        AllCashFNO = -5
        AllComm = -6
        AllCurr = -7
        ''' <summary>
        ''' Markets and selectors the terminal names that this server does not serve: from 100 on,
        ''' outside 0 to Last so that segment loops skip them.
        ''' </summary>
        BSESME = 142
        NFO_Options = 143
        MCX_Opions = 144
        NSE_IRD = 145
        ''' <summary>
        ''' Colons separate several members on one line, and each member keeps its explicit value.
        ''' </summary>
        ADANI = 100 : BCX = 101 : CAP = 102 : CBOT = 103 : CDSL = 104 : CME = 105 : CMFSO2 = 106
        COMEX = 107 : CurrentPrice = 108 : eCBT = 109 : eCME = 110 : eLIFFC = 111 : eLIFFE = 112
        eNSEIX = 114 : eNYBT = 115 : ePM = 116 : eSAFEX = 117 : eSGX = 118 : FCX = 119 : ICE = 120 : ISE = 121
        LC = 122 : MCXSXCUR = 123 : MCXSXCurrency = 124 : NCCD = 125 : NCDExCDS = 126 : NetPosition = 127
        NMCDS = 128 : NONMAG = 129 : NSEComm = 130 : NSEICEX = 131 : NSX = 132 : NSXFO = 133 : NYMEX = 134
        NYMEX_D = 135 : NYSEFUT = 136 : OI = 137 : OTCEI = 138 : SPc = 139 : TAD = 140 : TOCOM = 141
    End Enum

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Inst_Mgn
        ''' <summary>
        ''' Pack 1 gives 4 bytes for ScripCode, 38 for the old margin settings and 38 for the new,
        ''' 80 bytes in all.
        ''' </summary>
        Public ScripCode As Integer
        Public OldInitMgnConfig As Short
        Public OldInitBuyMgnRate As Double
        Public OldInitSellMgnRate As Double
        Public OldInitMgnSpdFlag As Short
        Public OldSplMgnConfig As Short
        Public OldSplBuyMgnRate As Double
        Public OldSplSellMgnRate As Double

        ''' <summary>
        ''' The new settings repeat the old group's fields in the same order and with the same
        ''' types.
        ''' </summary>
        Public InitMgnConfig As Short
        Public InitBuyMgnRate As Double
        Public InitSellMgnRate As Double
        Public InitMgnSpdFlag As Short
        Public SplMgnConfig As Short
        Public SplBuyMgnRate As Double
        Public SplSellMgnRate As Double
    End Structure
End Module
#End If
