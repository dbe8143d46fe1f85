' Supplies helpers that turn client-type, permit and rights values into display text and move
' amounts between whole hundredths and decimal form, together with the fixed-layout structures
' used to exchange administrative records as raw bytes: client records, limits, margins, login and
' activity logs, positions, scrip settings and login replies. Each structure keeps text in
' fixed-length ASCII byte arrays, flags in single bytes and most amounts as integers scaled by
' 100. Typed properties encode on set and decode on get, so every private array is rewritten at
' exactly the length its MarshalAs attribute declares. List structures pair a fixed-size array,
' whose length equals the structure's record-count constant, with a completion flag so that long
' lists can be split over several packets. The module's functions catch exceptions, pass them to
' ErrorLog and return an empty or zero result, whereas the property accessors let exceptions reach
' the caller.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Net

Imports Custom
Imports ClassLibrary
Public Module mdlAdmin

    ''' <summary>
    ''' Returns the descriptions for every eClientType member exactly as EnumDesc2StrArr produces
    ''' them for that enum with its second argument True. The content and order of the result come
    ''' entirely from that helper.
    ''' </summary>
    Public Function GetAllClientTypes() As String()
        ' Starts as an empty array, so when EnumDesc2StrArr throws, the Return after the Catch
        ' hands back zero elements rather than Nothing, and callers can loop over the result
        ' without a null check.
        Dim sTypes() As String = New String() {}
        Try
            sTypes = EnumDesc2StrArr(GetType(eClientType), True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sTypes
    End Function

    ''' <summary>
    ''' Maps a member name to its eClientType value. Enum.IsDefined with a string argument compares
    ''' names case-sensitively, so "Dealer" gives 5, while "dealer" or the digit string "5" is not a
    ''' defined name and falls through to 0. Zero is not a named member, so it serves as the
    ''' not-found result.
    ''' </summary>
    Public Function GetClientType(ByVal sClientType As String) As eClientType
        Try
            If [Enum].IsDefined(GetType(eClientType), sClientType) Then
                ' Enum.Parse returns a boxed eClientType. CUShort unboxes it to the enum's UShort
                ' underlying value and CType turns it back into the enum, so "ProDealer" comes
                ' back as eClientType 8.
                Return CType(CUShort([Enum].Parse(GetType(eClientType), sClientType)), eClientType)
            End If
            Return CType(0, eClientType)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Turns a numeric client type into its member name. CType does not check that the value is a
    ''' member, so 9 gives "CTIDealer" but an unnamed value such as 6 comes back as the digit string
    ''' "6". A value outside 0 to 65535 cannot convert to the UShort-based enum; it is logged and
    ''' the result is an empty string.
    ''' </summary>
    Public Function GetClientTypeStr(ByVal iClientType As Integer) As String
        Try
            Return CType(iClientType, eClientType).ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Converts a whole number of hundredths to a Single, so 12345 becomes 123.45. The division is
    ''' done in Double and then narrowed, so the result carries Single precision of about seven
    ''' significant digits; large values lose their trailing cents.
    ''' </summary>
    Public Function GetValue(ByVal _Value As Integer) As Single
        Try
            Return CSng(_Value / 100.0R)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Long overload that keeps Double precision, so 123456789 becomes 1234567.89. Overload
    ''' resolution picks it whenever the argument is a Long, such as the Int64 value fields of the
    ''' position structures below.
    ''' </summary>
    Public Function GetValue(ByVal _Value As Long) As Double
        Try
            Return _Value / 100.0R
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Inverse of the Integer GetValue: multiplies by 100 and rounds with CInt, which rounds exact
    ''' halves to the even neighbour, so 0.125 becomes 12. An amount whose hundredths exceed the
    ''' Integer range, i.e. above about 21,474,836.47, throws OverflowException; it is logged, and
    ''' the function then returns the default 0 because no Return follows the Catch.
    ''' </summary>
    Public Function SetValue(ByVal _Value As Single) As Integer
        Try
            Return CInt(_Value * 100)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Double-to-Long counterpart. A Double argument selects this overload and a Single argument
    ''' selects the Integer one, so the caller's variable type decides the width of the result. As
    ''' an example, 1234.5 becomes 123450; rounding is half-to-even, as with CLng, and an overflow
    ''' is logged and yields 0.
    ''' </summary>
    Public Function SetValue(ByVal _Value As Double) As Long
        Try
            Return CLng(_Value * 100)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Accepts either a number or something CDate can read and returns an Integer date value.
    ''' Numeric input, including numeric strings such as "20", goes through Conv2Int unchanged and
    ''' is never read as a calendar date. Anything else is parsed by CDate, which follows the
    ''' current culture's date format, and the DateTime is passed to D2N.
    ''' </summary>
    Public Function Conv2Objdate_Int(ByVal objDate As Object) As Integer
        Dim iDate As Integer
        Try
            If IsNumeric(objDate) Then
                iDate = Conv2Int(objDate)
            Else
                iDate = D2N(CDate(objDate))
            End If
            Return iDate
        Catch ex As Exception
            ' A value that neither IsNumeric accepts nor CDate can parse throws here; it is logged
            ' and the function returns 0, because no Return follows the Catch.
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the permit list in bit order: element i describes the ePermit value i, and
    ''' GetPermitStr depends on this by testing bit i of a mask against element i. A new permit must
    ''' therefore be placed at the index equal to its enum value, and the array bound raised to
    ''' match.
    ''' </summary>
    Public Function GetAllPermit() As Object()
        Try
            ' The upper bound is 4, so the array holds five elements, one for each ePermit value
            ' from 0 to 4.
            Dim arrPermit(4) As Object
            arrPermit(0) = New clsValDescPair(ePermit.AdvCharting, "AdvCharting")
            arrPermit(1) = New clsValDescPair(ePermit.AdvTerminal, "AdvTerminal")
            arrPermit(2) = New clsValDescPair(ePermit.ChartingOnly, "ChartingOnly")
            arrPermit(3) = New clsValDescPair(ePermit.RunAlgo, "RunAlgo")
            arrPermit(4) = New clsValDescPair(ePermit.ATSMode, "ATSMode")
            Return arrPermit
        Catch ex As Exception
            ErrorLog(ex)
            ' On failure an empty String array is returned. Array covariance lets it pass as
            ' Object(), and callers see zero elements in either case.
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Expands a permit bit mask into comma-separated descriptions. Bit i selects element i of
    ''' GetAllPermit, so mask 5 (binary 101) gives "AdvCharting,ChartingOnly" and mask 0 gives an
    ''' empty string. Bits above position 4 are ignored because the loop stops at the array's
    ''' length.
    ''' </summary>
    Public Function GetPermitStr(ByVal iPermit As Short) As String
        Try
            ' The array is rebuilt on every call, so GetPermitStr always uses the current order of
            ' GetAllPermit; that order must match the bit positions.
            Dim arrPermit() As Object = GetAllPermit()
            Dim sPermit As String = ""
            For i As Integer = 0 To arrPermit.Length - 1
                ' Math.Pow returns a Double, and Conv2Int turns 2^i into the mask 1, 2, 4, 8 or
                ' 16. The Short argument widens for the And, so a negative mask such as -1 has all
                ' low bits set and lists all five permits.
                If (iPermit And Conv2Int(Math.Pow(2, i))) <> 0 Then
                    ' A comma goes in only before the second and later matches, so the result
                    ' never starts or ends with a separator.
                    If sPermit <> "" Then sPermit &= ","
                    ' The cast assumes every element is a clsValDescPair, which holds for the
                    ' array GetAllPermit builds on success.
                    sPermit &= CType(arrPermit(i), clsValDescPair).Description.ToString
                End If
            Next
            Return sPermit
        Catch ex As Exception
            ErrorLog(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns a copy of the Getrights array with the same ten pairs in the same order. Each pass
    ''' of the loop grows the result by one slot with ReDim Preserve, which copies the array. When
    ''' Getrights fails and returns an empty array, the loop does not run and the result is empty.
    ''' </summary>
    Public Function GetAlleRCRights() As Object()
        Try
            Dim arrRights() As Object = Getrights()
            Dim arrResult() As Object = New Object() {}
            For i As Integer = 0 To arrRights.Length - 1
                ' ReDim takes an upper bound, so passing the current Length adds exactly one slot,
                ' and the new element is then written at index Length - 1.
                ReDim Preserve arrResult(arrResult.Length)
                arrResult(arrResult.Length - 1) = arrRights(i)
            Next
            Return arrResult
        Catch ex As Exception
            ErrorLog(ex)
            Return New Object() {}
        End Try
    End Function

    ''' <summary>
    ''' Lists the rights in alphabetical order of description, not in eRCRights value order: index 0
    ''' holds ACERImport, whose value is 2. Unlike the permit list, an element's position does not
    ''' match its enum value, so look an item up by the value the pair was built with, not by its
    ''' index.
    ''' </summary>
    Public Function Getrights() As Object()
        Try
            ' The upper bound is 9, giving ten slots for the eRCRights values 0 to 9. The None
            ' (-1) and All (-2) members are not listed.
            Dim arrRights(9) As Object
            arrRights(0) = New clsValDescPair(eRCRights.ACERImport, "ACERImport")
            arrRights(1) = New clsValDescPair(eRCRights.BSEBulkOrder, "BSEBulkOrder")
            arrRights(2) = New clsValDescPair(eRCRights.CreateMaster, "CreateMaster")
            arrRights(3) = New clsValDescPair(eRCRights.DailyImport, "DailyImport")
            arrRights(4) = New clsValDescPair(eRCRights.ExchConn, "ExchConn")
            arrRights(5) = New clsValDescPair(eRCRights.MonthlyImport, "MonthlyImport")
            arrRights(6) = New clsValDescPair(eRCRights.MorningProcess, "MorningProcess")
            arrRights(7) = New clsValDescPair(eRCRights.ReleaseClientExe, "ReleaseClientExe")
            arrRights(8) = New clsValDescPair(eRCRights.SQROffSetting, "SQROffSetting")
            arrRights(9) = New clsValDescPair(eRCRights.UploadMasters, "UploadMasters")
            Return arrRights
        Catch ex As Exception
            ErrorLog(ex)
            ' An empty String array is returned through the Object() return type on failure;
            ' GetAlleRCRights then produces an empty copy.
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Clients Data
    ''' </summary>

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure AllClients
        ''' <summary>
        ''' Packet of client codes: ClientCodes must be allocated with exactly cNoOfRecs (100)
        ''' elements before marshalling, because an embedded ByValArray whose length differs from
        ''' its SizeConst cannot be marshalled. The constant and the SizeConst must be changed
        ''' together.
        ''' </summary>
        Public Const cNoOfRecs As Integer = 100
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Public ClientCodes() As ClientCode
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                ' Only the exact byte 1 reads as True; 0 and any other byte that comes off the
                ' wire read as False.
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                ' Writes only 1 or 0, so a value set here always reads back the same through the
                ' getter.
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Pack 2 record: the 20 code bytes sit at offsets 0 to 19, Token is a UInt32 at 20, and the
    ''' ToAdd byte is at 24, giving a 26-byte record once the size is rounded up to the 2-byte
    ''' packing. AllClientScripBlked holds 50 of these records.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ClientScripBlked
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                ' Decodes all 20 bytes as ASCII, removes NUL bytes anywhere in the text and then
                ' trims surrounding spaces, so both the setter's space padding and a NUL-filled
                ' buffer disappear. Reading before the array has been set or filled by marshalling
                ' throws, since GetString receives Nothing.
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Pads to 21 characters and removes everything from index 20, so exactly 20
                ' characters, and hence 20 ASCII bytes, are stored. "AB" becomes "AB" followed by
                ' 18 spaces, and a 25-character code keeps only its first 20. Padding to one more
                ' than the field size keeps Remove's index valid for short input. Non-ASCII
                ' characters are encoded as '?', and a Nothing value throws.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Token As UInt32

        Private _ToAdd As Byte
        Public Property ToAdd() As Boolean
            Get
                ' Uses the same 1-or-0 convention as the other flags, so any byte other than 1
                ' means the entry is not marked ToAdd.
                Return (_ToAdd = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _ToAdd = CByte(1)
                Else
                    _ToAdd = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' ClientConn : 2
    ''' </summary>

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ClientCodes
        ''' <summary>
        ''' Container for up to 250 ClientDealer records with an explicit NoOfRecords count. The
        ''' array must still hold exactly 250 entries to marshal. Under Pack 1 each record is 70
        ''' bytes, so the array takes 17,500 bytes, followed by the 2-byte count at offset 17,500
        ''' and the completion byte at 17,502.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 250
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=250)> Public Data() As ClientDealer
        Public NoOfRecords As Short
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                ' Completion byte is compared with 1 exactly; a sender that writes any other
                ' nonzero value is read as not complete.
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Fixed 70-byte record: client code at offset 0, admin code at 10 and name at 20, each in
    ''' ASCII padded with spaces. The properties are declared in a different order from the fields;
    ''' only the field order sets the byte layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ClientDealer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AdminCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ClientName() As Byte
        Public Property ClientCode() As String
            Get
                ' Strips NULs before trimming, so a code padded with NULs by the sender and one
                ' padded with spaces by the setter read back the same.
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Stores exactly 10 bytes. A 12-character code loses its last two characters, so
                ' codes longer than 10 cannot be recovered from this record.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ClientName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 50-byte name field: longer names are cut at 50 characters, and shorter ones are
                ' padded with spaces that the getter trims away again.
                _ClientName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        Public Property AdminCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AdminCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Same 10-byte encoding as ClientCode. An empty string stores ten spaces and reads
                ' back as an empty string.
                _AdminCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Packet of exactly 50 Branch entries plus the completion byte; allocate Data with that length
    ''' before marshalling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Branches
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As Branch
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 branch record: an Int32 id at offset 0 followed by the 10-byte name field declared by
    ''' MarshalAs.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Branch
        Public BranchID As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _BranchName() As Byte
        Public Property BranchName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BranchName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _BranchName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Full client record: the declaration order of the fields in the Serialized region is the byte
    ''' layout, and Pack 1 puts each field directly after the previous one (code at 0, name at 10,
    ''' password at 60, transaction password at 100, ClientType at 140). The properties in the
    ''' second region only translate these fields and add no bytes, so reordering or resizing a
    ''' field changes the layout for everything that reads the record.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ClientDetails
        ''' <summary>
        ''' Selector values for the Permit indexer: 0 chooses the viewing mask and 1 the trading
        ''' mask. With any other selector the getter returns False and the setter changes nothing.
        ''' </summary>
        Public Const cVIEWING As Int32 = 0
        Public Const cTRADING As Int32 = 1
#Region "Serialized Properties"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ClientName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _Password() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _TrxPwd() As Byte
        ''' <summary>
        ''' eClientType has UShort as its underlying type, so this field takes 2 bytes in the
        ''' layout, and BranchID follows at offset 142.
        ''' </summary>
        Public ClientType As eClientType
        Public BranchID As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AdminCode() As Byte
        ''' <summary>
        ''' Bit masks with one bit per ExchSegment value, read and written through the Permit
        ''' indexer; bit 2^n stands for segment n.
        ''' </summary>
        Public Seg4Trading As UInt32
        Public Seg4Viewing As UInt32

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _MobileNo() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _EmailID() As Byte


        ''' <summary>
        ''' These four status bytes use 1 for set and 0 for clear, and their properties treat any
        ''' other value as clear. Together they take four consecutive bytes with no padding under
        ''' Pack 1.
        ''' </summary>
        Private _Suspended As Byte
        Private _Active As Byte
        Private _BlockNSell As Byte
        Private _SqOffOnly As Byte

        Public BadLoginCnt As Short

        Private _InitMgn As Int64 'Value stored in paisa
        Private _MTMLimit As Int64 'Value stored in paisa

        ''' <summary>
        ''' Public raw Int32 value that the AcctExp property converts with the SecondsFrom1980 pair.
        ''' Code that copies the raw field skips the DateTime conversion.
        ''' </summary>
        Public _AcctExp As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CreatedBy() As Byte

        Public MaxScripsInMw As Int32

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _ClientCat() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _PANNO() As Byte
        ''' <summary>
        ''' Raw date-of-birth value. It passes through Dt2days and Days2dt rather than the
        ''' SecondsFrom1980 pair used for AcctExp and CreatedOn, so the two kinds of raw value are
        ''' not interchangeable.
        ''' </summary>
        Public _DOB As Integer
        Public _CreatedOn As Int32
        Public Rights As Byte 'zero - None, 1 - ManageClients
        ''' <summary>
        ''' Raw bytes behind TimeSqOff and AutoSqOff. They are public, so they can be written
        ''' directly with values other than 0 or 1, which the properties then read as False.
        ''' </summary>
        Public _TimeSqOff As Byte
        Public _AutoSqOff As Byte
        Public _ExpMult As Integer 'value multiplied by 100 to take care of decimal points
        Public BankCode As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _AccountNo() As Byte

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _BankName() As Byte
        'Pending Order Calculation
        Private _PendOrdLimit As Int64 'Value stored in paisa
#End Region
#Region "UnSerialized Properties"
        Public Property ClientCode() As String
            Get
                ' Reading any text property of a default instance throws, because its byte array
                ' stays Nothing until it is set or filled by marshalling.
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Truncates to 10 characters, so "ABCDEFGHIJKL" is stored as "ABCDEFGHIJ". A fresh
                ' 10-byte array is written each time, which keeps the field at its declared
                ' marshal size.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ClientName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 50-byte name: shorter names are right-padded with spaces, and the getter strips
                ' those spaces again.
                _ClientName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        Public Property Password() As String
            Get
                ' The getter's Trim also removes spaces the user placed at either end, so a
                ' password with leading or trailing spaces does not read back exactly as it was
                ' set.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Password).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Writes exactly 40 bytes; a 45-character value keeps only its first 40
                ' characters, without an error.
                _Password = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property TrxPwd() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TrxPwd).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Handled the same way as Password: 40 bytes, with truncation and space padding.
                _TrxPwd = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property AdminCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AdminCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-byte admin code, truncated and padded like ClientCode.
                _AdminCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Indexer over the two segment masks: the bit for a segment is 2^Segment, so segment 3
        ''' tests mask 8. Segment must lie between 0 and 30, because 2^31 does not fit in CInt and
        ''' throws.
        ''' </summary>
        Default Public Property Permit(ByVal iViewOrTrade As Int32, ByVal Segment As ExchSegment) As Boolean
            Get
                If iViewOrTrade = cVIEWING Then
                    ' UInt32 And Integer widens to Long, and CBool treats any nonzero result as
                    ' True.
                    Return CBool(Seg4Viewing And CInt(Math.Pow(2, Segment)))
                ElseIf iViewOrTrade = cTRADING Then
                    ' With a selector other than 0 or 1, neither branch returns, so the property
                    ' yields the default False.
                    Return CBool(Seg4Trading And CInt(Math.Pow(2, Segment)))
                End If
            End Get
            Set(ByVal value As Boolean)
                If iViewOrTrade = cVIEWING Then
                    ' Convert2UInt32 receives the current mask, the segment bit and the new state,
                    ' and its result replaces the whole Seg4Viewing value.
                    Seg4Viewing = Convert2UInt32(Seg4Viewing, CInt(Math.Pow(2, Segment)), value)
                ElseIf iViewOrTrade = cTRADING Then
                    ' The same update is applied to the trading mask when the selector is
                    ' cTRADING; the viewing mask is left untouched.
                    Seg4Trading = Convert2UInt32(Seg4Trading, CInt(Math.Pow(2, Segment)), value)
                End If
            End Set
        End Property

        Public Property MobileNo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MobileNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 50-byte field; longer values are cut to 50 characters.
                _MobileNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        Public Property EmailID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_EmailID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 100-byte e-mail field: padded to 101 characters, then cut to 100.
                _EmailID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property Suspended() As Boolean
            Get
                ' Reads True only for byte 1; a fresh instance reads as not suspended.
                Return (_Suspended = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Suspended = CByte(1)
                Else
                    _Suspended = CByte(0)
                End If
            End Set
        End Property

        Public Property Active() As Boolean
            Get
                ' Active is stored in the byte after _Suspended and uses the same 1-or-0 encoding.
                Return (_Active = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Active = CByte(1)
                Else
                    _Active = CByte(0)
                End If
            End Set
        End Property

        Public Property BlockNSell() As Boolean
            Get
                Return (_BlockNSell = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _BlockNSell = CByte(1)
                Else
                    _BlockNSell = CByte(0)
                End If
            End Set
        End Property

        Public Property SqOffOnly() As Boolean
            Get
                Return (_SqOffOnly = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SqOffOnly = CByte(1)
                Else
                    _SqOffOnly = CByte(0)
                End If
            End Set
        End Property

        Public Property InitMgn() As Double
            Get
                ' Divides the stored hundredths by 100.0 in Double, so a stored 1234567 reads as
                ' 12345.67, and negative amounts keep their sign.
                Return _InitMgn / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' CLng rounds the scaled amount half to even, so 0.125 is stored as 12. Amounts
                ' whose hundredths exceed the Int64 range throw OverflowException.
                _InitMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property MTMLimit() As Double
            Get
                Return _MTMLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Same hundredths scaling and half-to-even rounding as InitMgn, stored in the
                ' Int64 that follows _InitMgn.
                _MTMLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property AcctExp() As DateTime
            Get
                ' Converts the stored seconds with SecondsFrom1980ToDt on each read; the setter
                ' uses SecondsFrom1980, so the two must stay a matched pair.
                Return SecondsFrom1980ToDt(_AcctExp)
            End Get
            Set(ByVal Value As DateTime)
                _AcctExp = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property CreatedBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CreatedBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character creator id, padded and truncated like ClientCode.
                _CreatedBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ClientCat() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCat).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The client category is only 2 characters, so a three-letter value keeps its
                ' first two.
                _ClientCat = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        Public Property DOB() As DateTime
            Get
                ' Day-based conversion through Days2dt and Dt2days, unlike the second-based
                ' conversion used for AcctExp and CreatedOn.
                Return Days2dt(_DOB)
            End Get
            Set(ByVal value As DateTime)
                _DOB = Dt2days(value)
            End Set
        End Property

        Public Property PANNO() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_PANNO).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character field: padded to 11, then cut at 10.
                _PANNO = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property CreatedOn() As DateTime
            Get
                Return SecondsFrom1980ToDt(_CreatedOn)
            End Get
            Set(ByVal Value As DateTime)
                _CreatedOn = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property ExpMult() As Single
            Get
                ' Stored as hundredths, so 250 reads back as 2.5 and setting 1.75 stores 175; the
                ' Single result carries about seven significant digits.
                Return CSng(_ExpMult / 100.0R)
            End Get
            Set(ByVal value As Single)
                ' CInt rounds half to even, so a value whose product is exactly 12.5 stores 12,
                ' and a product beyond the Int32 range throws.
                _ExpMult = CInt(value * 100)
            End Set
        End Property

        Public Property TimeSqOff() As Boolean
            Get
                ' TimeSqOff and AutoSqOff read True only when their raw byte is exactly 1.
                Return (_TimeSqOff = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _TimeSqOff = CByte(1)
                Else
                    _TimeSqOff = CByte(0)
                End If
            End Set
        End Property

        Public Property AutoSqOff() As Boolean
            Get
                Return (_AutoSqOff = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _AutoSqOff = CByte(1)
                Else
                    _AutoSqOff = CByte(0)
                End If
            End Set
        End Property

        Public Property BankName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BankName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 100-byte bank name: padded to 101 characters, then cut to 100.
                _BankName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property AccNo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AccountNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The AccNo property wraps the 50-byte _AccountNo field; the property name differs
                ' from the field name.
                _AccountNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        Public Property PendOrdLimit() As Double
            Get
                Return _PendOrdLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Same hundredths scaling as InitMgn; this Int64 is the last field of the record,
                ' so it ends the byte layout.
                _PendOrdLimit = CLng(Value * 100)
            End Set
        End Property

#End Region
    End Structure

    ''' <summary>
    ''' Per-segment limits for one client. With Pack 1 the record is 64 bytes: a 10-byte code, a
    ''' 4-byte Segment, five 8-byte amounts and a 10-byte creator id. Every amount is held as Int64
    ''' hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure LimitDetails
#Region "Serialized Properties"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public Segment As Int32
        Private _TransLimit As Int64
        Private _BuyLimit As Int64
        Private _SellLimit As Int64
        Private _ExpLimit As Int64
        Private _TOverLimit As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CreatedBy() As Byte
#End Region
#Region "UnSerialized Properties"
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property TransLimit() As Double
            Get
                ' Reads as Double, so a stored 50000000 gives 500000.
                Return _TransLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' CLng rounds half to even before storing, and OverflowException is raised only
                ' for amounts beyond the Int64 range.
                _TransLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property BuyLimit() As Double
            Get
                Return _BuyLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Buy limit uses the same scaling, so setting 2500.75 stores 250075.
                _BuyLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property SellLimit() As Double
            Get
                Return _SellLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                _SellLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property ExpLimit() As Double
            Get
                Return _ExpLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Exposure limit is also kept in hundredths; negative values are stored with their
                ' sign.
                _ExpLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property TOverLimit() As Double
            Get
                Return _TOverLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Turnover limit in hundredths; setting 0 stores 0 and reads back as 0.
                _TOverLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property CreatedBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CreatedBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character creator id; longer ids are truncated.
                _CreatedBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' ScripLimit : 2
    ''' </summary>

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure stCLsWiseLimit
        ''' <summary>
        ''' Packet of up to 100 ClsLimitRport rows. Besides the completion byte it carries a Full
        ''' byte, which is stored as 1 or 0 and reads True only when it equals 1.
        ''' </summary>
        Public Const cNoOfRecs As Integer = 100
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Public Details() As ClsLimitRport
        Private _Full As Byte
        Public Property Full() As Boolean
            Get
                ' Assigning to the property name sets the return value, with the same effect as
                ' Return.
                Full = (_Full = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Full = 1
                Else
                    _Full = 0
                End If
            End Set
        End Property
        Private _DownloadComplete As Byte 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                ' Same name-assignment style as Full; only byte 1 reads as complete.
                DownloadComplete = (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Report form of LimitDetails with the same field order but Int32 amounts, so under Pack 1 it
    ''' is 44 bytes instead of 64. The two layouts cannot be substituted for each other, and Int32
    ''' hundredths cap each amount at 21,474,836.47.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ClsLimitRport

#Region "Serialized Properties"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte

        Public Segment As Int32
        Private _TransLimit As Int32
        Private _BuyLimit As Int32
        Private _SellLimit As Int32
        Private _ExpLimit As Int32
        Private _TOverLimit As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CreatedBy() As Byte
#End Region
#Region "UnSerialized Properties"
        Public Property ClientCode() As String
            Get
                ClientCode = Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property TransLimit() As Single
            Get
                ' Reads as Single, so a stored 150000 gives 1500.
                Return CSng(_TransLimit / 100.0R)
            End Get
            Set(ByVal value As Single)
                ' Setting an amount whose hundredths exceed the Int32 range throws
                ' OverflowException.
                _TransLimit = CInt(value * 100)
            End Set
        End Property

        Public Property BuyLimit() As Single
            Get
                Return CSng(_BuyLimit / 100.0R)
            End Get
            Set(ByVal value As Single)
                ' Buy limit is rounded half to even into Int32 hundredths.
                _BuyLimit = CInt(value * 100)
            End Set
        End Property

        Public Property SellLimit() As Single
            Get
                Return CSng(_SellLimit / 100.0R)
            End Get
            Set(ByVal value As Single)
                ' Sell limit uses the same Int32 scaling and the same cap as TransLimit.
                _SellLimit = CInt(value * 100)
            End Set
        End Property

        Public Property ExpLimit() As Single
            Get
                Return CSng(_ExpLimit / 100.0R)
            End Get
            Set(ByVal value As Single)
                ' Exposure limit is stored in Int32 hundredths, so setting 12.345 stores 1234 or
                ' 1235, depending on the Single value of the product.
                _ExpLimit = CInt(value * 100)
            End Set
        End Property

        Public Property TOverLimit() As Single
            Get
                Return CSng(_TOverLimit / 100.0R)
            End Get
            Set(ByVal value As Single)
                ' Turnover limit is scaled the same way; the getter divides in Double and narrows
                ' to Single.
                _TOverLimit = CInt(value * 100)
            End Set
        End Property

        Public Property CreatedBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CreatedBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _CreatedBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' ClientMgmt : 5
    ''' </summary>

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure AllDealerSumm
        ''' <summary>
        ''' Packet of exactly 50 UserInfoDetails rows plus the completion byte; allocate Data with
        ''' that length before marshalling.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As UserInfoDetails
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 record of 76 bytes: a 10-byte code, Segment, a 20-byte certificate id, two Int32
    ''' second counts, 20 bytes of user info, TerminalNo and a 10-byte creator id.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure UserInfoDetails
#Region "Serialized Properties"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public Segment As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _CertID() As Byte
        Public _IssueDate As Int32
        Public _ExpiryDate As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _UserInfo() As Byte
        Public TerminalNo As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CreatedBy() As Byte
#End Region
#Region "Unserialized Properties"
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character client code; longer codes are truncated.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property CertID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CertID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character certificate id: padded to 21 characters, then cut to 20.
                _CertID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property IssueDate() As DateTime
            Get
                ' IssueDate and ExpiryDate both decode their public Int32 second counts with
                ' SecondsFrom1980ToDt, and the raw fields can also be copied directly without
                ' conversion.
                Return SecondsFrom1980ToDt(_IssueDate)
            End Get
            Set(ByVal Value As DateTime)
                _IssueDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property ExpiryDate() As DateTime
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal Value As DateTime)
                _ExpiryDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property UserInfo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_UserInfo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character user info field, truncated and padded like CertID.
                _UserInfo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property CreatedBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CreatedBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _CreatedBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

#End Region
    End Structure

    ''' <summary>
    ''' Packet of up to 50 ClientSumm rows plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure AllClientSumm
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As ClientSumm
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Summary form of a client record without passwords, limits or bank data. The field order in
    ''' the Serialized region sets the Pack 1 layout, in which ClientType takes 2 bytes and the four
    ''' status flags are single bytes between BranchID and the segment masks.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ClientSumm
#Region "Serialized Properties"
        ''' <summary>
        ''' The same selector values as in ClientDetails; the Permit indexer here is separate and
        ''' relies on its own copies.
        ''' </summary>
        Public Const cVIEWING As Int32 = 0
        Public Const cTRADING As Int32 = 1

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ClientName() As Byte
        Public ClientType As eClientType
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AdminCode() As Byte
        Public BranchID As Int32
        Private _Locked As Byte
        Private _Suspended As Byte
        Private _Bounded As Byte
        Private _Active As Byte
        Public Seg4Trading As UInt32
        Public Seg4Viewing As UInt32
        Private _BlockNSell As Byte
        ''' <summary>
        ''' Public raw Int32 behind ExpMult. Writing it directly skips the scaling by 100 that the
        ''' property applies.
        ''' </summary>
        Public _ExpMult As Integer 'value multiplied by 100 to take care of decimal points
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _MobileNo() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _EmailID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _ClientCat() As Byte

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _PANNO() As Byte  'clientinfo
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _CreatedBy() As Byte

        Public _DOB As Integer
        Public _CreatedOn As Int32
#End Region

#Region "Unserialized Properties"
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character client code, truncated and padded like the other code fields.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ClientName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property AdminCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AdminCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _AdminCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Locked and Bounded exist only in this summary record; all four status flags use the
        ''' 1-or-0 byte convention.
        ''' </summary>
        Public Property Locked() As Boolean
            Get
                Return (_Locked = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Locked = CByte(1)
                Else
                    _Locked = CByte(0)
                End If
            End Set
        End Property

        Public Property Suspended() As Boolean
            Get
                Return (_Suspended = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Suspended = CByte(1)
                Else
                    _Suspended = CByte(0)
                End If
            End Set
        End Property

        Public Property Bounded() As Boolean
            Get
                Return (_Bounded = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Bounded = CByte(1)
                Else
                    _Bounded = CByte(0)
                End If
            End Set
        End Property

        Public Property Active() As Boolean
            Get
                Return (_Active = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Active = CByte(1)
                Else
                    _Active = CByte(0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' The same mask logic as ClientDetails.Permit: bit 2^Segment of the viewing or trading
        ''' mask, with Segment limited to 0 to 30, and any other selector read as False.
        ''' </summary>
        Default Public Property Permit(ByVal iViewOrTrade As Int32, ByVal Segment As ExchSegment) As Boolean
            Get
                If iViewOrTrade = cVIEWING Then
                    Return CBool(Seg4Viewing And CInt(Math.Pow(2, Segment)))
                ElseIf iViewOrTrade = cTRADING Then
                    Return CBool(Seg4Trading And CInt(Math.Pow(2, Segment)))
                End If
            End Get
            Set(ByVal value As Boolean)
                If iViewOrTrade = cVIEWING Then
                    Seg4Viewing = Convert2UInt32(Seg4Viewing, CInt(Math.Pow(2, Segment)), value)
                ElseIf iViewOrTrade = cTRADING Then
                    Seg4Trading = Convert2UInt32(Seg4Trading, CInt(Math.Pow(2, Segment)), value)
                End If
            End Set
        End Property
        Public Property ExpMult() As Single
            Get
                ' Stored in hundredths, so a stored 300 reads as 3.
                Return CSng(_ExpMult / 100.0R)
            End Get
            Set(ByVal value As Single)
                _ExpMult = CInt(value * 100)
            End Set
        End Property

        Public Property ClientCat() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCat).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 2-character client category, cut and padded the same way as in ClientDetails.
                _ClientCat = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        Public Property BlockNSell() As Boolean
            Get
                Return (_BlockNSell = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _BlockNSell = CByte(1)
                Else
                    _BlockNSell = CByte(0)
                End If
            End Set
        End Property

        Public Property CreatedOn() As DateTime
            Get
                ' CreatedOn uses the SecondsFrom1980 pair, while DOB below uses the day-based
                ' pair.
                Return SecondsFrom1980ToDt(_CreatedOn)
            End Get
            Set(ByVal Value As DateTime)
                _CreatedOn = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property DOB() As DateTime
            Get
                ' Day-based conversion, matching the DOB handling in ClientDetails.
                Return Days2dt(_DOB)
            End Get
            Set(ByVal value As DateTime)
                _DOB = Dt2days(value)
            End Set
        End Property

        Public Property PANNO() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_PANNO).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _PANNO = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property MobileNo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MobileNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _MobileNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        Public Property EmailID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_EmailID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _EmailID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property CreatedBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CreatedBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _CreatedBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

#End Region
    End Structure

    ''' <summary>
    ''' Pack 1 record: a client code, two 40-byte password fields, the delivery mode and the acting
    ''' user. The size of eSendPwdMode is that of its underlying type, which sets where _ActionBy
    ''' starts.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PwdDetails_Admin
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _Password() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _TrxPwd() As Byte
        Public SendPwdMode As eSendPwdMode
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy() As Byte

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Password).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Keeps 40 characters; longer passwords are truncated without an error, so check
                ' the length before setting.
                _Password = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property TrxPwd() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TrxPwd).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Transaction password with the same 40-byte truncation and padding.
                _TrxPwd = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property ActionBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character id of the user who performs the action.
                _ActionBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Extends the password record with a generation type, a 255-byte message, a success byte and a
    ''' message code, so a single layout holds both the password fields and an outcome.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PwdOptions
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _Password() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _TrxPwd() As Byte
        Public SendPwdMode As eSendPwdMode
        Public GenPwdType As eGenPwdType
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte
        Private _Success As Byte
        Public MsgCd As MessageCodes

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Password).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Password = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property TrxPwd() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TrxPwd).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _TrxPwd = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        Public Property ActionBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ActionBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 255-byte message: padded to 256 characters, then cut at 255.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property

        Public Property Success() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_Success = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Success = CByte(1)
                Else
                    _Success = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A 255-byte message followed by a message code in a Pack 1 layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ErrMsg
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte
        Public MsgCd As MessageCodes

        Public Property Msg() As String
            Get
                ' Decoding goes through Byte2String instead of the inline decode-and-trim pattern
                ' used elsewhere, so the handling of padding and NULs is whatever Byte2String
                ' does.
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Carries up to 500 client codes, the number actually filled and the acting user. The array
    ''' must be allocated with 500 entries before marshalling, even when NoOfRecs is small.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ChangeStatus
        'First implementation is only for bulk reactivate
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> Public ClientCodes() As ClientCode
        Public NoOfRecs As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy() As Byte
        Public Property ActionBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ActionBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Joins the first NoOfRecs codes with commas: 0 gives an empty string, 1 gives the lone
        ''' code, and 3 gives "A,B,C". NoOfRecs must not exceed the allocated length of ClientCodes,
        ''' or the indexing throws.
        ''' </summary>
        Public ReadOnly Property AllClCds() As String
            Get
                Dim sb As New Text.StringBuilder
                Dim i As Integer
                If NoOfRecs = 0 Then
                    Return String.Empty
                ElseIf NoOfRecs = 1 Then
                    ' A single code is returned directly, so no StringBuilder work is done.
                    Return ClientCodes(0).ClientCode
                Else
                    ' The loop runs to NoOfRecs - 2, so every code except the last is followed by
                    ' a comma; the last code is appended after the loop.
                    For i = 0 To NoOfRecs - 2
                        sb.Append(ClientCodes(i).ClientCode).Append(",")
                    Next
                    sb.Append(ClientCodes(NoOfRecs - 1).ClientCode)
                End If
                Return sb.ToString
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 record of 48 bytes: a 10-byte code, three Int64 amounts in hundredths, a 10-byte
    ''' actor id and an Int32 Multiplier.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure UpdateMargin
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Private _Adhoc As Int64
        Private _AvlbMgn As Int64
        Private _MgrMgn As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy() As Byte
        ''' <summary>
        ''' Multiplier is a plain Int32 without a scaling property, unlike the _ExpMult fields
        ''' elsewhere, which are kept in hundredths.
        ''' </summary>
        Public Multiplier As Int32

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Adhoc() As Double
            Get
                Return _Adhoc / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Rounded half to even into Int64 hundredths.
                _Adhoc = CLng(Value * 100)
            End Set
        End Property

        Public Property AvlbMgn() As Double
            Get
                Return _AvlbMgn / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Available margin is kept in hundredths, so setting 1000.5 stores 100050.
                _AvlbMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property MgrMgn() As Double
            Get
                Return _MgrMgn / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' The third amount field uses the same scaling; its value follows _AvlbMgn in the
                ' layout.
                _MgrMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property ActionBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ActionBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Pack 1 margin snapshot. _ExpMult (4 bytes) and _Suspended (1 byte) sit between Int64
    ''' amounts, and Pack 1 inserts no padding around them, so every later field depends on those
    ''' exact sizes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure MarginDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Private _LedBal As Int64
        Private _BoDValue As Int64
        Private _Receipts As Int64
        Private _Payouts As Int64
        Private _Adhoc As Int64

        Private _MBOP As Int64
        Private _MBPO As Int64
        Private _AvlbMgn As Int64
        Private _MgrMgn As Int64
        Private _InitMgn As Int64
        Private _ExpMult As Integer 'value multiplied by 100 to take care of decimal points
        Private _Suspended As Byte
        Private _PL As Int64
#Region "Unserialized Properties"
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property LedBal() As Double
            Get
                ' Reads as Double, so a stored -250050 gives -2500.5; negative balances keep their
                ' sign.
                Return _LedBal / 100.0R
            End Get
            Set(ByVal Value As Double)
                _LedBal = CLng(Value * 100)
            End Set
        End Property

        Public Property BoDValue() As Double
            Get
                Return _BoDValue / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' The day-start value is also held in hundredths and rounded half to even by CLng.
                _BoDValue = CLng(Value * 100)
            End Set
        End Property

        Public Property Receipts() As Double
            Get
                Return _Receipts / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Receipts and Payouts are kept as separate Int64 hundredths; neither setter
                ' checks the sign.
                _Receipts = CLng(Value * 100)
            End Set
        End Property

        Public Property Payouts() As Double
            Get
                Return _Payouts / 100.0R
            End Get
            Set(ByVal Value As Double)
                _Payouts = CLng(Value * 100)
            End Set
        End Property

        Public Property Adhoc() As Double
            Get
                Return _Adhoc / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Ad hoc amount uses the same hundredths scaling as in UpdateMargin.
                _Adhoc = CLng(Value * 100)
            End Set
        End Property

        Public Property MBOP() As Double
            Get
                Return _MBOP / 100.0R
            End Get
            Set(ByVal Value As Double)
                _MBOP = CLng(Value * 100)
            End Set
        End Property

        Public Property MBPO() As Double
            Get
                Return _MBPO / 100.0R
            End Get
            Set(ByVal Value As Double)
                _MBPO = CLng(Value * 100)
            End Set
        End Property

        Public Property InitMgn() As Double
            Get
                Return _InitMgn / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Initial margin is stored in hundredths, as in ClientDetails.InitMgn.
                _InitMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property AvlbMgn() As Double
            Get
                Return _AvlbMgn / 100.0R
            End Get
            Set(ByVal Value As Double)
                _AvlbMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property MgrMgn() As Double
            Get
                Return _MgrMgn / 100.0R
            End Get
            Set(ByVal Value As Double)
                _MgrMgn = CLng(Value * 100)
            End Set
        End Property
        Public Property Suspended() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_Suspended = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Suspended = CByte(1)
                Else
                    _Suspended = CByte(0)
                End If
            End Set
        End Property
        Public Property ExpMult() As Single
            Get
                ' Stored in hundredths, so 150 reads as 1.5.
                Return CSng(_ExpMult / 100.0R)
            End Get
            Set(ByVal value As Single)
                _ExpMult = CInt(value * 100)
            End Set
        End Property

        Public Property PL() As Double
            Get
                ' P&L in hundredths and signed, so a loss of 99.99 is stored as -9999.
                Return _PL / 100.0R
            End Get
            Set(ByVal Value As Double)
                _PL = CLng(Value * 100)
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' 50 LoginLogoffDetails per packet plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure LoginLogoffLog
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As LoginLogoffDetails
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 session record: a 10-byte code, login and logout second counts, then 20-byte machine
    ''' id, 15-byte IP, 20-byte MAC address and 20-byte disk number text, 93 bytes in total.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure LoginLogoffDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public _LoginTime As Int32
        Public _LogoutTime As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MachineID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientIP() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MACAddress() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _HardDiskNo() As Byte

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property LoginTime() As DateTime
            Get
                ' Both session times decode the raw Int32 through SecondsFrom1980ToDt.
                Return SecondsFrom1980ToDt(_LoginTime)
            End Get
            Set(ByVal Value As DateTime)
                _LoginTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property LogoutTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LogoutTime)
            End Get
            Set(ByVal Value As DateTime)
                _LogoutTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property MachineID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MachineID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character machine id; longer ids are truncated.
                _MachineID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property ClientIP() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientIP).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientIP = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property MACAddress() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MACAddress).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20 characters cover a MAC address written as six hex pairs with separators (17
                ' characters).
                _MACAddress = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property HardDiskNo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_HardDiskNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _HardDiskNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 50 PwdChgDetails per packet plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PwdChgLog
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As PwdChgDetails
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 record of a 10-byte code, the change time, a machine id, an IP and a success byte, 50
    ''' bytes in total.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PwdChgDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public _ChangeTime As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MachineID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientIP() As Byte
        Private _Success As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ChangeTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_ChangeTime)
            End Get
            Set(ByVal Value As DateTime)
                _ChangeTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property MachineID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MachineID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _MachineID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property ClientIP() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientIP).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientIP = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property Success() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_Success = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Success = CByte(1)
                Else
                    _Success = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 50 FailedLoginDetails per packet plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FailedLoginLog
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As FailedLoginDetails
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Pack 1 record like LoginLogoffDetails without a logout time but with 60 bytes of remarks.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FailedLoginDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public _LoginTime As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MachineID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientIP() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MACAddress() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _HardDiskNo() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=60)> Private _Remarks() As Byte

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property LoginTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LoginTime)
            End Get
            Set(ByVal Value As DateTime)
                _LoginTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property MachineID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MachineID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _MachineID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property ClientIP() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientIP).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientIP = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property MACAddress() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MACAddress).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _MACAddress = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property HardDiskNo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_HardDiskNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _HardDiskNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property Remarks() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Remarks).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 60-character remarks; longer text is cut at 60.
                _Remarks = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(61).Remove(60))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 50 ActivityDetails per packet plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SRAULog

        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As ActivityDetails
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Pack 1 record of a client code, an actor code, an Int32 activity time and 110 bytes of
    ''' activity text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ActivityDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy() As Byte
        Public _ActivityOn As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=110)> Private _Activity() As Byte

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ActionBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ActionBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ActivityOn() As DateTime
            Get
                Return SecondsFrom1980ToDt(_ActivityOn)
            End Get
            Set(ByVal Value As DateTime)
                ' Converted with SecondsFrom1980; the raw Int32 is public and can be copied
                ' without conversion.
                _ActivityOn = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property Activity() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Activity).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 110-character activity text: padded to 111, then cut to 110.
                _Activity = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(111).Remove(110))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 50 ActiveClientDetails per packet plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ActiveClientsLog
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As ActiveClientDetails
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 record of a client code, a login time and a 15-byte IP, 29 bytes in total.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ActiveClientDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public _LoginTime As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientIP() As Byte

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property LoginTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LoginTime)
            End Get
            Set(ByVal Value As DateTime)
                _LoginTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property ClientIP() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientIP).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientIP = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' MsgCd comes first, so its size sets where _ClientCode begins; the success byte sits between
    ''' the codes and the 255-byte message.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ReturnMsg
        Public MsgCd As MessageCodes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy() As Byte
        Private _Success As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ActionBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ActionBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Success() As Boolean
            Get
                Return (_Success = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Success = CByte(1)
                Else
                    _Success = CByte(0)
                End If
            End Set
        End Property

        Public Property Msg() As String
            Get
                ' 255-byte message text, decoded with the inline ASCII pattern rather than
                ' Byte2String.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Packet of 50 ClientGrpBlk entries plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure AllClientGrpsBlked
        Public Const cNoOfRecs As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public ClientGrpsBlked() As ClientGrpBlk
        Private _DownloadComplete As Byte 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Pack 2 record holding only byte fields: 20 code bytes, 3 group-name bytes and the ToAdd byte
    ''' at offset 23, 24 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ClientGrpBlk
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _GroupName() As Byte
        Private _ToAdd As Byte
#Region "Unserialized Properties"
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character client code; the code fields in most other records here are 10
                ' characters.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property GroupName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_GroupName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 3-character group name: padded to 4, then cut to 3.
                _GroupName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property

        Public Property ToAdd() As Boolean
            Get
                Return (_ToAdd = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _ToAdd = CByte(1)
                Else
                    _ToAdd = CByte(0)
                End If
            End Set
        End Property

#End Region
    End Structure

    ''' <summary>
    ''' 100 Groups entries of 3 bytes each, so the array takes 300 bytes before the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure AllGrps
        Public Const cNoOfRecs As Integer = 100
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Public Groups() As Groups
        Private _DownloadComplete As Byte 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A single 3-byte name field; with only byte fields, Pack 2 adds no padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure Groups
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _GroupName() As Byte
        Public Property GroupName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_GroupName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _GroupName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Carries up to 500 scrip rows of 89 bytes each, then a 2-byte completion flag and an Int32
    ''' packet count, under Pack 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ScripDetailsAdmin
        Public Const cNOOFRECS As Integer = 500
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=500)> Public Data() As ScripDetails_Data
        Private _DownloadComplete As Short 'If false then send more data, when true it is last packet
        Public NoofPkts As Integer
        ''' <summary>
        ''' True - Complete; The Complete Scrip Master is sent
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                ' A Short compared with 1; any other value, including the byte pattern 0x0100 from
                ' a misaligned sender, reads as incomplete.
                Return (_DownloadComplete = 1)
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
    ''' Pack 1 scrip row of 89 bytes. Most flags are 1-byte text fields rather than flag bytes, so
    ''' they read back as one-character strings.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ScripDetails_Data

#Region "Serialized Properties"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Exch() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ExchType() As Byte
        Public ScripCode As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _ScripName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Series() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Category() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Trade() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _T2T() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ShortSell() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Master() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _NRI() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ISIN() As Byte
        Private _HairCut As Double '= RateFactor
        Public _ExpiryDate As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _CPType() As Byte
        Private _StrikePrice As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private __ModifyBy() As Byte

#End Region

#Region "Unserialized Properties"
        Public Property Exch() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Exch).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' One-character code: padded to 2, then cut to 1, so a longer value keeps only its
                ' first character.
                _Exch = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property ExchType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ExchType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ExchType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property ScripName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 30-character scrip name; longer names are truncated.
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property
        Public Property Series() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Series).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 2-character series code.
                _Series = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property Category() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Category).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Category and the following flag fields are each one character, with the same
                ' truncation as Exch.
                _Category = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property Trade() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Trade).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Trade = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property T2T() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_T2T).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _T2T = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property ShortSell() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ShortSell).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ShortSell = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property Master() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Master).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Master = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property NRI() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NRI).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _NRI = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property ISIN() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ISIN).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 12-character ISIN field; extra characters are cut.
                _ISIN = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' Passed through unscaled, unlike the other numeric properties here, so the stored Double
        ''' equals the value set.
        ''' </summary>
        Public Property haircut() As Double
            Get
                Return _HairCut
            End Get
            Set(ByVal value As Double)
                _HairCut = value
            End Set
        End Property
        Public Property ExpiryDate() As DateTime
            Get
                ' Expiry is a second count converted with the SecondsFrom1980 pair.
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal Value As DateTime)
                _ExpiryDate = SecondsFrom1980(Value)
            End Set
        End Property
        Public Property CPType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CPType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 2-character CP type.
                _CPType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property StrikePrice() As Single
            Get
                ' Strike price is kept in Int32 hundredths, so 1525.5 stores 152550.
                Return CSng(_StrikePrice / 100.0R)
            End Get
            Set(ByVal value As Single)
                _StrikePrice = CInt(value * 100)
            End Set
        End Property
        Public Property ModifyBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(__ModifyBy).Replace(vbNullChar, ""))
            End Get

            Set(ByVal Value As String)
                ' 15-character modifier id behind the double-underscore field name.
                __ModifyBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

#End Region
    End Structure

    ''' <summary>
    ''' 25 OpenPosition rows plus a Short completion flag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure OpenPositions
        Public Const cNOOFRECS As Integer = 25
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Public Data() As OpenPosition
        Private _DownloadComplete As Short 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 2 layout: _SqOff at 0, Reserved at 1, the 12-byte client code at 2 to 13, ScripCode at
    ''' 14 and the 10-byte symbol at 18 to 27, with Segment after it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure OpenPosition
        Public _SqOff As Byte
        Public Reserved As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientCode() As Byte
        Public ScripCode As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        Public Segment As ExchSegment
        Public BuyQty As Int32
        Public _BuyValue As Int64
        Public SellQty As Int32
        Public _SellValue As Int64
        Public NetQty As Int32
        Public _LastRate As Int32
#Region "Unserialized Properties"
        Public Property SqOff() As Boolean
            Get
                ' Reads True only for byte 1; _SqOff is public, so it can also be written
                ' directly.
                Return (_SqOff = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SqOff = CByte(1)
                Else
                    _SqOff = CByte(0)
                End If
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 12-character client code in this record: padded to 13, then cut to 12.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))

            End Set
        End Property

        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character symbol; longer symbols are truncated.
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property


        ''' <summary>
        ''' The getter divides the raw Int64 by 100 through the Long GetValue overload, but the
        ''' setter narrows to Single and goes through SetPrice with the current Segment. Assign
        ''' Segment before the value, since SetPrice receives whatever Segment holds when the setter
        ''' runs.
        ''' </summary>
        Public Property BuyValue() As Double
            Get
                Return GetValue(_BuyValue)
            End Get
            Set(ByVal value As Double)
                _BuyValue = SetPrice(CSng(value), Segment)
            End Set
        End Property
        ''' <summary>
        ''' Average buy rate: BuyValue is already divided by 100, and it is divided again by
        ''' BuyQty*100. A raw value of 1,000,000 reads as BuyValue 10000, and with BuyQty 10 the
        ''' rate is 10000/1000 = 10. A BuyQty of 0 divides a Double by zero and gives infinity or
        ''' NaN rather than an exception.
        ''' </summary>
        ReadOnly Property BuyRate() As Single
            Get
                Return CSng(BuyValue / (BuyQty * 100))
            End Get
        End Property

        Public Property SellValue() As Double
            Get
                Return GetValue(_SellValue)
            End Get
            Set(ByVal value As Double)
                _SellValue = SetPrice(CSng(value), Segment)
            End Set
        End Property
        ReadOnly Property SellRate() As Single
            Get
                ' Same calculation on the sell side, with the same result when SellQty is 0.
                Return CSng(SellValue / (SellQty * 100))
            End Get
        End Property

        ''' <summary>
        ''' LastRate uses GetPrice and SetPrice with Segment, so its scale follows what those
        ''' helpers apply for the segment rather than a fixed factor of 100.
        ''' </summary>
        Public Property LastRate() As Single
            Get
                Return GetPrice(_LastRate, Segment)
            End Get
            Set(ByVal Value As Single)
                _LastRate = SetPrice(Value, Segment)
            End Set
        End Property

#End Region
    End Structure

    ''' <summary>
    ''' Without a StructLayout attribute a VB structure is still laid out sequentially, but with
    ''' default packing, so _OrderNo starts at offset 12 after two padding bytes that follow the
    ''' 10-byte code.
    ''' </summary>
    Public Structure OrderStatusDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Private _OrderNo As Int32
        Private _TradesNo As Int32
        Private _PartlyExecuted As Int32

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character client code, truncated and padded like the others.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Property OrderNo() As Integer
            Get
                Return _OrderNo
            End Get
            Set(ByVal Value As Integer)
                _OrderNo = Value
            End Set
        End Property
        Property TradesNo() As Integer
            Get
                Return _TradesNo
            End Get
            Set(ByVal Value As Integer)
                _TradesNo = Value
            End Set
        End Property
        Property PartlyExecuted() As Integer
            Get
                Return _PartlyExecuted
            End Get
            Set(ByVal Value As Integer)
                _PartlyExecuted = Value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pairs one ClientDetails with exactly four LimitDetails. LD must be allocated with four
    ''' entries before marshalling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ClientData
        Public CD As ClientDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public LD As LimitDetails()
    End Structure

    ''' <summary>
    ''' Adds nine UserInfoDetails, matching cNOOFRECS, to the client and limit data; UD must be
    ''' allocated with nine entries.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DealerData
        Public Const cNOOFRECS As Int32 = 9
        Public CD As ClientDetails
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public LD As LimitDetails()
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=9)> Public UD As UserInfoDetails()
    End Structure

    ''' <summary>
    ''' 250 OrderStatusDetails with no count or completion flag; it uses default packing because it
    ''' has no StructLayout attribute.
    ''' </summary>
    Public Structure OrderStatus
        Public Const cNOOFRECS As Integer = 250
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=250)> Public Data() As OrderStatusDetails
    End Structure

#Region "Data Requests"

    ''' <summary>
    ''' Token alone under Pack 2: a 4-byte request.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ReqData4Token
        Public Token As UInt32
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ScripDetailsReq
        Public Segment As ExchSegment 'Segment = Starting Segment to be requested by client
    End Structure

    ''' <summary>
    ''' Request for a client's payment log. DateFrom and DateTo are raw UInt32 values passed through
    ''' without any date conversion.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PaymentLogRequest
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Private _DateFrom As UInt32
        Private _DateTo As UInt32
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Property DateFrom() As UInt32
            Get
                Return _DateFrom
            End Get
            Set(ByVal Value As UInt32)
                _DateFrom = Value
            End Set
        End Property
        Property DateTo() As UInt32
            Get
                Return _DateTo
            End Get
            Set(ByVal Value As UInt32)
                _DateTo = Value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' No StructLayout attribute, so default packing applies. The 10-byte client code comes before
    ''' the 50-entry array, and a Short completion flag follows it.
    ''' </summary>
    Public Structure PaymentLogResponse
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As PaymentLogData
        Private _DownloadComplete As Short
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property DownloadComplete() As Boolean
            Get
                ' The Short is compared with the widened byte value 1, so only 1 reads as
                ' complete.
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Payment entry under default packing. BankID and AccNo are Int64 numbers, while the client
    ''' code, bank name and segment are text fields of 20, 100 and 10 bytes.
    ''' </summary>
    Public Structure PaymentLogData
        Private _Amt As Int64
        Public BankID As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _BankName() As Byte
        Public AccNo As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Segment() As Byte
        Public _ReqDateTime As Int32
        Public _PAID As UInt32
        Public BIDID As UInt32
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property BANKNAME() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BankName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _BankName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property
        Public Property Amt() As Double
            Get
                ' Amount is held in Int64 hundredths, so 1500.25 is stored as 150025.
                Return _Amt / 100.0R
            End Get
            Set(ByVal Value As Double)
                _Amt = CLng(Value * 100)
            End Set
        End Property
        Public Property Segment() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Segment).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character segment text; longer text is truncated.
                _Segment = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ReqDateTime() As DateTime
            Get
                ' Request time is a second count converted with the SecondsFrom1980 pair.
                Return SecondsFrom1980ToDt(_ReqDateTime)
            End Get
            Set(ByVal Value As DateTime)
                _ReqDateTime = SecondsFrom1980(Value)
            End Set
        End Property
        ''' <summary>
        ''' The UInt32 is widened and compared with 1UL, so only exactly 1 reads as paid; the setter
        ''' writes 1 or 0.
        ''' </summary>
        Public Property PAID() As Boolean
            Get
                Return (_PAID = 1UL)
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _PAID = 1UI
                Else
                    _PAID = 0UI
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 50 ClBankDetaildata rows plus a Short completion flag, under default packing.
    ''' </summary>
    Public Structure ClBankDetailsResponse
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As ClBankDetaildata
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Here the account number is a 20-byte text field, whereas PaymentLogData holds AccNo as an
    ''' Int64.
    ''' </summary>
    Public Structure ClBankDetaildata
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ACCNO() As Byte
        Public BANKCODE As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _BANKNAME() As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property ACCNO() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ACCNO).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ACCNO = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property BANKNAME() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BANKNAME).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 100-character bank name: padded to 101, then cut to 100.
                _BANKNAME = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Date range for a message request as two raw UInt32 values, 8 bytes under Pack 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure HOMsgRequest
        Private _DateFrom As UInt32
        Private _DateTo As UInt32
        Property DateFrom() As UInt32
            Get
                Return _DateFrom
            End Get
            Set(ByVal Value As UInt32)
                _DateFrom = Value
            End Set
        End Property
        Property DateTo() As UInt32
            Get
                Return _DateTo
            End Get
            Set(ByVal Value As UInt32)
                _DateTo = Value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The same date range plus an eLogType selector, which takes 4 bytes because eLogType has
    ''' Integer as its underlying type.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure LogHistRequest
        Private _DateFrom As UInt32
        Private _DateTo As UInt32
        Public LogType As eLogType
        Property DateFrom() As UInt32
            Get
                Return _DateFrom
            End Get
            Set(ByVal Value As UInt32)
                _DateFrom = Value
            End Set
        End Property
        Property DateTo() As UInt32
            Get
                Return _DateTo
            End Get
            Set(ByVal Value As UInt32)
                _DateTo = Value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Password-change log request, with the same 8-byte raw date range as HOMsgRequest.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PWDchangeLogRequest
        Private _DateFrom As UInt32
        Private _DateTo As UInt32
        Property DateFrom() As UInt32
            Get
                Return _DateFrom
            End Get
            Set(ByVal Value As UInt32)
                _DateFrom = Value
            End Set
        End Property
        Property DateTo() As UInt32
            Get
                Return _DateTo
            End Get
            Set(ByVal Value As UInt32)
                _DateTo = Value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 50 HoMsgData rows plus a Short completion flag.
    ''' </summary>
    Public Structure HoMsgResponse
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As HoMsgData
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' A 260-byte message followed by an Int32 second count; default packing keeps the Int32 at
    ''' offset 260, which is already a multiple of 4.
    ''' </summary>
    Public Structure HoMsgData
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=260)> Private _Msg() As Byte
        Public _ReqDateTime As Int32
        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 260-character message: padded to 261, then cut to 260.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(261).Remove(260))
            End Set
        End Property
        Public Property ReqDateTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_ReqDateTime)
            End Get
            Set(ByVal Value As DateTime)
                _ReqDateTime = SecondsFrom1980(Value)
            End Set
        End Property
    End Structure
#End Region
    ''' <summary>
    ''' Three FileDetail entries per packet. _FilesList is public despite its underscore name and
    ''' must hold exactly three entries to marshal.
    ''' </summary>
    Public Structure ManyFiles
        Public Const cNOOFRECS As Int16 = 3
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Public _FilesList() As FileDetail
        Private _DownloadComplete As Byte 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' File entry with a 100-byte name, a DirType and two Int32 second counts for creation and
    ''' modification.
    ''' </summary>
    Public Structure FileDetail
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _Name() As Byte
        Public DirectoryType As DirType
        Public _CreateDateTime As Int32
        Public _ModifiedTime As Int32
        Public Property Name() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Name).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 100-character file name; longer names are truncated.
                _Name = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property
        Public Property CreateDateTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_CreateDateTime)
            End Get
            Set(ByVal Value As DateTime)
                _CreateDateTime = SecondsFrom1980(Value)
            End Set
        End Property
        Public Property ModifiedTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_ModifiedTime)
            End Get
            Set(ByVal Value As DateTime)
                _ModifiedTime = SecondsFrom1980(Value)
            End Set
        End Property
    End Structure
#Region "Entity "
    ''' <summary>
    ''' Packet of up to 100 EntityMaster rows with both a Full flag and a completion flag, each read
    ''' True only for byte 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure stEntityMaster
        Public Const cNoOfRecs As Integer = 100
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Public Details() As EntityMaster
        Private _Full As Byte
        Public Property Full() As Boolean
            Get
                ' Assigning to the property name sets the return value.
                Full = (_Full = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Full = 1
                Else
                    _Full = 0
                End If
            End Set
        End Property
        Private _DownloadComplete As Byte 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                DownloadComplete = (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Pack 2 record of byte fields only: 25-byte id, 50-byte name and 25-byte parent id, 100 bytes
    ''' in total.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure EntityMaster
        Public Const cNoOfRecs As Integer = 100

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _EntityID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _EntityName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _ParentID() As Byte
#Region "Unserialised Properties"

        Public Property EntityId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_EntityID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 25-character id: padded to 26, then cut to 25.
                _EntityID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property
        Public Property EntityName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_EntityName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _EntityName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property ParentID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParentID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The parent id uses the same 25-character encoding, so a parent id can be
                ' compared with EntityId directly.
                _ParentID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property

#End Region
    End Structure
#End Region

    ''' <summary>
    ''' Report request under Pack 1: a UInt32 filter, three NUL-terminated text fields, a UInt32 IP
    ''' and two Int32 dates, 76 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ReportsData
        Public iFilter As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _Report() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _LoginID() As Byte
        Private _LocalIP As UInt32
        Public _FromDate As Int32
        Public _ToDate As Int32
        Public Property ClientCode() As String
            Get
                ' Decoded with Byte2String, which pairs with the setter's NUL terminator rather
                ' than the inline trim pattern.
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                ' Appends a NUL after trimming, so a value shorter than the field ends with a
                ' terminator before the space padding; "ABC" is stored as A, B, C, NUL and eleven
                ' spaces. A value of 15 or more characters loses the NUL to truncation.
                Value = Value.Trim + vbNullChar
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property
        Public Property Report() As String
            Get
                Return Byte2String(_Report)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim + vbNullChar
                ' The report name gets the same NUL handling in a 30-byte field.
                _Report = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property
        Public Property LocalIP() As String
            Get
                ' The UInt32 widens to Long for the IPAddress constructor, which takes the first
                ' octet from the lowest byte, so 16777343 (hex 0100007F) gives 127.0.0.1.
                Return New Net.IPAddress(_LocalIP).ToString()
            End Get
            Set(ByVal value As String)
                ' GetIPAddress produces the UInt32 stored here; the getter assumes the byte order
                ' used by the IPAddress constructor.
                _LocalIP = GetIPAddress(value)
            End Set
        End Property

        Public Property LoginID() As String
            Get
                Return Byte2String(_LoginID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim + vbNullChar
                ' Login id with the same trim, NUL and 15-byte handling as ClientCode.
                _LoginID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Public Property FromDate() As DateTime
            Get
                ' Uses secs2dt and dt2secs rather than the SecondsFrom1980 pair used elsewhere in
                ' this module; keep each field with its own pair.
                Return secs2dt(_FromDate)
            End Get
            Set(ByVal Value As DateTime)
                _FromDate = dt2secs(Value)
            End Set
        End Property

        Public Property ToDate() As DateTime
            Get
                Return secs2dt(_ToDate)
            End Get

            Set(ByVal Value As DateTime)
                _ToDate = dt2secs(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 50 Tradedata entries per packet plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TradeFile
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As Tradedata
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A Segment followed by a 1000-byte block of trade text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Tradedata
        Public Segment As ExchSegment
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1000)> Private _Trades() As Byte
        Public Property Trades() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Trades).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 1000-character text: padded to 1001, then cut to 1000, so longer trade text is
                ' truncated without an error.
                _Trades = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(1001).Remove(1000))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' Summary request: a 20-byte client code, a Segment, a raw UInt32 date range and an Int32
    ''' Type.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SummaryData
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClientCode() As Byte
        Public Segment As ExchSegment
        Private _DateFrom As UInt32
        Private _DateTo As UInt32
        Public Type As Int32
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character client code in this record.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Property DateFrom() As UInt32
            Get
                Return _DateFrom
            End Get
            Set(ByVal Value As UInt32)
                _DateFrom = Value
            End Set
        End Property
        Property DateTo() As UInt32
            Get
                Return _DateTo
            End Get
            Set(ByVal Value As UInt32)
                _DateTo = Value
            End Set
        End Property


    End Structure
#Region "Settings Screen "

    ''' <summary>
    ''' Structure of LTP Variance Value
    ''' </summary>

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure LTPvarivancevalue
        ''' <summary>
        ''' Variance is kept in UInt32 hundredths, so 2.5 is stored as 250; a negative value cannot
        ''' convert with CUInt and throws.
        ''' </summary>
        Public _LTPVariance As UInt32

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte
#Region "Unserialized Properties"
        Public Property LTPVariance() As Single
            Get
                Return CSng(_LTPVariance / 100.0R)
            End Get
            Set(ByVal value As Single)
                _LTPVariance = CUInt(value * 100)
            End Set
        End Property
        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 255-character message: padded to 256, then cut to 255.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
#End Region
    End Structure
#End Region

#Region "Login "
    ''' <summary>
    ''' Pack 2 login reply: LoginStatus at 0, LoginResult at 4, the server time at 8, last login at
    ''' 12, machine id at 16 to 35, the last IP at 36, the message at 40 to 99 and the last password
    ''' change at 100. The three flag bytes follow at 104 to 106, and Seg4Trading begins at 108
    ''' after one padding byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure LoginResponse
        Public LoginStatus As eLoginStatus
        Public LoginResult As eLoginResult
        Private _ServerDt As Int32
        Public _LastLogin As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _LastLoginMachID() As Byte
        Private _LastLoginIP As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=60)> Private _Msg() As Byte
        Public _LastPasswordModify As UInt32
        Private _IsTMDefined As Byte
        Private _IsTM As Byte
        Private _IsIDBound As Byte
        Public Const cVIEWING As Integer = 0
        Public Seg4Trading As UInt32
        Private _Auth_IP As UInt32
        Private _RCH_IP As UInt32
        Private _BCH_IP As UInt32 'Broadcast Handler
        ''' <summary>
        ''' The two ports are UInt16 at offsets 124 and 126, and Rights is the byte at 128.
        ''' </summary>
        Public IntPort As UInt16
        Public BCastPort As UInt16
        Public Rights As Byte
        ''' <summary>
        ''' A Short under Pack 2, so it starts at offset 130 after a padding byte that follows
        ''' Rights.
        ''' </summary>
        Public Clienttype As Short
        Public PwdMode As eSendPwdMode 'BY WHICH MODE THE PASSWORD WAS RESET BY AN ADMIN; VALID ONLY IN ONE CASE WHEN LOGINRESULT == 2  
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _BrokerName() As Byte
#Region "Unserialized Properties"
        Property ServerDt() As DateTime
            Get
                ' _ServerDt is signed, but _LastLogin and _LastPasswordModify are UInt32; all
                ' three go through SecondsFrom1980ToDt.
                Return SecondsFrom1980ToDt(_ServerDt)
            End Get
            Set(ByVal value As DateTime)
                _ServerDt = SecondsFrom1980(value)
            End Set
        End Property
        Property LastLogin() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LastLogin)
            End Get
            Set(ByVal value As DateTime)
                ' CUInt throws OverflowException if SecondsFrom1980 returns a negative number for
                ' an early date.
                _LastLogin = CUInt(SecondsFrom1980(value))
            End Set
        End Property

        Public Property LastLoginMachID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_LastLoginMachID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character machine id of the previous login.
                _LastLoginMachID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property LastLoginIP() As String
            Get
                ' Same IPAddress decoding as ReportsData.LocalIP.
                Return New Net.IPAddress(_LastLoginIP).ToString()
            End Get
            Set(ByVal value As String)
                _LastLoginIP = GetIPAddress(value)
            End Set
        End Property

        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The message here is 60 characters, shorter than the 255-byte messages in the
                ' other records.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(61).Remove(60))
            End Set
        End Property

        Public Property LastPasswordModify() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LastPasswordModify)
            End Get
            Set(ByVal value As DateTime)
                ' Same unsigned conversion as LastLogin, with the same overflow on a negative
                ' result.
                _LastPasswordModify = CUInt(SecondsFrom1980(value))
            End Set
        End Property

        Public Property IsTMDefined() As String
            Get
                ' Chr turns the raw byte into a one-character string; an unset byte gives the NUL
                ' character, not an empty string.
                Return Chr(_IsTMDefined)
            End Get
            Set(ByVal value As String)
                ' Asc takes the first character's code. An empty string throws, and a code above
                ' 255 overflows CByte.
                _IsTMDefined = CByte(Asc(value))
            End Set
        End Property
        Public Property IsTM() As String
            Get
                Return Chr(_IsTM)
            End Get
            Set(ByVal value As String)
                _IsTM = CByte(Asc(value))
            End Set
        End Property
        Public Property IsIDBound() As String
            Get
                Return Chr(_IsIDBound)
            End Get
            Set(ByVal value As String)
                _IsIDBound = CByte(Asc(value))
            End Set
        End Property

        ''' <summary>
        ''' Unlike the client records, this indexer ignores iViewOrTrade and always reads or writes
        ''' the trading mask, so a viewing lookup returns the trading bit.
        ''' </summary>
        Default Public Property Permit(ByVal iViewOrTrade As Int32, ByVal Segment As ExchSegment) As Boolean
            Get
                ' Bit 2^Segment; a Segment above 30 overflows CInt and throws.
                Return CBool(Seg4Trading And CInt(Math.Pow(2, Segment)))
            End Get

            Set(ByVal value As Boolean)
                Seg4Trading = Convert2UInt32(Seg4Trading, CInt(Math.Pow(2, Segment)), value)
            End Set
        End Property

        Property Auth_IP() As String
            Get
                ' The three server addresses use the same IPAddress decoding and GetIPAddress
                ' encoding as LastLoginIP.
                Return New Net.IPAddress(_Auth_IP).ToString()
            End Get
            Set(ByVal value As String)
                _Auth_IP = GetIPAddress(value)
            End Set
        End Property

        Property RCH_IP() As String
            Get
                Return New Net.IPAddress(_RCH_IP).ToString()
            End Get
            Set(ByVal value As String)
                _RCH_IP = GetIPAddress(value)
            End Set
        End Property

        Property BCH_IP() As String
            Get
                Return New Net.IPAddress(_BCH_IP).ToString()
            End Get
            Set(ByVal value As String)
                _BCH_IP = GetIPAddress(value)
            End Set
        End Property

        Public Property BrokerName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 10-character broker name; longer names are truncated.
                _BrokerName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

#End Region
    End Structure
#End Region

#Region "FileUpload "
    ''' <summary>
    ''' 50 FileUploadDetails of 1,304 bytes each per packet, plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FileUploadLog
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As FileUploadDetails
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FileUploadDetails
        ''' <summary>
        ''' Name and path each take 600 bytes, which makes up most of each record's size.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=600)> Private _FileName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=600)> Private _FilePath() As Byte
        Public _UploadDate As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _FileGroup() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _FileType() As Byte

        Public Property Filename() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_FileName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 600-character file name: padded to 601, then cut to 600.
                _FileName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(601).Remove(600))
            End Set
        End Property

        Public Property FilePath() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_FilePath).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _FilePath = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(601).Remove(600))
            End Set
        End Property

        Public Property UploadDate() As DateTime
            Get
                Return SecondsFrom1980ToDt(_UploadDate)
            End Get
            Set(ByVal Value As DateTime)
                ' Upload date is converted with the SecondsFrom1980 pair.
                _UploadDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property FileGroup() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_FileGroup).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 50-character file group and file type fields.
                _FileGroup = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        Public Property FileType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_FileType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _FileType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

    End Structure
#End Region

#Region "ScripCategory "
    ''' <summary>
    ''' Request carrying up to 50 ScripCategory rows, an Int16 count of rows used and a
    ''' send-complete byte; it has no StructLayout attribute, so default packing applies.
    ''' </summary>
    Public Structure ScripDataRequest
        Public Const cNoOfRecs As Integer = 50
        Public Recs As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As ScripCategory
        Private _SendComp As Byte
        Public Property SendComp() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_SendComp = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SendComp = CByte(1)
                Else
                    _SendComp = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 2 record: two 1-byte codes at 0 and 1, four Int32 margins at 2, 6, 10 and 14, Action at
    ''' 18, QtyLimit at 22, the Double ValueLimit at 26 and the 15-byte modifier at 34 to 48, padded
    ''' to 50 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ScripCategory

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Category() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ClientCat() As Byte
        Private _IBuyMgn As Int32
        Private _ISellMgn As Int32
        Private _DBuyMgn As Int32
        Private _DSellMgn As Int32
        Public Action As eAction
        Private _QtyLimit As Int32
        Private _ValueLimit As Double
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ModifyBy() As Byte


        Property ModifyBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ModifyBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 15-character modifier id.
                _ModifyBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        Property Category() As String
            Get
                ' Returns an empty string on a fresh instance instead of throwing, because the
                ' array is checked for Nothing before decoding.
                If Not IsNothing(_Category) Then
                    Return Trim(System.Text.Encoding.ASCII.GetString(_Category).Replace(vbNullChar, ""))
                Else
                    Return ""
                End If

            End Get
            Set(ByVal Value As String)
                ' One-character category, so a longer value keeps its first character.
                _Category = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Property ClientCat() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCat).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The client category here is one character, unlike the two-character ClientCat
                ' fields in the client records; it has no Nothing check, so reading it on a fresh
                ' instance throws.
                _ClientCat = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Property IBuyMgn() As Single
            Get
                ' Margins are kept in Int32 hundredths, so a stored 1250 reads as 12.5.
                Return CSng(_IBuyMgn / 100.0R)
            End Get
            Set(ByVal Value As Single)
                ' Half-to-even rounding with CInt; values beyond about 21.4 million throw.
                _IBuyMgn = CInt(Value * 100)
            End Set
        End Property

        Property ISellMgn() As Single
            Get
                Return CSng(_ISellMgn / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _ISellMgn = CInt(Value * 100)
            End Set
        End Property

        Property DBuyMgn() As Single
            Get
                Return CSng(_DBuyMgn / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _DBuyMgn = CInt(Value * 100)
            End Set
        End Property

        Property DSellMgn() As Single
            Get

                Return CSng(_DSellMgn / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _DSellMgn = CInt(Value * 100)
            End Set
        End Property

        Property QtyLimit() As Single
            Get
                ' The quantity limit is also scaled by 100, so setting 500 stores 50000 and
                ' reading divides again.
                Return CSng(_QtyLimit / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _QtyLimit = CInt(Value * 100)
            End Set
        End Property

        Property ValueLimit() As Double
            Get
                ' The field is a Double, but the setter rounds with CLng first, so 12.345 becomes
                ' 1234.5, is rounded half to even to 1234, and reads back as 12.34.
                Return _ValueLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                _ValueLimit = CLng(Value * 100)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Reply to a scrip category request: a 255-byte message and a refresh byte, under default
    ''' packing.
    ''' </summary>
    Public Structure ScripDataResp
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte
        Private _RefreshData As Byte

        Property RefreshData() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_RefreshData = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _RefreshData = CByte(1)
                Else
                    _RefreshData = CByte(0)
                End If
            End Set
        End Property
        Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
    End Structure
#End Region

#Region "CLScripCategory"
    ''' <summary>
    ''' Packet of 50 ClScripCat entries plus the completion byte, under Pack 2.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ClScripCatResp
        Public Const cNoOfRecs As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public stClScripCat() As ClScripCat
        Private _DownloadComplete As Byte 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 2 record of 20 bytes: two 2-byte codes followed by four UInt32 margins in hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ClScripCat
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Category() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _ClientCat() As Byte
        Public _IBuyMgn As UInt32
        Public _ISellMgn As UInt32
        Public _DBuyMgn As UInt32
        Public _DSellMgn As UInt32

        Property Category() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Category).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 2-character category, unlike the one-character Category in ScripCategory.
                _Category = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Property ClientCat() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCat).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCat = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Property IBuyMgn() As Single
            Get
                ' Reads hundredths, so 1250 gives 12.5.
                Return CSng(_IBuyMgn / 100.0R)
            End Get
            Set(ByVal Value As Single)
                ' CUInt throws for a negative margin, and rounds half to even otherwise.
                _IBuyMgn = CUInt(Value * 100)
            End Set
        End Property

        Property ISellMgn() As Single
            Get
                Return CSng(_ISellMgn / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _ISellMgn = CUInt(Value * 100)
            End Set
        End Property

        Property DBuyMgn() As Single
            Get
                Return CSng(_DBuyMgn / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _DBuyMgn = CUInt(Value * 100)
            End Set
        End Property

        Property DSellMgn() As Single
            Get
                Return CSng(_DSellMgn / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _DSellMgn = CUInt(Value * 100)
            End Set
        End Property
    End Structure

#End Region

#Region "ExchConnIP"
    ''' <summary>
    ''' Request carrying up to 50 ExchConnIPs rows, an Int16 count and a send-complete byte, under
    ''' default packing.
    ''' </summary>
    Public Structure ExchConnIPDataRequest
        Public Const cNoOfRecs As Integer = 50
        Public Recs As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As ExchConnIPs
        Private _SendComp As Byte

        Property SendComp() As Boolean
            Get
                Return (_SendComp = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SendComp = CByte(1)
                Else
                    _SendComp = CByte(0)
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Reply with a 255-byte message and a refresh byte, the same shape as ScripDataResp.
    ''' </summary>
    Public Structure ExchConnIPDataResp
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte
        Private _RefreshData As Byte

        Property RefreshData() As Boolean
            Get
                Return (_RefreshData = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _RefreshData = CByte(1)
                Else
                    _RefreshData = CByte(0)
                End If
            End Set
        End Property
        Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Pack 2 record: exchange and type bytes at 0 and 1, TerminalNo at 2, the 15-byte IP at 6 to
    ''' 20, the 15-byte creator at 21 to 35 and Action at 36, 40 bytes in total.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ExchConnIPs
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Exch() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ExchType() As Byte
        Public TerminalNo As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ExchConnIP() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _CreatedBy() As Byte
        Public Action As eAction

        Property CreatedBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CreatedBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _CreatedBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property
        Property Exch() As String
            Get
                ' Returns an empty string on a fresh instance instead of throwing; ExchType and
                ' the other text getters have no such check.
                If Not IsNothing(_Exch) Then
                    Return Trim(System.Text.Encoding.ASCII.GetString(_Exch).Replace(vbNullChar, ""))
                Else
                    Return ""
                End If

            End Get
            Set(ByVal Value As String)
                _Exch = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Property ExchType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ExchType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ExchType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Property ExchConnIP() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ExchConnIP).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 15-character IP text, enough for a dotted IPv4 address.
                _ExchConnIP = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property
    End Structure
#End Region

#Region "SquareOff"
    ''' <summary>
    ''' 25 SqrOffOpenPosition rows plus a Short completion flag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SqrOffOpenPositions
        Public Const cNOOFRECS As Integer = 25
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Public Data() As SqrOffOpenPosition
        Private _DownloadComplete As Short 'If false then send more data, when true it is last packet
        Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Same Pack 2 field layout as OpenPosition, so the two record types have identical bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure SqrOffOpenPosition
        Public _SqOff As Byte
        Public Reserved As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientCode() As Byte
        Public ScripCode As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        Public Segment As ExchSegment
        Public BuyQty As Int32
        Public _BuyValue As Int64
        Public SellQty As Int32
        Public _SellValue As Int64
        Public NetQty As Int32
        Public _LastRate As Int32
        Property SqOff() As Boolean
            Get
                Return (_SqOff = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SqOff = CByte(1)
                Else
                    _SqOff = CByte(0)
                End If
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))

            End Set
        End Property

        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property


        Public Property BuyValue() As Double
            Get
                ' Divides the raw Int64 by 100 through the Long GetValue overload.
                Return GetValue(_BuyValue)
            End Get
            Set(ByVal value As Double)
                ' Passes the Double straight to SetPrice with the current Segment, whereas
                ' OpenPosition narrows to Single first; set Segment before the value.
                _BuyValue = SetPrice(value, Segment)
            End Set
        End Property
        ReadOnly Property BuyRate() As Single
            Get
                ' Same double division as OpenPosition.BuyRate, giving infinity or NaN when BuyQty
                ' is 0.
                Return CSng(BuyValue / (BuyQty * 100))
            End Get
        End Property

        Public Property SellValue() As Double
            Get
                Return GetValue(_SellValue)
            End Get
            Set(ByVal value As Double)
                _SellValue = SetPrice(value, Segment)
            End Set
        End Property
        ReadOnly Property SellRate() As Single
            Get
                Return CSng(SellValue / (SellQty * 100))
            End Get
        End Property

        Public Property LastRate() As Single
            Get
                ' Scaled through GetPrice and SetPrice with Segment.
                Return GetPrice(_LastRate, Segment)
            End Get
            Set(ByVal Value As Single)
                _LastRate = SetPrice(Value, Segment)
            End Set
        End Property
    End Structure
#End Region

#Region "Square Off Pending Orders "
    ''' <summary>
    ''' 25 SqrOffPendOrd rows plus a Short completion flag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SqrOffPendOrds
        Public Const cNOOFRECS As Integer = 25
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Public Data() As SqrOffPendOrd
        Private _DownloadComplete As Short 'If false then send more data, when true it is last packet
        Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 2 record: a 12-byte code at 0, the flag and exchange bytes at 12 and 13, ScripCode at
    ''' 14, the 50-byte symbol at 18 to 67, Qty at 68 and the 20-byte terminal id at 72, 92 bytes in
    ''' all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure SqrOffPendOrd
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientCode() As Byte
        Private _SqOff As Byte
        Private _Exch As Byte
        Public ScripCode As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _Symbol() As Byte
        Public Qty As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _TerminalID() As Byte
        Property SqOff() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_SqOff = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SqOff = CByte(1)
                Else
                    _SqOff = CByte(0)
                End If
            End Set
        End Property
        Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' The symbol here is 50 characters, unlike the 10-character symbols in the
                ' position records.
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
    End Structure
#End Region
#Region "Broker Limits"

    'Structure Name: ScripLevelLimits
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ScripLevelLimit

        ''' <summary>
        ''' Pack 2 layout of 402 bytes: thirteen 4-byte numbers at 0 to 51, five flag bytes at 48 to
        ''' 52, the 20-byte code at 53, the 255-byte message at 73, the modifier at 328 and the
        ''' 50-byte name at 343. After that, _ExpMult is pushed to 394 by one padding byte, and
        ''' _PendOrdLimit sits at 398.
        ''' </summary>
        Public Token As UInt32 'Always
        Public QtyLimit As Int32

        Public Buyqty As Int32
        Public Sellqty As Int32
        Public Netqty As Int32

        Private _Buyvalue As Int32
        Private _Sellvalue As Int32
        Private _Netvalue As Int32

        Private _CirLimit As UInt32
        Private _LowerCir As UInt32
        Private _UpperCir As UInt32
        Private _ValLimit As Int32

        Private _Allwd2Trd As Byte
        Private _Allwd4NRI As Byte
        Private _Allwd4FII As Byte
        Private _SqrOffOnly As Byte
        Private _ApplytoAllScrip As Byte

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ModifyBy() As Byte

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ScripName() As Byte

        Private _ExpMult As Int32
        Private _PendOrdLimit As Int32

        Public Property ScripName() As String
            Get
                ' Decoded with Byte2String, while the other text fields here use the inline
                ' ASCII-trim pattern.
                Return Byte2String(_ScripName)
            End Get
            Set(ByVal Value As String)
                ' 50-character scrip name: padded to 51, then cut to 50.
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        Property ModifyBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ModifyBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ModifyBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property
        Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character client code.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property

        Property CirLimit() As Single
            Get
                ' Circuit values are kept in UInt32 hundredths, so 5 is stored as 500, and a
                ' negative value throws on set.
                Return CSng(_CirLimit / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _CirLimit = CUInt(Value * 100)
            End Set
        End Property

        Property LowerCir() As Single
            Get
                Return CSng(_LowerCir / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _LowerCir = CUInt(Value * 100)
            End Set
        End Property

        Property UpperCir() As Single
            Get
                Return CSng(_UpperCir / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _UpperCir = CUInt(Value * 100)
            End Set
        End Property

        Property ValLimit() As Single
            Get
                ' The value limit is signed Int32 hundredths, unlike the unsigned circuit fields.
                Return CSng(_ValLimit / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _ValLimit = CInt(Value * 100)
            End Set
        End Property

        Property Buyvalue() As Single
            Get
                ' Buy, sell and net values are Int32 hundredths, capped at about 21.4 million.
                Return CSng(_Buyvalue / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _Buyvalue = CInt(Value * 100)
            End Set
        End Property

        Property Sellvalue() As Single
            Get
                Return CSng(_Sellvalue / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _Sellvalue = CInt(Value * 100)
            End Set
        End Property

        Property Netvalue() As Single
            Get
                Return CSng(_Netvalue / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _Netvalue = CInt(Value * 100)
            End Set
        End Property

        Property Allwd2Trd() As Boolean
            Get
                ' Each permission flag reads True only for byte 1.
                Return (_Allwd2Trd = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Allwd2Trd = CByte(1)
                Else
                    _Allwd2Trd = CByte(0)
                End If
            End Set
        End Property

        Property Allwd4NRI() As Boolean
            Get
                Return (_Allwd4NRI = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Allwd4NRI = CByte(1)
                Else
                    _Allwd4NRI = CByte(0)
                End If
            End Set
        End Property
        Property Allwd4FII() As Boolean
            Get
                Return (_Allwd4FII = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Allwd4FII = CByte(1)
                Else
                    _Allwd4FII = CByte(0)
                End If
            End Set
        End Property

        Property SqrOffOnly() As Boolean
            Get
                Return (_SqrOffOnly = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SqrOffOnly = CByte(1)
                Else
                    _SqrOffOnly = CByte(0)
                End If
            End Set
        End Property

        Property ApplytoAllScrip() As Boolean
            Get
                Return (_ApplytoAllScrip = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _ApplytoAllScrip = CByte(1)
                Else
                    _ApplytoAllScrip = CByte(0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Display form of Allwd2Trd: "Y" when set, "N" otherwise, including for raw bytes other
        ''' than 0 or 1.
        ''' </summary>
        ReadOnly Property sAllwd2Trd() As String
            Get
                If Allwd2Trd Then
                    Return "Y"
                Else
                    Return "N"
                End If
            End Get
        End Property
        ''' <summary>
        ''' The same Y/N mapping for the NRI permission flag.
        ''' </summary>
        ReadOnly Property sAllwd4NRI() As String
            Get
                If Allwd4NRI Then
                    Return "Y"
                Else
                    Return "N"
                End If
            End Get
        End Property
        ''' <summary>
        ''' The same Y/N mapping for the FII permission flag.
        ''' </summary>
        ReadOnly Property sAllwd4FII() As String
            Get
                If Allwd4FII Then
                    Return "Y"
                Else
                    Return "N"
                End If

            End Get
        End Property
        ''' <summary>
        ''' The same Y/N mapping for the square-off-only flag.
        ''' </summary>
        ReadOnly Property sSqrOffOnly() As String
            Get
                If SqrOffOnly Then
                    Return "Y"
                Else
                    Return "N"
                End If

            End Get
        End Property
        ''' <summary>
        ''' The same Y/N mapping for the apply-to-all flag.
        ''' </summary>
        ReadOnly Property sApplytoAllScrip() As String
            Get
                If ApplytoAllScrip Then
                    Return "Y"
                Else
                    Return "N"
                End If

            End Get
        End Property
        Property ExpMult() As Single
            Get
                ' Stored in hundredths, so 250 reads as 2.5.
                Return CSng(_ExpMult / 100.0R)
            End Get
            Set(ByVal value As Single)
                _ExpMult = CInt(value * 100)
            End Set
        End Property
        Property PendOrdLimit() As Single
            Get
                ' The pending order limit here is Int32 hundredths, not the Int64 used in
                ' ClientDetails and BrokerLevelLimit.
                Return CSng(_PendOrdLimit / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _PendOrdLimit = CInt(Value * 100)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Pack 2 layout of 340 bytes: the UInt16 filter at 0, seven Int64 amounts at 2 to 57, the
    ''' second filter at 58, _PendOrdLimit at 60, the success byte at 68, the 15-byte modifier at 69
    ''' and the 255-byte message at 84, padded up from 339.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BrokerLevelLimit
        Private _NiftyCirFilt As UInt16 'Value stored is %
        Private _CBuyLimit As Int64 'Value stored in paisa
        Private _CSellLimit As Int64 'Value stored in paisa
        Private _CExposureLimit As Int64 'Value stored in paisa
        Private _FNOBuyLimit As Int64 'Value stored in paisa
        Private _FNOSellLimit As Int64 'Value stored in paisa
        Private _FNOExposureLimit As Int64 'Value stored in paisa
        Private _BasketOrdLimit As Int64 'Value stored in Paisa 



        Private _FloatCirFilt As UInt16 'Value stored is %
        Private _PendOrdLimit As Int64 'Value stored in paisa
        Private _Success As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _ModifyBy() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte
        Public Property NiftyCirFilt() As Single
            Get
                ' The percentage is kept in UInt16 hundredths, so 10 is stored as 1000. The
                ' largest value is 655.35, and a negative value or one above that throws on set.
                Return CSng(_NiftyCirFilt / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _NiftyCirFilt = CUShort(Value * 100)
            End Set
        End Property

        Public Property CBuyLimit() As Double
            Get
                Return _CBuyLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Cash buy limit in Int64 hundredths, rounded half to even.
                _CBuyLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property CSellLimit() As Double
            Get
                Return _CSellLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                _CSellLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property CExposureLimit() As Double
            Get
                Return _CExposureLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                _CExposureLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property FNOBuyLimit() As Double
            Get
                Return _FNOBuyLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' The FNO limits follow the same scaling as the cash limits.
                _FNOBuyLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property FNOSellLimit() As Double
            Get
                Return _FNOSellLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                _FNOSellLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property FNOExposureLimit() As Double
            Get
                Return _FNOExposureLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                _FNOExposureLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property BasketOrdLimit() As Double
            Get
                Return _BasketOrdLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' The basket order limit is kept in hundredths like the others.
                _BasketOrdLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property FloatCirFilt() As Single
            Get
                Return CSng(_FloatCirFilt / 100.0R)
            End Get
            Set(ByVal Value As Single)
                ' Same UInt16 hundredths and 655.35 cap as NiftyCirFilt.
                _FloatCirFilt = CUShort(Value * 100)
            End Set
        End Property

        Public Property PendOrdLimit() As Double
            Get
                Return _PendOrdLimit / 100.0R
            End Get
            Set(ByVal Value As Double)
                ' Int64 hundredths, so large limits do not overflow as they would in the Int32
                ' form.
                _PendOrdLimit = CLng(Value * 100)
            End Set
        End Property

        Public Property Success() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_Success = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Success = CByte(1)
                Else
                    _Success = CByte(0)
                End If
            End Set
        End Property
        Public Property ModifyBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ModifyBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ModifyBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property
        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
    End Structure
#End Region

#Region "Margin Recon Rep"
    ''' <summary>
    ''' Packet of up to 100 MarginReconReportArray rows with both Full and DownloadComplete bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure stMarginReconRep

        Public Const cNoOfRecs As Integer = 100
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Public Details() As MarginReconReportArray
        Private _Full As Byte
        Public Property Full() As Boolean
            Get
                ' Assigning to the property name sets the return value.
                Full = (_Full = 1)
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Full = 1
                Else
                    _Full = 0
                End If
            End Set
        End Property
        Private _DownloadComplete As Byte 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                DownloadComplete = (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Pack 2 record: two 20-byte text fields, eight Doubles at 40 to 103 and a send-complete byte
    ''' at 104, padded to 106 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MarginReconReportArray
        Public Const cNoOfRecs As Integer = 100
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _SEGMENT() As Byte
        Private _SPAN_MG13 As Double
        Private _SPAN_xNeutrino As Double
        Private _SPAN_DIFF As Double
        Private _SPAN_PERC As Double
        Private _EXP_MG13 As Double
        Private _EXP_xNeutrino As Double
        Private _EXP_DIFF As Double
        Private _EXP_PERC As Double
        Private _SendComp As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character client code.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property SPAN_MG13() As Single
            Get
                ' The stored Double holds the value times 100; the getter divides and narrows to
                ' Single.
                Return CSng(_SPAN_MG13 / 100.0R)
            End Get
            Set(ByVal Value As Single)
                ' No rounding happens here: the Single product is widened to Double, so 1.005 is
                ' stored as whatever the Single multiplication produces rather than a whole
                ' number.
                _SPAN_MG13 = (Value * 100)
            End Set
        End Property
        Public Property SPAN_xNeutrino() As Single
            Get
                Return CSng(_SPAN_xNeutrino / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _SPAN_xNeutrino = (Value * 100)
            End Set
        End Property
        Public Property SPAN_DIFF() As Single
            Get
                Return CSng(_SPAN_DIFF / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _SPAN_DIFF = (Value * 100)
            End Set
        End Property
        Public Property SPAN_PERC() As Single
            Get
                Return CSng(_SPAN_PERC / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _SPAN_PERC = (Value * 100)
            End Set
        End Property
        Public Property EXP_MG13() As Single
            Get
                Return CSng(_EXP_MG13 / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _EXP_MG13 = (Value * 100)
            End Set
        End Property
        Public Property EXP_xNeutrino() As Single
            Get
                Return CSng(_EXP_xNeutrino / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _EXP_xNeutrino = (Value * 100)
            End Set
        End Property
        Public Property EXP_DIFF() As Single
            Get
                Return CSng(_EXP_DIFF / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _EXP_DIFF = (Value * 100)
            End Set
        End Property
        Public Property EXP_PERC() As Single
            Get
                Return CSng(_EXP_PERC / 100.0R)
            End Get
            Set(ByVal Value As Single)
                ' The percentage fields use the same unrounded scaling as the amounts.
                _EXP_PERC = (Value * 100)
            End Set
        End Property

        Public Property segment() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SEGMENT).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 20-character segment text.
                _SEGMENT = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property SendComp() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_SendComp = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SendComp = CByte(1)
                Else
                    _SendComp = CByte(0)
                End If
            End Set
        End Property

    End Structure
#End Region

#Region "SvrCfg"
    ''' <summary>
    ''' 50 SvrCfgData rows plus a Short completion flag, under default packing.
    ''' </summary>
    Public Structure SvrCfgResponse
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As SvrCfgData
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A name-value pair with a 50-byte name and a 255-byte value.
    ''' </summary>
    Public Structure SvrCfgData
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _SvrCfgVariable() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _SvrCfgValue() As Byte
        Public Property SvrCfgVariable() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SvrCfgVariable).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Names longer than 50 characters are truncated, so two long names that share
                ' their first 50 characters become indistinguishable.
                _SvrCfgVariable = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property SvrCfgValue() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SvrCfgValue).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 255-character value: padded to 256, then cut to 255.
                _SvrCfgValue = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
    End Structure
#End Region

    ''' <summary>
    ''' Pack 1 record of a UInt16 status and a 255-byte message, 257 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure UsrMsg

        Public iStatus As UInt16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Msg() As Byte

        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
    End Structure

#Region "Exposure Multiplier"
    ''' <summary>
    ''' Pack 1 record of 24 bytes: a 10-byte code, an Int32 multiplier in hundredths and a 10-byte
    ''' actor id.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ClientExpMult
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Private _ExpMult As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy() As Byte

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ActionBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ActionBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property


        Public Property ExpMult() As Single
            Get
                ' Stored in hundredths, so 150 reads as 1.5.
                Return CSng(_ExpMult / 100.0R)
            End Get
            Set(ByVal value As Single)
                ' CInt rounds half to even.
                _ExpMult = CInt(value * 100)
            End Set
        End Property

    End Structure
#End Region

#Region "NNFCode"
    ''' <summary>
    ''' Holds the five parts of a code as ordinary strings, with no MarshalAs attributes, and builds
    ''' or parses the combined text according to the segment's layout.
    ''' </summary>
    Public Structure stNNFCode

        Private _Pincode As String
        Private _BranchId As String
        Private _UserId As String
        Private _TradingType As String
        Private _VendorCode As String

        ''' <summary>
        ''' Concatenation order depends on the segment: NCDEXComm gives TradingType, VendorCode,
        ''' BranchId, UserId, Pincode, and every other segment gives Pincode, BranchId, UserId,
        ''' TradingType, VendorCode. A part that was never set is Nothing and contributes nothing to
        ''' the &amp; concatenation. With no argument, Seg is None and the default order is used.
        ''' </summary>
        Public Property [NNFCODE](Optional ByVal Seg As ExchSegment = ExchSegment.None) As String
            Get
                If Seg = ExchSegment.NCDEXComm Then
                    Return _TradingType & _VendorCode & _BranchId & _UserId & _Pincode
                Else
                    Return _Pincode & _BranchId & _UserId & _TradingType & _VendorCode
                End If

            End Get
            Set(ByVal Value As String)
                ' Parsing happens in SetNNFCODE with the same segment, so setting and then reading
                ' with the same Seg gives back the same text when the parts have the expected
                ' lengths.
                SetNNFCODE(Value, Seg)
            End Set
        End Property

        Public Property PinCode() As String
            Get
                Return _Pincode
            End Get
            Set(ByVal Value As String)
                _Pincode = Value
            End Set
        End Property

        Public Property BranchId() As String
            Get
                Return _BranchId
            End Get
            Set(ByVal Value As String)
                _BranchId = Value
            End Set
        End Property

        Public Property UserId() As String
            Get
                Return _UserId
            End Get
            Set(ByVal Value As String)
                _UserId = Value
            End Set
        End Property

        Public Property TradingType() As String
            Get
                Return _TradingType
            End Get
            Set(ByVal Value As String)
                _TradingType = Value
            End Set
        End Property

        Public Property VendorCode() As String
            Get
                Return _VendorCode
            End Get
            Set(ByVal Value As String)
                _VendorCode = Value
            End Set
        End Property

        ''' <summary>
        ''' Splits a combined code by fixed positions for each segment. NCDEXComm expects 15
        ''' characters: type 0, vendor 1 to 2, branch 3 to 5, user 6 to 8, pin 9 to 14. BSECash
        ''' expects 16, with a 4-character branch at 6 to 9. Any other segment expects 15 in pin,
        ''' branch, user, type, vendor order.
        ''' </summary>
        Private Sub SetNNFCODE(ByVal sNNFCODE As String, ByVal Seg As ExchSegment)
            Try
                If Seg = ExchSegment.NCDEXComm Then

                    _Pincode = sNNFCODE.Substring(9, 6)
                    _BranchId = sNNFCODE.Substring(3, 3)
                    _UserId = sNNFCODE.Substring(6, 3)
                    _TradingType = sNNFCODE.Substring(0, 1)
                    _VendorCode = sNNFCODE.Substring(1, 2)

                ElseIf Seg = ExchSegment.BSECash Then

                    ' The BSECash layout keeps the default order but widens BranchId to four
                    ' characters, shifting the later parts by one.
                    _Pincode = sNNFCODE.Substring(0, 6)
                    _BranchId = sNNFCODE.Substring(6, 4)
                    _UserId = sNNFCODE.Substring(10, 3)
                    _TradingType = sNNFCODE.Substring(13, 1)
                    _VendorCode = sNNFCODE.Substring(14, 2)

                Else

                    ' Default layout: pin 0 to 5, branch 6 to 8, user 9 to 11, type 12, vendor 13
                    ' to 14.
                    _Pincode = sNNFCODE.Substring(0, 6)
                    _BranchId = sNNFCODE.Substring(6, 3)
                    _UserId = sNNFCODE.Substring(9, 3)
                    _TradingType = sNNFCODE.Substring(12, 1)
                    _VendorCode = sNNFCODE.Substring(13, 2)
                End If
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End Sub

    End Structure
#End Region

#Region "Message Panel"
    ''' <summary>
    ''' Pack 1 record of a 1000-byte text block and an Int32 time converted with secs2dt and
    ''' dt2secs.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure BackOffice
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1000)> Private _MemCode() As Byte
        Public _Dt As Int32

        Public Property Dt() As DateTime
            Get
                Return secs2dt(_Dt)
            End Get
            Set(ByVal Value As DateTime)
                _Dt = dt2secs(Value)
            End Set
        End Property

        Public Property MemCode() As String
            Get
                ' Decoded with Byte2String, pairing with the NUL terminator that the setter
                ' appends.
                Return Byte2String(_MemCode)
            End Get
            Set(ByVal Value As String)
                ' Trims the text and appends a NUL before padding to 1000 bytes; text of 1000 or
                ' more characters loses the terminator.
                Value = Value.Trim() + vbNullChar
                _MemCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(1001).Remove(1000))
            End Set
        End Property

        ''' <summary>
        ''' Formats the time as day, abbreviated month, two-digit year and 24-hour time, then a
        ''' comma and MemCode. Month names follow the current culture, and any failure is logged and
        ''' yields an empty string.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim sb As New StringBuilder

                sb.Append(Dt.ToString("dd-MMM-yy HH:mm:ss"))
                sb.Append(",")
                sb.Append(MemCode)
                Return sb.ToString

            Catch ex As Exception
                ErrorLog(ex)
                Return String.Empty
            End Try
        End Function
    End Structure
#End Region

#Region "Client Scrip Block"
    ''' <summary>
    ''' ClientScrCodeLimit
    ''' </summary>

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure AllClientScripBlked
        ''' <summary>
        ''' Packet of 50 ClientScripBlked records of 26 bytes each, plus the completion byte, under
        ''' Pack 2.
        ''' </summary>
        Public Const cNoOfRecs As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public ClientScripBlked() As ClientScripBlked
        Private _DownloadComplete As Byte 'If false then send more data, when true it is last packet
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property

    End Structure
#End Region

    ''' <summary>
    ''' 50 FundTransfer rows per packet plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FundTransferLog
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As FundTransfer
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 record of 142 bytes: a 10-byte code, a 50-byte message, an Int32 time, a Double
    ''' amount and text fields of 20 and 50 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure FundTransfer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _Msg() As Byte
        Public _TrxTime As Int32
        Private _Amount As Double
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _AccordTime() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _Action() As Byte
        Public Property Amount() As Single
            Get
                ' The Double holds the amount times 100; the getter divides and narrows to Single.
                Return CSng(_Amount / 100.0R)
            End Get
            Set(ByVal Value As Single)
                ' Stored without rounding, unlike the Int64 amount fields elsewhere.
                _Amount = (Value * 100)
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                ' Decoded with Byte2String, unlike the time and action fields below.
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property TrxTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_TrxTime)
            End Get
            Set(ByVal Value As DateTime)
                ' Transfer time is converted with the SecondsFrom1980 pair.
                _TrxTime = SecondsFrom1980(Value)
            End Set
        End Property
        Public Property AccordTime() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AccordTime).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' A 20-character time kept as text, separate from the Int32 TrxTime.
                _AccordTime = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property Action() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Action).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Action = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' 50 BlockScrip rows per packet plus the completion byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure BlockScripRep
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Public Data() As BlockScrip
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = CByte(1)
                Else
                    _DownloadComplete = CByte(0)
                End If
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Pack 1 record of 114 bytes: thirteen 4-byte numbers, two flag bytes, a 10-byte actor and a
    ''' 50-byte scrip name. It is laid out like a cut-down ScripLevelLimit with an activity time
    ''' first.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure BlockScrip
        Public _ActivityOn As Int32
        Public Token As UInt32 'Always
        Public QtyLimit As Int32
        Public Buyqty As Int32
        Public Sellqty As Int32
        Public Netqty As Int32
        Private _Buyvalue As Int32
        Private _Sellvalue As Int32
        Private _Netvalue As Int32
        Private _CirLimit As UInt32
        Private _LowerCir As UInt32
        Private _UpperCir As UInt32
        Private _ValLimit As Int32
        Private _Allwd2Trd As Byte
        Private _SqrOffOnly As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ScripName() As Byte

        Public Property ActionBy() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionBy).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ActionBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ActivityOn() As DateTime
            Get
                ' Activity time is converted with the SecondsFrom1980 pair.
                Return SecondsFrom1980ToDt(_ActivityOn)
            End Get
            Set(ByVal Value As DateTime)
                _ActivityOn = SecondsFrom1980(Value)
            End Set
        End Property
        Property CirLimit() As Single
            Get
                Return CSng(_CirLimit / 100.0R)
            End Get
            Set(ByVal Value As Single)
                ' Circuit values are kept in UInt32 hundredths; a negative value throws on set.
                _CirLimit = CUInt(Value * 100)
            End Set
        End Property

        Property LowerCir() As Single
            Get
                Return CSng(_LowerCir / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _LowerCir = CUInt(Value * 100)
            End Set
        End Property

        Property UpperCir() As Single
            Get
                Return CSng(_UpperCir / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _UpperCir = CUInt(Value * 100)
            End Set
        End Property

        Property ValLimit() As Single
            Get
                Return CSng(_ValLimit / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _ValLimit = CInt(Value * 100)
            End Set
        End Property

        Property Buyvalue() As Single
            Get
                Return CSng(_Buyvalue / 100.0R)
            End Get
            Set(ByVal Value As Single)
                ' Buy, sell and net values are kept in Int32 hundredths.
                _Buyvalue = CInt(Value * 100)
            End Set
        End Property

        Property Sellvalue() As Single
            Get
                Return CSng(_Sellvalue / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _Sellvalue = CInt(Value * 100)
            End Set
        End Property

        Property Netvalue() As Single
            Get
                Return CSng(_Netvalue / 100.0R)
            End Get
            Set(ByVal Value As Single)
                _Netvalue = CInt(Value * 100)
            End Set
        End Property
        Property Allwd2Trd() As Boolean
            Get
                ' Reads True only for byte 1.
                Return (_Allwd2Trd = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Allwd2Trd = CByte(1)
                Else
                    _Allwd2Trd = CByte(0)
                End If
            End Set
        End Property
        Property SqrOffOnly() As Boolean
            Get
                Return (_SqrOffOnly = CByte(1))
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SqrOffOnly = CByte(1)
                Else
                    _SqrOffOnly = CByte(0)
                End If
            End Set
        End Property
        ''' <summary>
        ''' "Y" when the flag byte is 1, "N" for anything else.
        ''' </summary>
        ReadOnly Property sAllwd2Trd() As String
            Get
                If Allwd2Trd Then
                    Return "Y"
                Else
                    Return "N"
                End If
            End Get
        End Property
        ''' <summary>
        ''' The same Y/N mapping for the square-off-only flag.
        ''' </summary>
        ReadOnly Property sSqrOffOnly() As String
            Get
                If SqrOffOnly Then
                    Return "Y"
                Else
                    Return "N"
                End If
            End Get
        End Property
        Public Property ScripName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ScripName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' 50-character scrip name, truncated and padded.
                _ScripName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Action codes carried in the Action fields of ScripCategory and ExchConnIPs and in
    ''' stCellUserData. The Integer base makes each of those fields 4 bytes.
    ''' </summary>
    Public Enum eAction As Integer
        None = 0
        Add = 1
        Update = 2
        Delete = 3
    End Enum

    ''' <summary>
    ''' Integer codes for actions taken on a client. This code does not use them itself; no
    ''' structure here has a field of this type.
    ''' </summary>
    Public Enum eActiononClient As Integer
        None = 0
        ModifyClient = 1
        FundTransfer = 2
        SuspendClient = 3
        RevokeSuspension = 4
        ReActivateClient = 5
        UnLockClient = 6
        ResetLimit = 7
        ResetPassword = 8
        ResetTransPwd = 9
        ResetBothPwd = 10
        BulkUploadNewClients = 11
        BulkUploadExpDates = 12
        ResetExpMult = 13
    End Enum

    ''' <summary>
    ''' UShort base, so eClientType fields take 2 bytes in the records above. Values are not
    ''' contiguous (6, 7 and 13, for example, are unnamed), and 0 is not a member, which lets
    ''' GetClientType return 0 as its not-found value.
    ''' </summary>
    Public Enum eClientType As UShort
        Online = 1
        Offline = 2
        DemoID = 3
        ProClient = 4
        Dealer = 5
        ProDealer = 8
        CTIDealer = 9
        Risk = 10
        Auto = 11
        NRI = 12
        Super = 15
        CTIDlrHO = 21
        ATSDealer = 25
    End Enum

    ''' <summary>
    ''' Four stages of a download, from 0 for idle to 3 for completed.
    ''' </summary>
    Public Enum eDwnldStatus As Integer
        Idle = 0
        Requested = 1
        Started = 2
        Completed = 3
    End Enum

    ''' <summary>
    ''' Selector for LogHistRequest.LogType; 0 is the All value.
    ''' </summary>
    Public Enum eLogType As Integer
        All = 0
        Margin = 1
        Unlock = 2
        Suspen = 3
        Reactive = 4
        Client = 5
        ScripMaster = 6
        ExchConnip = 7
        ScripCategory = 8
        Broker = 9
        UnBound = 10
        AdminSqroff = 11
        BlockNSell = 12
        ExpMult = 13
        PwdReset = 14
    End Enum

    ''' <summary>
    ''' Carried in LoginResponse.LoginResult. The comment on PwdMode ties that field to the value 2,
    ''' ChgPwd.
    ''' </summary>
    Public Enum eLoginResult As Integer
        Success = 0
        Failure = 1
        ChgPwd = 2
    End Enum

    ''' <summary>
    ''' Carried in LoginResponse.LoginStatus; the values start at 1 and skip 2 and 7.
    ''' </summary>
    Public Enum eLoginStatus As Integer
        AllowLogin = 1
        UserNotFound = 3
        UserSuspended = 4
        userDisallowedLogin = 5
        AccountLocked = 6
        AccountFrozen = 8
        WrongPwd = 9
        FirstLogon = 10
        PwdResetByAdmin = 11
        PwdNotExpired = 12
        PwdExpiresIn1Day = 13
        PwdExpiresToday = 14
        PwdExpired = 15
    End Enum

    ''' <summary>
    ''' Values 0 to 4 are the bit positions that GetPermitStr tests and the array indices in
    ''' GetAllPermit. None, at -1, has no bit and does not appear in the list.
    ''' </summary>
    Public Enum ePermit As Short
        None = -1
        AdvCharting = 0
        AdvTerminal = 1
        ChartingOnly = 2
        RunAlgo = 3
        ATSMode = 4
    End Enum

    ''' <summary>
    ''' Getrights lists only the values 0 to 9. None (-1) and All (-2) lie outside that range and
    ''' are never placed in the array.
    ''' </summary>
    Public Enum eRCRights As Short
        None = -1
        ExchConn = 0
        MorningProcess = 1
        ACERImport = 2
        UploadMasters = 3
        DailyImport = 4
        MonthlyImport = 5
        ReleaseClientExe = 6
        CreateMaster = 7
        BSEBulkOrder = 8
        SQROffSetting = 9
        All = -2
    End Enum

    ''' <summary>
    ''' Pairs an eAction with an arbitrary object. UserData is an object reference, so this
    ''' structure has no fixed byte layout like the records above.
    ''' </summary>
    Public Structure stCellUserData
        Public Action As eAction
        Public UserData As Object
    End Structure
End Module
