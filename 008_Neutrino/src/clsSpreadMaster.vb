' Keeps a master list of spread contracts as one DataTable per exchange segment, saved as a single
' compressed file beside the executable. ReadFromFile loads and decompresses the file into
' m_dtMerged. SplitDataTables then splits it into per-segment tables using Exch/ExchType filters,
' and RemoveOldExpiries prunes expired rows, re-merging and saving if any were removed. Setting a
' segment through the default property runs the same merge-then-save path, so writes to disk go
' through the merged form. Lookup methods query either one segment table or the merged table, and
' the list methods return underlyings and ddMMMyy expiry strings, optionally led by an --All--
' entry.
Imports System.IO
Imports ClassLibrary
Imports GalneVex.Custom

Public Class clsSpreadMaster
    Inherits Object
    ''' <summary>
    ''' Per-segment tables indexed directly by the ExchSegment value. The constructor resizes this
    ''' to 18 slots (0 to 17), and a slot stays Nothing until SplitDataTables fills it or the
    ''' default property sets it.
    ''' </summary>
    Private m_dt() As DataTable = New DataTable() {}
    ''' <summary>
    ''' Union of all segment tables. It is what gets compressed to disk, and the array-based
    ''' GetScripData searches it across segments.
    ''' </summary>
    Private m_dtMerged As DataTable
    ''' <summary>
    ''' Caches the distinct underlying names, keyed by segment. Entries are added only in
    ''' GetUnderlyings and nothing here removes them, so a list cached before a table change is
    ''' still returned afterwards.
    ''' </summary>
    Private m_htUnderlyings As New Hashtable()
    ''' <summary>
    ''' During a save, a backup copy is kept at this path with _1 appended.
    ''' </summary>
    Private m_sMasterFile As String = Application.StartupPath & "\SpreadMaster.bin"
    ''' <summary>
    ''' True only while MergeDataTables runs; it is reset on both the success and the error path.
    ''' </summary>
    Private m_InProcess As Boolean = False

    Public Sub New()
        Try
            ' ReDim takes the upper bound, so 17 gives 18 slots, matching the 0 to 17 loop in
            ' SplitDataTables and the bound check in RemoveOldExpiries.
            ReDim m_dt(17)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes dt, compressed, over the master file, guarded by a backup. The current file is copied
    ''' to the _1 path first, and if compressing or writing fails that copy is restored with
    ''' overwrite. FileMode.Create truncates the existing file, so without the backup a failed write
    ''' would leave a partial file. The outer Finally deletes the backup on every path; File.Delete
    ''' does not throw when the file is absent.
    ''' </summary>
    Public Sub SaveDT2File(ByVal dt As DataTable)
        Try
            Dim bData() As Byte
            Dim bFile As FileStream
            Dim clsCompDecomp As clsCompDecomp, MasterFileExists As Boolean, Ex As Exception
            Try
                MasterFileExists = File.Exists(m_sMasterFile)
                If MasterFileExists Then File.Copy(m_sMasterFile, m_sMasterFile & "_1")
                clsCompDecomp = New clsCompDecomp()
                bData = clsCompDecomp.CompressDataTable(dt)
                bFile = New FileStream(m_sMasterFile, FileMode.Create)
                Try
                    bFile.Write(bData, 0, bData.Length)
                Finally
                    ' Closing here releases the handle before the Catch tries to copy the backup
                    ' over the same path.
                    bFile.Close()
                End Try
            Catch Ex
                MasterFileExists = File.Exists(m_sMasterFile & "_1")
                If MasterFileExists Then File.Copy(m_sMasterFile & "_1", m_sMasterFile, True)
                ErrorLog(Ex)
            End Try
        Finally
            File.Delete(m_sMasterFile & "_1")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the master file only if it exists; with no file, the segment tables stay as they are.
    ''' The order matters: the merged table must exist before SplitDataTables filters it, and
    ''' RemoveOldExpiries works on the split tables and may rewrite the file.
    ''' </summary>
    Public Sub ReadFromFile()
        Try
            If File.Exists(m_sMasterFile) = True Then
                Dim bFile As FileStream = New FileStream(m_sMasterFile, FileMode.Open, FileAccess.Read)
                Dim bData As Byte()
                ' ReDim takes the upper bound, so Length - 1 yields an array exactly as long as
                ' the file.
                ReDim bData(Conv2Int(bFile.Length - 1))
                bFile.Read(bData, 0, bData.Length)
                bFile.Close()
                Dim clsCompDecomp As clsCompDecomp = New clsCompDecomp()
                m_dtMerged = clsCompDecomp.DecompressDataSet(bData)
                SplitDataTables()
                RemoveOldExpiries()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties one segment's table in place, keeping its columns; a Nothing slot is left alone.
    ''' </summary>
    Private Sub RemoveRowsInDT(ByVal Segment As ExchSegment)
        Try
            If Not m_dt(Segment) Is Nothing Then m_dt(Segment).Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drops rows whose NrMonExpiry is not greater than D2N(Now()) from the segments listed below.
    ''' A segment is replaced only when its filtered copy is shorter, so an untouched segment keeps
    ''' its original table object.
    ''' </summary>
    Public Sub RemoveOldExpiries()
        Try
            Dim bDeleted As Boolean = False
            ' Only these segments are pruned. Cash segments keep all their rows.
            ' NFO_Options, MCX_Opions and ADANI (100 on) fall outside m_dt and hold no table.
            Dim aSegs As ExchSegment() = New ExchSegment() {ExchSegment.NSEFO, ExchSegment.NFO_Options, ExchSegment.MCXComm, ExchSegment.MCX_Opions, ExchSegment.MCXSXFNO, ExchSegment.BSEFO, ExchSegment.ADANI, ExchSegment.NCDEXComm, ExchSegment.NSECurr}
            Dim dt As DataTable
            For Each eSeg As ExchSegment In aSegs
                ' The bound check skips segment values above 17 before indexing, so listing
                ' segments that have no slot does not throw.
                If eSeg <= m_dt.GetUpperBound(0) AndAlso Not m_dt(eSeg) Is Nothing AndAlso m_dt(eSeg).Rows.Count > 0 Then
                    ' When no row is dropped, this RowFilter stays on the view, and
                    ' GetFilteredData keeps an existing filter when it is given an empty one.
                    m_dt(eSeg).DefaultView.RowFilter = "NrMonExpiry>" & D2N(Now())
                    dt = m_dt(eSeg).DefaultView.ToTable(m_dt(eSeg).TableName)
                    If dt.Rows.Count < m_dt(eSeg).Rows.Count Then
                        m_dt(eSeg) = dt.DefaultView.ToTable()
                        dt = Nothing
                        bDeleted = True
                    End If
                End If
            Next
            ' Merges the pruned tables again and writes to disk only when at least one segment
            ' lost rows.
            If bDeleted Then
                MergeDataTables()
                SaveDT2File(m_dtMerged)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds m_dtMerged from scratch in index order. Copy gives the base table its own rows, so
    ''' merging later segments into it does not change the first segment's table. If every slot is
    ''' Nothing, m_dtMerged stays Nothing.
    ''' </summary>
    Public Sub MergeDataTables()
        Try
            m_InProcess = True
            ' The first segment that has a table is copied as the base table and the other
            ' segments are merged into it, so they need a schema compatible with it.
            m_dtMerged = Nothing
            For iCnt As Integer = 0 To m_dt.Length - 1
                If Not m_dt(iCnt) Is Nothing Then
                    If m_dtMerged Is Nothing Then m_dtMerged = m_dt(iCnt).Copy() Else m_dtMerged.Merge(m_dt(iCnt))
                End If
            Next
            m_InProcess = False
        Catch ex As Exception
            m_InProcess = False
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces each slot from 0 to 17 that has a filter with a fresh copy of the matching merged
    ''' rows; slots whose GetSegmentFilt result is empty keep whatever table they held. The last
    ''' filter stays on m_dtMerged.DefaultView, but DataTable.Select ignores the view, so the
    ''' array-based GetScripData still sees every row. If m_dtMerged is Nothing, the first filtered
    ''' slot throws and the error is logged.
    ''' </summary>
    Public Sub SplitDataTables()
        Try
            Dim sRowFilter As String
            ' The Integer index is passed where an ExchSegment is expected and is converted
            ' implicitly.
            For eSeg As Integer = 0 To 17
                sRowFilter = GetSegmentFilt(eSeg)
                If sRowFilter <> String.Empty Then
                    m_dtMerged.DefaultView.RowFilter = sRowFilter
                    m_dt(eSeg) = m_dtMerged.DefaultView.ToTable
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a segment to the Exch/ExchType filter that selects its rows in the merged table.
    ''' Segments without a case get an empty string, which SplitDataTables treats as a slot to leave
    ''' alone.
    ''' </summary>
    Private Function GetSegmentFilt(ByVal Segment As ExchSegment) As String
        Select Case Segment
            Case ExchSegment.NSECash
                Return "Exch='N' and Exchtype='C'"
            Case ExchSegment.BSECash
                Return "Exch='B' and Exchtype='C'"
            Case ExchSegment.NSEFO
                Return "Exch='N' and Exchtype='D'"
            Case ExchSegment.NFO_Options
                Return "Exch='N' and Exchtype='U'"
            Case ExchSegment.MCXComm
                Return "Exch='M' and Exchtype='M'"
            Case ExchSegment.MCX_Opions
                Return "Exch='M' and Exchtype='U'"
            Case ExchSegment.MCXSXFNO
                Return "Exch='N' and Exchtype='M'"
            Case ExchSegment.BSEFO
                Return "Exch='I' and Exchtype='M'"
            Case ExchSegment.ADANI
                Return "Exch='A' and ExchType='M'"
            Case ExchSegment.NCDEXComm
                Return "Exch='U' and ExchType='M'"
            Case ExchSegment.NSECurr
                Return "Exch='P' and ExchType='M'"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Returns a new SpdContDetails filled from the first row that matches both tokens in the
    ''' segment table; with no match or on error, it comes back with default values. Segment is
    ''' derived from the row's Exch and ExchType columns, not copied from Seg.
    ''' </summary>
    Public Function GetContDetails(ByVal Seg As ExchSegment, ByVal NrMonToken As UInt32, ByVal FrMonToken As UInt32) As mdlCommon1.SpdContDetails
        GetContDetails = New mdlCommon1.SpdContDetails()
        Try
            Dim foundRows() As DataRow = GetScripData(Seg, NrMonToken, FrMonToken)
            If foundRows.Length > 0 Then
                With GetContDetails
                    .NrMonToken = NrMonToken
                    .FrMonToken = FrMonToken
                    .Segment = GetSegment(foundRows(0)("Exch").ToString(), foundRows(0)("ExchType").ToString())
                    .Symbol = foundRows(0)("name").ToString.Trim
                    ._NrMonExpiry = ClassLibrary.mdlCommon.Conv2Int(foundRows(0)("nrmonexpiry"))
                    ._FrMonExpiry = ClassLibrary.mdlCommon.Conv2Int(foundRows(0)("frmonexpiry"))
                    .CPType = foundRows(0)("cptype").ToString
                    .StrikePrice = ClassLibrary.mdlCommon.Conv2Sng(foundRows(0)("strikerate"))
                    .MktLot = ClassLibrary.mdlCommon.Conv2Int(foundRows(0)("MktLot"))
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact match on both legs within one segment table. A Nothing slot or an out-of-range segment
    ''' throws inside the Try and yields an empty array.
    ''' </summary>
    Public Function GetScripData(ByVal Seg As ExchSegment, ByVal NrMonToken As UInt32, ByVal FrMonToken As UInt32) As DataRow()
        Try
            Dim sRowFilter As String = "NrMonToken=" & NrMonToken.ToString & " and FrMonToken=" & FrMonToken.ToString
            Return m_dt(Seg).Select(sRowFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    ''' <summary>
    ''' Searches the merged table across all segments. The two IN lists are matched independently,
    ''' not pairwise: NrMonTokens {1, 2} with FrMonTokens {5, 6} also returns a row whose tokens are
    ''' 1 and 6.
    ''' </summary>
    Public Function GetScripData(ByVal NrMonTokens() As UInt32, ByVal FrMonTokens() As UInt32) As DataRow()
        Try
            Dim sRowFilter As String = "NrMonToken in (" & Join(Array.ConvertAll(Of UInt32, String)(NrMonTokens, AddressOf Token2String), ",") & ") " & _
                " and FrMonToken in (" & Join(Array.ConvertAll(Of UInt32, String)(FrMonTokens, AddressOf Token2String), ",") & ")"
            ' An empty array comes back before any load or merge has produced a merged table.
            If m_dtMerged Is Nothing Then Return New DataRow() {}
            Return m_dtMerged.Select(sRowFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    ''' <summary>
    ''' Get returns the slot as stored, possibly Nothing. Set replaces the slot, re-merges every
    ''' segment and rewrites the whole master file, so each assignment costs a full merge and save;
    ''' the underlyings cache is not cleared. Neither accessor catches, so an out-of-range segment
    ''' throws to the caller.
    ''' </summary>
    Default Public Property DataTbl(ByVal seg As ExchSegment) As DataTable
        Get
            Return m_dt(seg)
        End Get
        Set(ByVal value As DataTable)
            m_dt(seg) = value
            MergeDataTables()
            SaveDT2File(m_dtMerged)
        End Set
    End Property

    ''' <summary>
    ''' Used by Array.ConvertAll to build the IN lists; UInt32.ToString with no format gives plain
    ''' digits without separators.
    ''' </summary>
    Private Function Token2String(ByVal iToken As UInt32) As String
        Try
            Return iToken.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the distinct underlying names for a segment, computed once and cached. An empty
    ''' result is not cached, so it is recomputed on the next call. With bAddItemALL, a new array
    ''' gets --All-- first and the cached names after it: cached {A, B} gives {--All--, A, B}, while
    ''' the cache itself never holds --All--.
    ''' </summary>
    Public Function GetUnderlyings(ByVal Segment As ExchSegment, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            If Segment = ExchSegment.None Then Return New String() {}
            If Not m_htUnderlyings.Contains(Segment) Then
                Dim dr As DataRow() = GetFilteredData(Segment, String.Empty, True, New String() {"name"}, bAddItemALL)
                If dr.Length > 0 Then m_htUnderlyings.Add(Segment, Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Underlying))
            End If
            If bAddItemALL Then
                ' If nothing was cached, Item returns Nothing and the Length access throws; the
                ' Catch then returns an empty array.
                Dim aUnderLyings As String() = CType(m_htUnderlyings.Item(Segment), String())
                Dim sRet() As String = New String() {"--All--"}
                ' ReDim Preserve takes the upper bound, so using Length as the bound adds the one
                ' extra slot needed for --All--.
                ReDim Preserve sRet(aUnderLyings.Length)
                Array.Copy(aUnderLyings, 0, sRet, 1, aUnderLyings.Length)
                Return sRet
            Else
                Dim sRet() As String = CType(m_htUnderlyings.Item(Segment), String())
                If sRet Is Nothing Then Return New String() {}
                Return sRet
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    Private Function DR2Underlying(ByVal dr As DataRow) As String
        Try
            Return dr("name").ToString.Trim
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows of a projected, optionally distinct copy of the segment table. A single
    ''' expiry column is sorted by itself, so expiry lists come back in ascending order. Any other
    ''' column set is read through a view sorted by NrMonExpiry. The segment's DefaultView is
    ''' shared: RowFilter is cleared after the copy, but Sort is left as set. With an empty
    ''' aColumns, every row is returned in table order; on error, the result is an empty array.
    ''' </summary>
    Private Function GetFilteredData(ByVal Segment As ExchSegment, ByVal sRowFilter As String, ByVal bDistinct As Boolean, ByVal aColumns() As String, ByVal bAddItemALL As Boolean) As DataRow()
        Dim foundRows() As DataRow = New DataRow() {}
        Try
            If aColumns.Length > 0 Then
                Dim dt As DataTable
                ' An empty sRowFilter leaves any filter already on the view in place, such as the
                ' one RemoveOldExpiries sets.
                If sRowFilter <> String.Empty Then m_dt(Segment).DefaultView.RowFilter = sRowFilter
                If aColumns.Length = 1 AndAlso (aColumns(0).ToUpper = "NRMONEXPIRY" OrElse aColumns(0).ToUpper = "FRMONEXPIRY") Then
                    m_dt(Segment).DefaultView.Sort = aColumns(0)
                    dt = m_dt(Segment).DefaultView.ToTable(bDistinct, aColumns)
                    m_dt(Segment).DefaultView.RowFilter = ""
                    foundRows = dt.Select("", aColumns(0))
                Else
                    m_dt(Segment).DefaultView.Sort = "NrMonExpiry"
                    Dim dt1 As DataTable = m_dt(Segment).DefaultView.ToTable(bDistinct, aColumns)
                    m_dt(Segment).DefaultView.RowFilter = ""
                    foundRows = dt1.Select("")
                End If
            Else
                If aColumns.Length = 1 AndAlso aColumns(0).ToUpper = "NRMONEXPIRY" Then
                    foundRows = m_dt(Segment).Select("", "NrMonExpiry")
                Else
                    foundRows = m_dt(Segment).Select("")
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return foundRows
    End Function

    ''' <summary>
    ''' --ALL-- in any letter case delegates to GetAllNrMonExpiries, whose result has no --All--
    ''' entry even when bAddItemALL is True. Single quotes in the name are doubled so the filter
    ''' literal stays valid: O'K becomes name='O''K'.
    ''' </summary>
    Public Function GetNrMonExpiries(ByVal Segment As ExchSegment, ByVal sUnderLying As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            If sUnderLying.ToUpper = "--ALL--" Then Return GetAllNrMonExpiries(Segment, bAddItemALL)
            Dim sFilt As String = "name='" & sUnderLying.Replace("'", "''") & "'"
            Dim foundRows() As DataRow = GetFilteredData(Segment, sFilt, True, New String() {"NrMonExpiry"}, bAddItemALL)
            If bAddItemALL Then
                Dim aStrings As String() = New String() {"--All--"}
                Dim aMonExpiries As String() = Array.ConvertAll(Of DataRow, String)(foundRows, AddressOf DR2NrMonExpiry)
                ReDim Preserve aStrings(aMonExpiries.Length)
                Array.Copy(aMonExpiries, 0, aStrings, 1, aMonExpiries.Length)
                Return aStrings
            Else
                Return Array.ConvertAll(Of DataRow, String)(foundRows, AddressOf DR2NrMonExpiry)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Returns every distinct near-month expiry of the segment in ascending order; no --All-- entry
    ''' is added here.
    ''' </summary>
    Public Function GetAllNrMonExpiries(ByVal Segment As ExchSegment, ByVal bAddItemALL As Boolean) As String()
        Try
            Dim foundRows() As DataRow = GetFilteredData(Segment, String.Empty, True, New String() {"NrMonExpiry"}, bAddItemALL)
            Return Array.ConvertAll(Of DataRow, String)(foundRows, AddressOf DR2NrMonExpiry)
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' ToString("ddMMMyy") uses the current culture's month abbreviation, so the strings depend on
    ''' the running culture.
    ''' </summary>
    Private Function DR2NrMonExpiry(ByVal dr As DataRow) As String
        Try
            Return SecondsFrom1980ToDt(Conv2Int(dr("NrMonExpiry"))).ToString("ddMMMyy")
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Same flow as GetNrMonExpiries, but lists far-month expiries for the underlying across all of
    ''' its near months.
    ''' </summary>
    Public Function GetFrMonExpiries(ByVal Segment As ExchSegment, ByVal sUnderLying As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            If sUnderLying.ToUpper = "--ALL--" Then Return GetAllFrMonExpiries(Segment, bAddItemALL)
            Dim sFilt As String = "name='" & sUnderLying.Replace("'", "''") & "'"
            Dim foundRows() As DataRow = GetFilteredData(Segment, sFilt, True, New String() {"FrMonExpiry"}, bAddItemALL)
            If bAddItemALL Then
                Dim aStrings As String() = New String() {"--All--"}
                Dim aFrMonExpiries As String() = Array.ConvertAll(Of DataRow, String)(foundRows, AddressOf DR2FrMonExpiry)
                ReDim Preserve aStrings(aFrMonExpiries.Length)
                Array.Copy(aFrMonExpiries, 0, aStrings, 1, aFrMonExpiries.Length)
                Return aStrings
            Else
                Return Array.ConvertAll(Of DataRow, String)(foundRows, AddressOf DR2FrMonExpiry)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' No name filter: returns every distinct far-month expiry in the segment, ascending, without
    ''' an --All-- entry.
    ''' </summary>
    Public Function GetAllFrMonExpiries(ByVal Segment As ExchSegment, ByVal bAddItemALL As Boolean) As String()
        Try
            Dim foundRows() As DataRow = GetFilteredData(Segment, String.Empty, True, New String() {"FrMonExpiry"}, bAddItemALL)
            Return Array.ConvertAll(Of DataRow, String)(foundRows, AddressOf DR2FrMonExpiry)
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    Private Function DR2FrMonExpiry(ByVal dr As DataRow) As String
        Try
            Return SecondsFrom1980ToDt(Conv2Int(dr("FrMonExpiry"))).ToString("ddMMMyy")
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Narrows the far-month expiries to those paired with one near-month expiry, given as a date
    ''' string.
    ''' </summary>
    Public Function GetFrMonExpiries(ByVal Segment As ExchSegment, ByVal sUnderLying As String, ByVal sNrMonExpiry As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            If sUnderLying.ToUpper = "--ALL--" Then Return GetAllFrMonExpiries(Segment, bAddItemALL)
            ' The date string has no time of day, so a fixed 52200 (14 * 3600 + 30 * 60) is added.
            ' The filter below tests equality, so only rows whose stored NrMonExpiry equals
            ' exactly that sum match.
            Dim iNrMonExpiry As Integer = SecondsFrom1980(mdlCommon1.Conv2Date(sNrMonExpiry)) + (14 * 3600 + 30 * 60)
            Dim sFilt As String = "name='" & sUnderLying.Replace("'", "''") & "' and NrMonExpiry=" & iNrMonExpiry
            Dim foundRows() As DataRow = GetFilteredData(Segment, sFilt, True, New String() {"FrMonExpiry"}, bAddItemALL)
            If bAddItemALL Then
                Dim aStrings As String() = New String() {"--All--"}
                Dim aFrMonExpiries As String() = Array.ConvertAll(Of DataRow, String)(foundRows, AddressOf DR2FrMonExpiry)
                ReDim Preserve aStrings(aFrMonExpiries.Length)
                Array.Copy(aFrMonExpiries, 0, aStrings, 1, aFrMonExpiries.Length)
                Return aStrings
            Else
                Return Array.ConvertAll(Of DataRow, String)(foundRows, AddressOf DR2FrMonExpiry)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Finds the near-month token paired with a far-month token; if there are several pairs, the
    ''' earliest NrMonExpiry wins. With no match or on error, the function returns 0, the default
    ''' UInt32 value.
    ''' </summary>
    Public Function GetLeg1Token(ByVal Seg As ExchSegment, ByVal Leg2Token As UInt32) As UInt32
        Try
            Dim foundRows() As DataRow
            Dim sRowFilter As String = "FrMonToken=" & Leg2Token.ToString
            foundRows = m_dt(Seg).Select(sRowFilter, "NrMonExpiry")
            If Not foundRows Is Nothing AndAlso foundRows.Length > 0 Then
                Return ClassLibrary.mdlCommon.Conv2UInt(foundRows(0)("NrMonToken"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Mirror of GetLeg1Token: returns the far-month token for a near-month token, choosing the
    ''' earliest FrMonExpiry, or 0 when none is found.
    ''' </summary>
    Public Function GetLeg2Token(ByVal Seg As ExchSegment, ByVal Leg1Token As UInt32) As UInt32
        Try
            Dim foundRows() As DataRow
            Dim sRowFilter As String = "NrMonToken=" & Leg1Token.ToString
            foundRows = m_dt(Seg).Select(sRowFilter, "FrMonExpiry")
            If Not foundRows Is Nothing AndAlso foundRows.Length > 0 Then
                Return ClassLibrary.mdlCommon.Conv2UInt(foundRows(0)("FrMonToken"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

End Class
