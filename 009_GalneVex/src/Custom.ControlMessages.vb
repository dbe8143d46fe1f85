' Fixed-size, byte-packed message structures for control traffic shared by server and client:
' group lists, market status, per-security status, logs, web links, errors, SPAN margin requests
' and replies, segment rows and exchange messages. Each structure is laid out sequentially with
' Pack 1, so fields follow declaration order with no padding, and their order is the byte order.
' Text travels as fixed-width ASCII byte arrays. Most text properties pad or cut on write, and
' drop NUL characters and outer spaces on read. List replies pair a fixed-length inline array with
' a 2-byte DownloadComplete flag where only 1 means True. Dates travel either as Date fields or as
' Integer values converted through the SecondsFrom1980 helpers, and SPAN money and percentage
' values travel as Integers scaled by 100.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.Common


Partial Public Module Custom

#Region "Structures"

#Region "Shared Structures" '(Server and Client)

#Region "Common structures used by other structures"

#Region "Control"

    ''' <summary>
    ''' Marshals to a 2-byte NoOfRecs, then exactly 500 GroupDetails_Data entries inline, then the
    ''' 2-byte flag. NoOfRecs is an ordinary field and does not change how many entries are written,
    ''' so unused entries still occupy their bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure GroupDetails
        Public Const cNoOfRecs As Short = 500
        Public NoOfRecs As Short
        ''' <summary>
        ''' ByValArray with SizeConst needs Data to hold exactly cNoOfRecs elements; an array of
        ''' another length makes marshaling throw, so allocate 500 entries before sending.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=cNoOfRecs)> Public Data() As GroupDetails_Data
        ''' <summary>
        ''' Kept as a Short rather than a Boolean so that it takes exactly 2 bytes on the wire. The
        ''' property reads True only when the field holds 1, so a received 2 or -1 reads as False.
        ''' </summary>
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One 12-byte entry made of two 32-bit codes and a date held as a 32-bit Integer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure GroupDetails_Data
        Dim GroupCode As UInteger
        Dim ScripCode As UInteger
        Dim _AddDate As Integer
        ''' <summary>
        ''' Converts between Date and the stored Integer through SecondsFrom1980 and
        ''' SecondsFrom1980ToDt; a value round-trips only as far as those two helpers are inverse.
        ''' </summary>
        Public Property AddDate() As Date
            Get
                Return SecondsFrom1980ToDt(_AddDate)
            End Get
            Set(ByVal Value As Date)
                _AddDate = SecondsFrom1980(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Seven 16-bit masks, 14 bytes in all, one mask per market phase; bit n of each mask belongs
    ''' to the segment whose ExchSegment value is n.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure MarketStatusResponse
        Private _PreOpen As UShort
        Private _NormalMkt As UShort
        Private _PostClosing As UShort
        Private _AuctionMkt As UShort
        Private _AfterHrsMkt As UShort
        Private _NoMkt As UShort
        Private _Auction2Mkt As UShort

        ''' <summary>
        ''' Each indexed getter tests the segment's bit. A segment with value 3 gives the mask
        ''' CInt(2 ^ 3) = 8, so the result is True when bit 3 of _PreOpen is set. A segment value of
        ''' 16 or more gives a mask above the 16 bits, so the getter reads False. Being the Default
        ''' property, status(seg) reads PreOpen.
        ''' </summary>
        Default Public Property PreOpen(ByVal Segment As ExchSegment) As Boolean
            Get
                Return (_PreOpen And CInt(2 ^ Segment)) <> 0
            End Get
            Set(ByVal Value As Boolean)
                ' Convert2UInt16 receives the current mask, the segment's bit and the new flag.
                ' Its result replaces the whole mask, so the other segments' bits survive only if
                ' that helper keeps them.
                _PreOpen = Convert2UInt16(_PreOpen, CInt(2 ^ Segment), Value)
            End Set
        End Property

        Public Property Normalmkt(ByVal Segment As ExchSegment) As Boolean
            Get
                Return (_NormalMkt And CInt(2 ^ Segment)) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _NormalMkt = Convert2UInt16(_NormalMkt, CInt(2 ^ Segment), Value)
            End Set
        End Property

        Public Property PostClosing(ByVal Segment As ExchSegment) As Boolean
            Get
                Return (_PostClosing And CInt(2 ^ Segment)) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _PostClosing = Convert2UInt16(_PostClosing, CInt(2 ^ Segment), Value)
            End Set
        End Property

        Public Property AuctionMkt(ByVal Segment As ExchSegment) As Boolean
            Get
                Return (_AuctionMkt And CInt(2 ^ Segment)) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _AuctionMkt = Convert2UInt16(_AuctionMkt, CInt(2 ^ Segment), Value)
            End Set
        End Property

        Public Property AfterHrsMkt(ByVal Segment As ExchSegment) As Boolean
            Get
                Return (_AfterHrsMkt And CInt(2 ^ Segment)) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _AfterHrsMkt = Convert2UInt16(_AfterHrsMkt, CInt(2 ^ Segment), Value)
            End Set
        End Property

        Public Property NoMkt(ByVal Segment As ExchSegment) As Boolean
            Get
                Return (_NoMkt And CInt(2 ^ Segment)) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _NoMkt = Convert2UInt16(_NoMkt, CInt(2 ^ Segment), Value)
            End Set
        End Property

        Public Property Auction2Mkt(ByVal Segment As ExchSegment) As Boolean
            Get
                Return (_Auction2Mkt And CInt(2 ^ Segment)) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Auction2Mkt = Convert2UInt16(_Auction2Mkt, CInt(2 ^ Segment), Value)
            End Set
        End Property

        ''' <summary>
        ''' The cash segment counts as open in pre-open, normal or post-closing. Auction,
        ''' after-hours and the remaining phases do not count.
        ''' </summary>
        Public ReadOnly Property NSECashOpen() As Boolean
            Get
                Return PreOpen(ExchSegment.NSECash) OrElse Normalmkt(ExchSegment.NSECash) OrElse PostClosing(ExchSegment.NSECash)
            End Get
        End Property

        ''' <summary>
        ''' Uses the same three-phase rule as NSECashOpen, applied to the BSE cash segment.
        ''' </summary>
        Public ReadOnly Property BSECashOpen() As Boolean
            Get
                Return PreOpen(ExchSegment.BSECash) OrElse Normalmkt(ExchSegment.BSECash) OrElse PostClosing(ExchSegment.BSECash)
            End Get
        End Property

        ''' <summary>
        ''' Futures and options count as open only in the normal-market phase.
        ''' </summary>
        Public ReadOnly Property NSEFOOpen() As Boolean
            Get
                Return Normalmkt(ExchSegment.NSEFO)
            End Get
        End Property

        ''' <summary>
        ''' Walks segment values 0 through 17. For each one it writes the label from GetExch and
        ''' GetExchType, then each phase flag as the first letter of its Boolean text. For example,
        ''' a segment open only in normal market appends
        ''' ".PO=F,.NM=T,.PC=F,.AM=F,.AH=F,.NO=F,.A2=F," after its label. Values 16 and 17 always
        ''' print F, since they have no bit in the masks.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New System.Text.StringBuilder
            For i As Integer = 0 To 17
                Dim Seg As ExchSegment = CType(i, ExchSegment)
                sb.Append(GetExch(Seg)).Append(GetExchType(Seg))
                sb.Append(".PO=").Append(PreOpen(Seg).ToString.Substring(0, 1)).Append(",")
                sb.Append(".NM=").Append(Normalmkt(Seg).ToString.Substring(0, 1)).Append(",")
                sb.Append(".PC=").Append(PostClosing(Seg).ToString.Substring(0, 1)).Append(",")
                sb.Append(".AM=").Append(AuctionMkt(Seg).ToString.Substring(0, 1)).Append(",")
                sb.Append(".AH=").Append(AfterHrsMkt(Seg).ToString.Substring(0, 1)).Append(",")
                sb.Append(".NO=").Append(NoMkt(Seg).ToString.Substring(0, 1)).Append(",")
                sb.Append(".A2=").Append(Auction2Mkt(Seg).ToString.Substring(0, 1)).Append(",")
            Next
            Return sb.ToString
        End Function
    End Structure

    ''' <summary>
    ''' Carries one eMktStatus value rather than per-segment bits. The indexer never uses its
    ''' Segment argument, so reading or writing any segment reads or replaces that single
    ''' ExchStatus.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure MarketStatusResponseNew
        Public ExchStatus As eMktStatus
        Default Public Property Open(ByVal Segment As ExchSegment) As eMktStatus
            Get
                Return ExchStatus
            End Get
            Set(ByVal Value As eMktStatus)
                ExchStatus = Value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Per-security status laid out as a 32-bit token, a 10-byte symbol, a 2-byte series and two
    ''' enum fields, in that order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SecMktStatus
        Dim Token As UInteger
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Private _Symbol() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _Series() As Byte
        Public MktStatus As eMktStatus
        Public SSEC As eSSEC
        ''' <summary>
        ''' Symbol and Series go through Byte2String and String2Byte with widths 10 and 2. The
        ''' arrays those helpers return must match the SizeConst values above, or marshaling throws.
        ''' </summary>
        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal Value As String)
                _Symbol = String2Byte(Value, 10)
            End Set
        End Property
        Public Property Series() As String
            Get
                Return Byte2String(_Series)
            End Get
            Set(ByVal Value As String)
                _Series = String2Byte(Value, 2)
            End Set
        End Property
        ''' <summary>
        ''' Comma-separated in the order token, symbol, series, status name, SSEC name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0},{1},{2},{3},{4}", Token, Symbol, Series, MktStatus.ToString, SSEC.ToString)
        End Function
    End Structure

#Region "Logs"

    ''' <summary>
    ''' Up to 50 log rows inline after a 2-byte count, followed by the same 1-means-True completion
    ''' flag as GroupDetails.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure LogResponse
        Dim NoOfRecords As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=50)> Public Data() As LogResponse_Data
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' A log row holding a timestamp, then three fixed ASCII text fields of 20, 20 and 200 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure LogResponse_Data

        Dim LogTime As Date
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=20)> Private _ClassName() As Byte
        ''' <summary>
        ''' The getter decodes all 20 bytes, removes NUL characters and then trims spaces at both
        ''' ends, so a sender's leading spaces are lost. The setter pads to 21 before Remove(20)
        ''' because String.Remove throws when the start index is not inside the string. For example,
        ''' "Orders" becomes "Orders" plus 14 spaces, and a 25-character name keeps its first 20.
        ''' Non-ASCII characters are encoded as "?", and a Nothing value throws.
        ''' </summary>
        Public Property ClassName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClassName).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClassName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=20)> Private _ProcName() As Byte
        ''' <summary>
        ''' Uses the same pad-to-21 and cut-to-20 rule as ClassName, with NULs and outer spaces
        ''' stripped on read.
        ''' </summary>
        Public Property ProcName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ProcName).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _ProcName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=200)> Private _LogMsg() As Byte
        ''' <summary>
        ''' PadRight(201).Remove(200) keeps at most 200 characters and fills shorter messages with
        ''' spaces up to the field width.
        ''' </summary>
        Public Property LogMsg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_LogMsg).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _LogMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(201).Remove(200))
            End Set
        End Property
    End Structure

#End Region

    ''' <summary>
    ''' Up to 50 menu links inline after a 2-byte count, followed by the 2-byte completion flag,
    ''' where only 1 reads as True.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure WebLinkResponse
        Dim NoOfRecords As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=50)> Public Data() As WebLinkResponse_Data
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One link row made of a 1-byte id, a 50-byte name and a 100-byte URL, 151 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure WebLinkResponse_Data
        Dim MenuID As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=50)> Private _MenuName() As Byte
        ''' <summary>
        ''' On write the name is cut or space-padded to 50 characters; on read NULs and outer spaces
        ''' are removed.
        ''' </summary>
        Public Property MenuName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MenuName).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _MenuName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Private _URL() As Byte
        ''' <summary>
        ''' Padding to 101 before Remove(100) keeps Remove in range even for a URL of exactly 100
        ''' characters.
        ''' </summary>
        Public Property URL() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_URL).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _URL = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property
    End Structure

#Region "Error"

    ''' <summary>
    ''' Error reply holding an ErrorCodes value, a 10-byte client code and a 100-byte message. Each
    ''' text field is written by padding to its width plus one and then removing from the width.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure GeneralError
        Dim ErrNo As ErrorCodes
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100)> Private _Msg() As Byte
        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A single 255-byte message. _Message is Public, so code that assigns it directly must supply
    ''' exactly 255 bytes or marshaling throws.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ErrorDetails
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=255)> Public _Message() As Byte

        Public Property Message() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Message).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _Message = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property

    End Structure

#End Region

#End Region

#Region "SPAN"

    ''' <summary>
    ''' Margin request laid out as a 10-byte symbol, the instrument type, the expiry and the
    ''' segment, in that byte order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure SPANExpMgnReq

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Private _Symbol() As Byte
        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public InstType As eInstType
        Dim _ExpiryDate As Integer
        ''' <summary>
        ''' The expiry is stored as an Integer through the SecondsFrom1980 helpers rather than as a
        ''' Date, which keeps this field at 4 bytes.
        ''' </summary>
        Public Property ExpiryDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal Value As Date)
                _ExpiryDate = SecondsFrom1980(Value)
            End Set
        End Property
        Public Seg As ExchSegment
    End Structure

    ''' <summary>
    ''' The reply always marshals all 250 SPANExpMgnData entries inline, then the symbol and the
    ''' 2-byte completion flag; the Data array must have exactly 250 elements.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure SPANExpMgnResp
        Public Const cNOOFRECS As Integer = 250
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=cNOOFRECS)> _
        Public Data() As SPANExpMgnData

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Private _Symbol() As Byte
        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Each money or percentage value travels as a 32-bit Integer scaled by 100 and is exposed as a
    ''' Single. Token and MktLot are plain Integers with no scaling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure SPANExpMgnData
        Dim Token As UInteger
        Private _SPANMgnL As Integer
        ''' <summary>
        ''' The getter divides by 100, so a stored 1234 reads as 12.34. The setter multiplies by 100
        ''' and rounds with CInt, which rounds halves to even: 0.125 gives 12.5, is stored as 12 and
        ''' reads back as 0.12. A value above about 21474836.47 in size overflows Integer and CInt
        ''' throws OverflowException. Every scaled property below follows the same rule.
        ''' </summary>
        Public Property SPANMgnLong() As Single
            Get
                Return _SPANMgnL / 100
            End Get
            Set(ByVal Value As Single)
                _SPANMgnL = CInt(Value * 100)
            End Set
        End Property
        Private _ExpMgnL As Integer
        Public Property ExpMgnLong() As Single
            Get
                Return _ExpMgnL / 100
            End Get
            Set(ByVal Value As Single)
                _ExpMgnL = CInt(Value * 100)
            End Set
        End Property
        Private _SPANMgnS As Integer
        Public Property SPANMgnShort() As Single
            Get
                Return _SPANMgnS / 100
            End Get
            Set(ByVal Value As Single)
                _SPANMgnS = CInt(Value * 100)
            End Set
        End Property
        Private _ExpMgnS As Integer
        Public Property ExpMgnShort() As Single
            Get
                Return _ExpMgnS / 100
            End Get
            Set(ByVal Value As Single)
                _ExpMgnS = CInt(Value * 100)
            End Set
        End Property
        Private _MktMovementPer As Integer
        Public Property MktMovementPer() As Single
            Get
                Return _MktMovementPer / 100
            End Get
            Set(ByVal Value As Single)
                _MktMovementPer = CInt(Value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Stored unscaled, unlike the Integer fields around it. It must keep its place between
        ''' them because the byte order follows the declaration order.
        ''' </summary>
        Dim MktLot As Integer
        Private _SPANMgnPer As Integer
        Public Property SPANMgnPer() As Single
            Get
                Return _SPANMgnPer / 100
            End Get
            Set(ByVal Value As Single)
                _SPANMgnPer = CInt(Value * 100)
            End Set
        End Property
        Private _TenderMgnPer As Integer
        Public Property TenderMgnPer() As Single
            Get
                Return _TenderMgnPer / 100
            End Get
            Set(ByVal Value As Single)
                _TenderMgnPer = CInt(Value * 100)
            End Set
        End Property
        Private _TotalMgnPer As Integer
        Public Property TotalMgnPer() As Single
            Get
                Return _TotalMgnPer / 100
            End Get
            Set(ByVal Value As Single)
                _TotalMgnPer = CInt(Value * 100)
            End Set
        End Property
        Private _AddLongMgnPer As Integer
        Public Property AddLongMgnPer() As Single
            Get
                Return _AddLongMgnPer / 100
            End Get
            Set(ByVal Value As Single)
                _AddLongMgnPer = CInt(Value * 100)
            End Set
        End Property
        Private _AddShortMgnPer As Integer
        Public Property AddShortMgnPer() As Single
            Get
                Return _AddShortMgnPer / 100
            End Get
            Set(ByVal Value As Single)
                _AddShortMgnPer = CInt(Value * 100)
            End Set
        End Property
        Private _SpecialLongMgnPer As Integer
        Public Property SpecialLongMgnPer() As Single
            Get
                Return _SpecialLongMgnPer / 100
            End Get
            Set(ByVal Value As Single)
                _SpecialLongMgnPer = CInt(Value * 100)
            End Set
        End Property
        Private _SpecialShortMgnPer As Integer
        Public Property SpecialShortMgnPer() As Single
            Get
                Return _SpecialShortMgnPer / 100
            End Get
            Set(ByVal Value As Single)
                _SpecialShortMgnPer = CInt(Value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Per-lot values use the same ×100 scaling, so two decimal places are the finest
        ''' resolution kept.
        ''' </summary>
        Private _SPANMgnPerLot As Integer
        Public Property SPANMgnPerLot() As Single
            Get
                Return _SPANMgnPerLot / 100
            End Get
            Set(ByVal Value As Single)
                _SPANMgnPerLot = CInt(Value * 100)
            End Set
        End Property
        Private _TenderMgnPerLot As Integer
        Public Property TenderMgnPerLot() As Single
            Get
                Return _TenderMgnPerLot / 100
            End Get
            Set(ByVal Value As Single)
                _TenderMgnPerLot = CInt(Value * 100)
            End Set
        End Property
        Private _AddLongMgnLot As Integer
        Public Property AddLongMgnLot() As Single
            Get
                Return _AddLongMgnLot / 100
            End Get
            Set(ByVal Value As Single)
                _AddLongMgnLot = CInt(Value * 100)
            End Set
        End Property
        Private _AddShortMgnLot As Integer
        Public Property AddShortMgnLot() As Single
            Get
                Return _AddShortMgnLot / 100
            End Get
            Set(ByVal Value As Single)
                _AddShortMgnLot = CInt(Value * 100)
            End Set
        End Property
        Private _SpecialLongMgnLot As Integer
        Public Property SpecialLongMgnLot() As Single
            Get
                Return _SpecialLongMgnLot / 100
            End Get
            Set(ByVal Value As Single)
                _SpecialLongMgnLot = CInt(Value * 100)
            End Set
        End Property
        Private _SpecialShortMgnLot As Integer
        Public Property SpecialShortMgnLot() As Single
            Get
                Return _SpecialShortMgnLot / 100
            End Get
            Set(ByVal Value As Single)
                _SpecialShortMgnLot = CInt(Value * 100)
            End Set
        End Property
        Private _TotLongMgnPerLot As Integer
        Public Property TotLongMgnPerLot() As Single
            Get
                Return _TotLongMgnPerLot / 100
            End Get
            Set(ByVal Value As Single)
                _TotLongMgnPerLot = CInt(Value * 100)
            End Set
        End Property
        Private _TotShortMgnPerLot As Integer
        Public Property TotShortMgnPerLot() As Single
            Get
                Return _TotShortMgnPerLot / 100
            End Get
            Set(ByVal Value As Single)
                _TotShortMgnPerLot = CInt(Value * 100)
            End Set
        End Property

    End Structure

#End Region

    ''' <summary>
    ''' Segment row laid out as 20-, 10- and 2-byte ASCII fields, two single-byte fields and a
    ''' 32-bit Integer, 38 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure SegMaster
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=20)> Private _SegName() As Byte
        Public Property SegName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SegName).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                ' Reassigning the ByVal parameter only changes the local copy. Padding to 21 first
                ' lets Remove(20) succeed for a name of exactly 20 characters.
                Value = Value.PadRight(21).Remove(20)
                _SegName = System.Text.Encoding.ASCII.GetBytes(Value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Private _SegShortName() As Byte
        Public Property SegShortName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SegShortName).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                Value = Value.PadRight(11).Remove(10)
                _SegShortName = System.Text.Encoding.ASCII.GetBytes(Value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _SegCode() As Byte
        ''' <summary>
        ''' Width 2: "E" is stored as "E " and reads back as "E", while a 3-letter code keeps only
        ''' its first two letters.
        ''' </summary>
        Public Property SegCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SegCode).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                Value = Value.PadRight(3).Remove(2)
                _SegCode = System.Text.Encoding.ASCII.GetBytes(Value)
            End Set
        End Property
        Dim Exch As Byte
        Dim ExchType As Byte
        Dim ScripCodeAddVal As Integer
    End Structure

#End Region

#Region "HO Messages Related"

    ''' <summary>
    ''' Holds its time as a 32-bit Integer, then an ExchType byte and 254 bytes of text.
    ''' HOCallsResponse carries the same text but with a Date field, so the two byte layouts differ
    ''' and one cannot be read as the other.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure HOMsgs
        Dim MsgDT As Integer
        Dim ExchType As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=254)> Private _CallMsg() As Byte
        Public Property CallMsg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CallMsg).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                Value = Value.PadRight(255).Remove(254)
                _CallMsg = System.Text.Encoding.ASCII.GetBytes(Value)
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure HOCallsResponse
        Dim MsgDt As Date
        Dim ExchType As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=254)> Private _CallMsg() As Byte
        Public Property CallMsg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CallMsg).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _CallMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(255).Remove(254))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Same 254-byte text as HOCallsResponse but with no ExchType byte, so the text starts right
    ''' after the Date.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure HOCallsReport_Data
        Dim MsgDT As Date
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=254)> Private _CallMsg() As Byte
        Public Property CallMsg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CallMsg).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _CallMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(255).Remove(254))
            End Set
        End Property
    End Structure

#End Region

    ''' <summary>
    ''' Here the 2-byte flag comes before a single 2000-byte text, unlike the list replies that
    ''' place it last. _ExchMsg is Public, and a direct assignment must be exactly 2000 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ExchMsgResponse1
        Private _DownloadComplete As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2000)> Public _ExchMsg() As Byte
        Public Property ExchMsg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ExchMsg).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _ExchMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2001).Remove(2000))
            End Set
        End Property
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Flag first, then exactly three ExchMessages inline; the array must hold three elements for
    ''' marshaling to succeed.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ExchMsgResponse
        Private _DownloadComplete As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=3)> Public AllExchMessages() As ExchMessages
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Two single-byte exchange fields, a Date and a 239-byte text. The setter pads to 240 so that
    ''' Remove(239) is always in range.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ExchMessages
        Dim Exch As Byte
        Dim ExchType As Byte
        Dim ExchDateTime As Date
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=239)> Public _BroadcastMessage() As Byte
        Public Property BroadcastMessage() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BroadcastMessage).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _BroadcastMessage = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(240).Remove(239))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ExchMessagesNew
        Dim Exch As Byte
        Dim ExchType As Byte
        Dim MsgDt As Date
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=20)> Public pScripName() As Byte
        Public Property ScripName() As String
            Get

                ' Unlike the other text getters, this one removes no NUL characters and trims only
                ' spaces, so a name padded with zero bytes keeps them. An unallocated array, or
                ' any exception while decoding, returns an empty string.
                Try
                    If Not IsNothing(pScripName) Then
                        Return Trim(System.Text.Encoding.ASCII.GetString(pScripName))
                    Else
                        Return ""
                    End If
                Catch ex As Exception
                    Return ""
                End Try
            End Get
            Set(ByVal Value As String)

                ' Pads to 21 and then cuts to 20 characters so that the encoded array matches the
                ' 20-byte field.
                Value = Value.PadRight(20 + 1).Remove(20)
                pScripName = System.Text.Encoding.ASCII.GetBytes(Value)
            End Set
        End Property
        ''' <summary>
        ''' MWL and OPPerc are VB Long, 8 bytes each, so this structure ends with 16 bytes of
        ''' integers after the name.
        ''' </summary>
        Dim MWL As Long
        Dim OPPerc As Long
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Partial Public Structure ExchMsgs
        Public Segment As ExchSegment

        ''' <summary>
        ''' Public 240-byte message; the setter pads to 241 and cuts to 240, and the getter strips
        ''' NULs and outer spaces.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=240)> Public _Msg() As Byte
        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(ChrW(0), ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(241).Remove(240))
            End Set
        End Property
        Dim _MsgDT As Integer

    End Structure

#End Region

#End Region

End Module
