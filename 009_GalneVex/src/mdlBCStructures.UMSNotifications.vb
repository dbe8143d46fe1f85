' Defines fixed-layout structures for binary messages; many of them begin with a MSG_HDR_BC
' header. The marshaler copies each structure to and from bytes field by field, in declaration
' order, with 2-byte packing. Text fields are private fixed-length ASCII byte arrays behind String
' properties, which pad or cut on write and strip NULs and spaces on read. Scaled rates and
' amounts are stored as whole numbers of hundredths behind Single properties. The RRM,
' capital-info and cancel-order notifications each hold a fixed block of detail structures. Their
' ToString and Header methods visit only the first NoOfRecs entries, so a comma-separated row
' lines up with its column names.
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Module mdlBCStructures


    ''' <summary>
    ''' Sequential layout with Pack:=2 makes declaration order the byte order and aligns no field
    ''' past a 2-byte boundary. Inserting, removing or reordering a field therefore shifts every
    ''' later offset in the message.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure BrokerSuspensionUMS
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' Long is 64-bit in Visual Basic, so MsgType takes 8 bytes straight after the header.
        ''' </summary>
        Dim MsgType As Long
        ''' <summary>
        ''' Date and time travel as six separate bytes in day, month, year order. Several other
        ''' structures here use year, month, day, so copy timestamps by field name and never by
        ''' position.
        ''' </summary>
        Dim Day As Byte
        Dim Month As Byte
        Dim Year As Byte
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        ''' <summary>
        ''' The array has to hold exactly 80 bytes to match SizeConst. The Reason setter always
        ''' produces that length.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=80)> Private _Reason() As Byte
        ''' <summary>
        ''' The getter decodes the 80 bytes as ASCII, deletes every NUL wherever it sits, then trims
        ''' spaces from both ends. For "Halted" followed by 74 NUL bytes it returns "Halted".
        ''' Reading it before _Reason is assigned passes Nothing to GetString, which throws
        ''' ArgumentNullException.
        ''' </summary>
        Public Property Reason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Reason).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' PadRight(81) then Remove(80) yields exactly 80 characters for any input.
                ' "Halted" becomes "Halted" plus 74 spaces, and a 100-character value keeps only
                ' its first 80. Non-ASCII characters are stored as "?", a Nothing value throws on
                ' PadRight, and leading spaces are lost on a later read because the getter trims
                ' them.
                Me._Reason = Encoding.ASCII.GetBytes(value.PadRight(81).Remove(80))
            End Set
        End Property
    End Structure


    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure STOPLOSSORDER
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim ScripCode As Int32
        Dim SlOrderId As Int64
        Dim Rate As Int32
        Dim Qty As Int32
        Dim AvaQty As Int32
        Dim MsgTag As Int32
        Dim Type As Byte
        Dim BuyorSell As Byte
        Dim Day As Byte
        Dim Month As Byte
        Dim Year As Byte
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        ''' <summary>
        ''' Twelve bytes wide; the ClientId setter pads or cuts to 12 characters, so "C1" is stored
        ''' as "C1" plus 10 spaces.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=12)> Private _ClientId() As Byte
        Dim CustCode As Integer
        Dim Caclass As Short
        Dim Retention As Short
        Dim LocationId As Int64
        Public Property ClientId() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._ClientId).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._ClientId = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure UPLOAD_BASKETUMS
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim MsgTag As Int32
        Dim BasketOrderID As Int32
        Dim OrderID As Int64
        Dim ScripCode As Int32
        Dim ReplyCode As Short
        Dim RateDifference As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=40)> Private _ReplyTxt() As Byte
        Dim Day As Byte
        Dim Month As Byte
        Dim Year As Byte
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        Public Property ReplyTxt() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._ReplyTxt).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._ReplyTxt = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure DELETE_BASKETUMS
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim MsgTag As Int32
        Dim BasketOrderID As Int32
        Dim OrderID As Int64
        Dim ScripCode As Int32
        Dim ReplyCode As Short
        Dim RateDifference As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=40)> Private _ReplyTxt() As Byte
        Dim Day As Byte
        Dim Month As Byte
        Dim Year As Byte
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        Public Property ReplyTxt() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._ReplyTxt).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._ReplyTxt = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure AUCTION_SCRIPMASTER
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim NoofRecords As Int32
        Dim MsgTag As Int32
        Dim AucNo As Short
        Dim SettlementNo As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11)> Private _NoticeNo() As Byte
        <MarshalAs(UnmanagedType.Struct)> Dim ScripDetail As SCRIPDETAIL
        Public Property NoticeNo() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._NoticeNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' PadRight(12).Remove(11) always yields 11 characters to fill the 11-byte notice
                ' number.
                Me._NoticeNo = Encoding.ASCII.GetBytes(value.PadRight(12).Remove(11))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure SCRIPDETAIL
        Dim ScripCode As Int32
        Dim CutOffRate As Int32
        Dim HawalaRate As Int32
        Dim ClosingRate As Int32
        Dim CloseOutRate As Int32
        Dim FloorPrice As Int32
        Dim AuctionQty As Int32
        Dim MktLot As Int32
        Dim Tick As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=12)> Private _ScripID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13)> Private _ScripName() As Byte
        ''' <summary>
        ''' GroupName here is a single raw byte with no String wrapper, unlike the 4-byte GroupName
        ''' text in GROUPWISELIMITDETAILS.
        ''' </summary>
        Dim GroupName As Byte
        Public Property ScripID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._ScripID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._ScripID = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property ScripName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._ScripName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Width 13: a 20-character name keeps its first 13 characters, and a short one is
                ' space-filled to 13.
                Me._ScripName = Encoding.ASCII.GetBytes(value.PadRight(14).Remove(13))
            End Set
        End Property
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure ADMIN_CHANGES_TRADERWISELIMITS

        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim MsgTag As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=12)> Private _Alias() As Byte
        Dim NXActionId As Int32
        Dim BXActionId As Int32
        Dim GrossLimitBuy As Int32
        Dim GrossLimitSell As Int32
        Dim NetValue As Int32
        Dim DefaultBuy As Int32
        Dim DefaultSell As Int32
        Dim MaxQty As Int32
        Dim MaxVal As Int32
        Public Property sAlias() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Alias).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._Alias = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure GROUPWISELIMITDETAILS
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)> Private _GroupName() As Byte
        Dim BuyValue As Int32
        Dim SellValue As Int32
        Public Property GroupName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._GroupName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Width 4: "A" is stored as "A" plus three spaces and reads back as "A".
                Me._GroupName = Encoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property
    End Structure


    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure UMS_ONLINETRADER_SUSPENSION
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim TermId As Int32
        Dim Day As Byte
        Dim Month As Byte
        Dim Year As Byte
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _Filler() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=80)> Private _Message() As Byte

        ''' <summary>
        ''' The filler is exposed as text like the other byte arrays, and writing it applies the
        ''' same pad-then-cut rule at width 2.
        ''' </summary>
        Public Property Filler() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Filler).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._Filler = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property Message() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Message).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Same 80-character rule as BrokerSuspensionUMS.Reason: short text is space-filled
                ' and longer text is cut to its first 80 characters.
                Me._Message = Encoding.ASCII.GetBytes(value.PadRight(81).Remove(80))
            End Set
        End Property
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure NEWSHEADLINES
        Dim NewsCategory As Short
        Dim NewsID As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=40)> Private _NewsTitle() As Byte

        Public Property NewsTitle() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._NewsTitle).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._NewsTitle = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure RRMNotif
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim NoOfRecs As Short
        Dim Reserved1 As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)> Public RRMDet() As RRMNotifDet
        ''' <summary>
        ''' Writes the header's text, the count, and then each of the first NoOfRecs details
        ''' followed by a comma, so a row with details ends in a comma. Reserved1 is not written.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strBuilder As New Text.StringBuilder
            With strBuilder
                .Append(MSG_HDR.ToString).Append(",").Append(NoOfRecs).Append(",")

                ' The range 0 To NoOfRecs - 1 runs NoOfRecs times. For 0 or a negative count it is
                ' empty, and only the header text and count appear.
                For intC As Integer = 0 To NoOfRecs - 1
                    .Append(RRMDet(intC).ToString()).Append(",")
                Next
            End With
            Return strBuilder.ToString
        End Function
        ''' <summary>
        ''' Column names repeat the detail header once per record. For NoOfRecs 2 the line is the
        ''' header's columns, "NoOfRecs", and the 25 detail names twice, so rows with different
        ''' counts have different column lists.
        ''' </summary>
        Public Function Header() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.MSG_HDR.Header).Append(",NoOfRecs,")
                For intC As Integer = 0 To Me.NoOfRecs - 1
                    .Append(RRMDet(intC).Header).Append(",")
                Next
            End With
            Return strBuilder.ToString
        End Function

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure RRMNotifDet
        Dim ScripCode As Int32
        Dim Rate As Int32
        Dim Qty As Int32
        Dim AvlbQty As Int32
        Dim OrderTag As Int32
        Dim Reserved1 As Int32
        Dim SegType As Int32
        Dim Filler1 As Int32
        Dim RRMEvent As eRRMEvent
        Dim ErrorCode As Short
        Dim Retention As Short
        Dim Filler2 As Short
        Dim OrderID As Long
        Dim Value As Int64
        Dim UtilValue As Int64
        Dim RRMValue As Int64
        Dim UtilPerc As Int64
        ''' <summary>
        ''' Timestamp bytes run year, month, day here, and ToString writes them in that order under
        ''' Year, Mon, Day.
        ''' </summary>
        Dim Year As Byte
        Dim Month As Byte
        Dim Day As Byte
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        ''' <summary>
        ''' Seven text fields follow the timestamp, 2, 2, 2, 40, 13, 3 and 12 bytes wide. Each
        ''' property below pads or cuts to its own width.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _AddUpd() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _Filler3() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _OrderType() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=40)> Private _Message() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13)> Private _CPCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=3)> Private _Filler4() As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=12)> Private _ClientID() As Byte

        Public Property AddUpd() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._AddUpd).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._AddUpd = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        Public Property Filler3() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Filler3).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                Me._Filler3 = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        Public Property OrderType() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._OrderType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                Me._OrderType = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Message).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                Me._Message = Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property
        Public Property CPCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._CPCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                Me._CPCode = Encoding.ASCII.GetBytes(Value.PadRight(14).Remove(13))
            End Set
        End Property
        Public Property Filler4() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Filler4).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                Me._Filler4 = Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                Me._ClientID = Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' Writes 25 values in the same order as the 25 names in Header, with no trailing comma;
        ''' RRMNotif adds the separator. Reserved1, the Filler fields and Filler3 and Filler4 are
        ''' left out, so a new value here needs a matching name at the same position in Header.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.ScripCode).Append(",").Append(Me.Rate).Append(",").Append(Me.Qty).Append(",").Append(Me.AvlbQty).Append(",")
                .Append(Me.OrderTag).Append(",").Append(Me.SegType).Append(",").Append(Me.RRMEvent.ToString).Append(",").Append(Me.ErrorCode).Append(",")
                .Append(Me.Retention).Append(",").Append(Me.OrderID).Append(",").Append(Me.Value).Append(",").Append(Me.UtilValue).Append(",")
                .Append(Me.RRMValue).Append(",").Append(Me.UtilPerc).Append(",").Append(Me.Year).Append(",").Append(Me.Month).Append(",")
                .Append(Me.Day).Append(",").Append(Me.Hour).Append(",").Append(Me.Minute).Append(",").Append(Me.Second).Append(",")
                .Append(Me.AddUpd).Append(",").Append(Me.OrderType).Append(",").Append(Me.Message).Append(",").Append(Me.CPCode).Append(",")
                .Append(Me.ClientID)
            End With
            Return strBuilder.ToString
        End Function

        ''' <summary>
        ''' Keep these names column for column in step with ToString; RRMNotif.Header repeats this
        ''' text once per record.
        ''' </summary>
        Public Function Header() As String
            Return "ScripCode,Rate,Qty,AvlbQty,OrderTag,SegType,RRMEvent,ErrCd,Retn,OrderID,Value,UtilValue,RRMValue,UtilPerc,Year,Mon,Day,Hr,Mn,Sec,AddUpd,OrdType,Message,CPCode,ClientID"
        End Function
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure CapInfoNotif
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim RefTag As Int32
        Dim NoOfRecs As Short
        Dim AlertType As Short
        Dim Reserved As Short
        Dim Filler As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> Public CapInfoDet() As CapInfoNotifDet

        ''' <summary>
        ''' Writes the header, RefTag, NoOfRecs and AlertType, skipping Reserved and Filler. It then
        ''' writes the first NoOfRecs details, each followed by a comma.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.MSG_HDR.ToString).Append(",").Append(Me.RefTag).Append(",").Append(Me.NoOfRecs).Append(",").Append(Me.AlertType).Append(",")
                For intC As Integer = 0 To Me.NoOfRecs - 1
                    .Append(CapInfoDet(intC).ToString()).Append(",")
                Next
            End With
            Return strBuilder.ToString
        End Function

        ''' <summary>
        ''' Mirrors ToString column by column. With NoOfRecs 3 the 17 detail names appear three
        ''' times after "AlertType".
        ''' </summary>
        Public Function Header() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.MSG_HDR.Header).Append(",RefTag,NoOfRecs,AlertType,")
                For intC As Integer = 0 To Me.NoOfRecs - 1
                    .Append(CapInfoDet(intC).Header).Append(",")
                Next
            End With
            Return strBuilder.ToString
        End Function

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure CapInfoNotifDet
        Dim MemCode As Int32
        Dim Reserved1 As Int32
        Dim Filler2 As Int32
        ''' <summary>
        ''' Holds the percentage as a whole number of hundredths; PercUtil converts it both ways.
        ''' </summary>
        Dim _PercUtil As Integer
        Dim OrderTag As Int32
        Dim _TotCollateral As Int64
        Dim _UtilCollateral As Int64
        Dim _UnutilCollateral As Int64
        Dim Filler4 As Int64
        Dim Filler1 As Short
        Dim IncDec As Short
        Dim MemStatus As Short
        Dim Reserved2 As Short
        Dim Filler5 As Short
        Dim Filler6 As Short
        Dim Filler7 As Short
        Dim Filler8 As Short
        Dim SegType As Byte
        Dim Reserved3 As Byte
        Dim Reserved4 As Byte
        Dim MemType As Byte
        Dim Reserved5 As Byte
        Dim Year As Byte
        Dim Month As Byte
        Dim Day As Byte
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        Dim Filler As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=40)> Private _Message() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=13)> Private _Reserved6() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=12)> Private _Reserved7() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=3)> Private _Filler9() As Byte

        ''' <summary>
        ''' The getter turns stored hundredths into a percentage, so 7550 reads as 75.5. The setter
        ''' multiplies by 100 and CInt rounds to the nearest integer, so 33.33 stores 3333 even if
        ''' the Single product lands a hair below it. CInt throws OverflowException outside the
        ''' Int32 range.
        ''' </summary>
        Public Property PercUtil As Single
            Get
                PercUtil = _PercUtil / 100
            End Get
            Set(ByVal value As Single)
                _PercUtil = CInt(value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Collateral travels as Int64 hundredths: a stored 150000 reads as 1500.
        ''' </summary>
        Public Property TotCollateral() As Single
            Get
                Return Me._TotCollateral / 100
            End Get
            Set(ByVal Value As Single)
                ' The backing field is Int64, and CLng stores the scaled amount in that range.
                Me._TotCollateral = CLng(Value * 100)
            End Set
        End Property

        Public Property UtilCollateral() As Single
            Get
                Return Me._UtilCollateral / 100
            End Get
            Set(ByVal Value As Single)
                Me._UtilCollateral = CLng(Value * 100)
            End Set
        End Property

        Public Property UnutilCollateral() As Single
            Get
                Return Me._UnutilCollateral / 100
            End Get
            Set(ByVal Value As Single)
                Me._UnutilCollateral = CLng(Value * 100)
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Message).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                Me._Message = Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        ''' <summary>
        ''' Writes 17 values in Header's order, skipping reserved and filler fields. PercUtil and
        ''' the three collateral amounts appear in their divided form, such as 75.5 rather than
        ''' 7550.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.MemCode).Append(",").Append(Me.PercUtil).Append(",").Append(Me.OrderTag).Append(",").Append(Me.TotCollateral).Append(",")
                .Append(Me.UtilCollateral).Append(",").Append(Me.UnutilCollateral).Append(",").Append(Me.IncDec).Append(",").Append(Me.MemStatus).Append(",")
                .Append(Me.SegType).Append(",").Append(Me.MemType).Append(",").Append(Me.Year).Append(",").Append(Me.Month).Append(",")
                .Append(Me.Day).Append(",").Append(Me.Hour).Append(",").Append(Me.Minute).Append(",").Append(Me.Second).Append(",")
                ' The detail line ends without a comma. CapInfoNotif adds one after each
                ' detail.
                .Append(Me.Message)
            End With
            Return strBuilder.ToString
        End Function

        Public Function Header() As String
            Return "MemCode,PercUtil,OrderTag,TotCollateral,UtilColletaral,UnutilColl,IncDec,MemStatus,SegType,MemType,Year,Mon,Day,Hr,Mn,Sec,Message"
        End Function
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure CANC_ORDER_UMS
        <MarshalAs(UnmanagedType.Struct)> Dim MSG_HDR As MSG_HDR_BC
        Dim NoOfRecs As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=14)> Public OrdDet() As CancOrdDet
        ''' <summary>
        ''' Each written detail is followed by a comma, so a row with details ends with one. Slots
        ''' past NoOfRecs are not written, although all 14 are marshaled.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.MSG_HDR.ToString).Append(",").Append(Me.NoOfRecs).Append(",")
                For intC As Integer = 0 To Me.NoOfRecs - 1
                    .Append(Me.OrdDet(intC).ToString).Append(",")
                Next
            End With
            Return strBuilder.ToString()
        End Function

        ''' <summary>
        ''' Repeats the detail's 11 names once per record, matching the values ToString writes for
        ''' the same count.
        ''' </summary>
        Public Function Header() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.MSG_HDR.Header).Append(",NoOfRecs,")
                For intC As Integer = 0 To Me.NoOfRecs - 1
                    .Append(Me.OrdDet(intC).Header).Append(",")
                Next
            End With
            Return strBuilder.ToString()
        End Function
    End Structure


    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure CancOrdDet
        Dim ScripCode As Int32
        Dim MsgTag As Int32
        Dim Qty As Int32
        Dim Reason As eCancUMSReason
        Dim Filler1 As Int32
        Dim Filler2 As Int32
        Dim Filler3 As Int32
        Dim Filler4 As Int32
        Dim OrderID As Int64
        Dim Year As Byte
        Dim Month As Byte
        Dim Day As Byte
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Second As Byte
        Dim Filler5 As Byte
        Dim Filler6 As Byte
        Dim Filler7 As Byte
        ''' <summary>
        ''' Fifteen bytes wide; the Filler8 setter pads or cuts to 15 characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=15)> Private _Filler8() As Byte
        Public Property Filler8() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Filler8).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._Filler8 = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property
        Public Overrides Function ToString() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.ScripCode).Append(",").Append(Me.MsgTag).Append(",").Append(Me.Qty).Append(",")
                .Append(Me.Reason).Append(",").Append(Me.OrderID).Append(",").Append(Me.Year).Append(",").Append(Me.Month).Append(",")
                .Append(Me.Day).Append(",").Append(Me.Hour).Append(",").Append(Me.Minute).Append(",").Append(Me.Second)
            End With
            Return strBuilder.ToString
        End Function

        Public Function Header() As String
            Return "ScripCode,MsgTag,Qty,Reason,OrderID,Year,Mon,Day,Hr,Mn,Sec"
        End Function
    End Structure


    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure SessionChange
        <MarshalAs(UnmanagedType.Struct)> Dim BCAST_HEADER As MSG_HDR_BC
        Dim CurSession As eSession

        Public Overrides Function ToString() As String
            Dim strBuilder As New System.Text.StringBuilder
            With strBuilder
                .Append(Me.BCAST_HEADER.ToString).Append(",").Append(Me.CurSession.ToString())
            End With
            Return strBuilder.ToString
        End Function
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure TOUCHLINEBCAST
        Dim ScripCode As Int32
        Private _BuyRate As Integer
        Dim BuyQty As Int32
        Dim Trend As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=3)> Private _Filler() As Byte
        Private _SellRate As Integer
        Dim SellQty As Int32
        Private _LTRate As Integer
        Dim CumTradedVol As Int32

        ''' <summary>
        ''' The rate is stored in hundredths: 12345 reads as 123.45. On write CInt rounds the
        ''' product rather than truncating, so a Single 123.45 that is slightly under that value in
        ''' binary still stores 12345 and not 12344.
        ''' </summary>
        Public Property BuyRate() As Single
            Get
                Return Me._BuyRate / 100
            End Get
            Set(ByVal Value As Single)
                Me._BuyRate = CInt(Value * 100)
            End Set
        End Property

        Public Property Filler() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._Filler).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                Me._Filler = Encoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property

        ''' <summary>
        ''' Same hundredths scaling and rounding as BuyRate.
        ''' </summary>
        Public Property SellRate() As Single
            Get
                Return Me._SellRate / 100
            End Get
            Set(ByVal Value As Single)
                Me._SellRate = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Same hundredths scaling and rounding as BuyRate.
        ''' </summary>
        Public Property LTRate() As Single
            Get
                Return Me._LTRate / 100
            End Get
            Set(ByVal Value As Single)
                Me._LTRate = CInt(Value * 100)
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure NEWSHEADLINE_BCASTMSG
        <MarshalAs(UnmanagedType.Struct)> Dim BCAST_HEADER As MSG_HDR_BC
        Dim SequenceNo As Short
        Dim Filler1 As Short
        Dim NewsCategory As Short
        Dim Filler2 As Short
        Dim NewsId As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=40)> Private _NewsHL() As Byte
        Public Property NewsHL() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(Me._NewsHL).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Same pad-then-cut rule at width 40: a 50-character headline keeps its first 40
                ' characters.
                Me._NewsHL = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40))
            End Set
        End Property
    End Structure


    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Partial Public Structure MARKET_PICTURE
        ''' <summary>
        ''' Twelve 4-byte values take bytes 0 to 47 and the four flag bytes 48 to 51. The circuit
        ''' limits and weighted average take 52 to 63, and the BEST5DETAILS entries start at byte
        ''' 64.
        ''' </summary>
        Dim ScripCode As Int32
        ''' <summary>
        ''' Rates are whole numbers of hundredths. The properties below divide by 100 on read and
        ''' round the value times 100 on write, so a stored 45010 reads as 450.1.
        ''' </summary>
        Private _OpenRate As Integer
        Private _CloseRate As Integer
        Private _HighRate As Integer
        Private _LowRate As Integer
        Dim NoOfTrades As Int32
        Dim Volume As Int32
        Private _Value As Integer
        Dim LastTradeQty As Int32
        Private _LastTradeRate As Integer
        Dim TotBuyQty As Int32
        Dim TotSellQty As Int32
        Dim TradeValueFlag As Byte
        Dim Trend As Byte
        Dim SixLakhFlag As Byte
        Dim AllnoneFlag As Byte
        Private _LowerCktLimit As Integer
        Private _UpperCktLimit As Integer
        Private _WeightedAverage As Integer
        ''' <summary>
        ''' Always five entries in the marshaled bytes, whatever the market depth.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> Public BEST5DETAILS() As BEST5DETAILS

        Public Property OpenRate() As Single
            Get
                Return Me._OpenRate / 100
            End Get
            Set(ByVal Value As Single)
                Me._OpenRate = CInt(Value * 100)
            End Set
        End Property
        Public Property CloseRate() As Single
            Get
                Return Me._CloseRate / 100
            End Get
            Set(ByVal Value As Single)
                Me._CloseRate = CInt(Value * 100)
            End Set
        End Property
        Public Property HighRate() As Single
            Get
                Return Me._HighRate / 100
            End Get
            Set(ByVal Value As Single)
                Me._HighRate = CInt(Value * 100)
            End Set
        End Property
    End Structure


End Module
