' Builds and keeps per-segment scrip master tables. It copies downloaded scrip batches into the
' DataTable array m_dt, writes a merged copy to a compressed file, and loads masters back either
' from a SQLite database or from that file. It also purges expired contracts and serves cached
' lists of underlying names. Data flows from m_alMasters(Seg) into m_dt(Seg), from m_dt into
' m_dtMerged through MergeDataTables, and back from m_dtMerged into m_dt through SplitDataTables.
' The name caches m_htUnderlyings and m_htUnderlyingsDX are keyed by segment and dropped whenever
' that segment's rows are rebuilt. Each m_dt entry is guarded by SyncLock on the table object
' while it is cleared, cloned, replaced or merged.
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom

Partial Public Class clsScripMaster

    ''' <summary>
    ''' Copies each downloaded scrip for Seg into m_dt(Seg) using a reduced column set with no
    ''' strike, option type or commodity group. It then accepts the changes and releases the
    ''' downloaded list. With bFull the table is emptied and every scrip becomes a new row.
    ''' Otherwise a row with the same ScripCode is overwritten in place. Errors are logged, not
    ''' rethrown.
    ''' </summary>
    Public Sub ConvertAL2DTICEX_old(ByVal Seg As GalneVex.Custom.ExchSegment, ByVal bFull As Boolean)
        Try
            If bFull Then RemoveRowsInDT(Seg)
            ' Removing the cached name lists makes GetUnderlyings and GetUnderlyingsDX rebuild
            ' them from the refreshed table on their next call.
            If m_htUnderlyings.Contains(Seg) Then m_htUnderlyings.Remove(Seg)
            If m_htUnderlyingsDX.Contains(Seg) Then m_htUnderlyingsDX.Remove(Seg)

            Dim bContinue As Boolean
            Dim oRow As DataRow
            ' m_alMasters(Seg) holds a list of scrip arrays, one per downloaded batch, and each is
            ' walked in turn.
            For i As Integer = 0 To m_alMasters(Seg).Count - 1
                Dim arrScrips() As Custom.CommMasterDnldArray = m_alMasters(Seg).Item(i)
                For j As Integer = 0 To arrScrips.GetUpperBound(0)
                    ' A ScripCode of zero ends the filled part of a batch, so Exit For leaves only
                    ' the inner loop and the next batch is still read. For example, a 100-slot
                    ' batch with 40 filled entries yields 40 rows.
                    If arrScrips(j).ScripCode <> 0 Then
                        Dim rows() As DataRow
                        If Not bFull Then
                            ' In incremental mode only the first row matching the ScripCode is
                            ' reused; a scrip not found yet gets a fresh row.
                            rows = m_dt(Seg).Select("scripcode=" & arrScrips(j).ScripCode)
                            If rows.Length = 0 Then
                                oRow = m_dt(Seg).NewRow
                            Else
                                oRow = rows(0)
                                ' bContinue marks oRow as already belonging to the table. It is
                                ' reset after the fields are written, so the next scrip starts out
                                ' as new.
                                bContinue = True
                            End If
                        Else
                            oRow = m_dt(Seg).NewRow
                        End If
                        oRow("Exch") = GetExch(Seg)
                        oRow("ExchType") = GetExchType(Seg)
                        oRow("ScripCode") = arrScrips(j).ScripCode
                        oRow("name") = arrScrips(j).Symbol.Trim
                        oRow("Expiry") = arrScrips(j).Expiry
                        oRow("mktLot") = arrScrips(j).MktLot
                        oRow("TickSize") = arrScrips(j).TickSize
                        oRow("PreviousClose") = arrScrips(j).PreviousClose
                        oRow("LastRate") = arrScrips(j).LastRate
                        oRow("RecordUpdatedOn") = arrScrips(j).RecordUpdatedOn

                        ' A row that already belongs to the table is not passed to Rows.Add again;
                        ' only rows made by NewRow are added.
                        If bContinue Then
                            bContinue = False
                        Else
                            m_dt(Seg).Rows.Add(oRow)
                        End If
                    Else
                        Exit For
                    End If
                Next
            Next
            ' AcceptChanges marks every added or modified row as unchanged, so later change
            ' tracking starts from this filled state.
            m_dt(Seg).AcceptChanges()
            ' The downloaded list is released only after the whole table is filled; an exception
            ' jumps to the Catch and skips this call.
            ClearMasterAL(Seg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like ConvertAL2DTICEX_old, with the Boolean first in the parameter list. It fills the
    ''' full column set: commodity group, strike, CPType, multipliers, quotation units, trading
    ''' flag, and the delivery and tender fields.
    ''' </summary>
    Public Sub ConvertAL2DTGeneric_old(ByVal bFull As Boolean, ByVal Seg As GalneVex.Custom.ExchSegment)
        Try
            If bFull Then RemoveRowsInDT(Seg)
            If m_htUnderlyings.Contains(Seg) Then m_htUnderlyings.Remove(Seg)
            If m_htUnderlyingsDX.Contains(Seg) Then m_htUnderlyingsDX.Remove(Seg)

            Dim bContinue As Boolean
            Dim oRow As DataRow
            For i As Integer = 0 To m_alMasters(Seg).Count - 1
                Dim arrScrips() As CommMasterDnldArray = m_alMasters(Seg).Item(i)
                For j As Integer = 0 To arrScrips.GetUpperBound(0)
                    If arrScrips(j).ScripCode <> 0 Then
                        Dim rows() As DataRow
                        If Not bFull Then
                            rows = m_dt(Seg).Select("scripcode=" & arrScrips(j).ScripCode)
                            If rows.Length = 0 Then
                                oRow = m_dt(Seg).NewRow
                            Else
                                oRow = rows(0)
                                bContinue = True
                            End If
                        Else
                            oRow = m_dt(Seg).NewRow
                        End If
                        oRow("Exch") = GetExch(Seg)
                        oRow("ExchType") = GetExchType(Seg)
                        oRow("ScripCode") = arrScrips(j).ScripCode
                        oRow("CmdtyGrp") = arrScrips(j).CommodityGRP
                        oRow("name") = arrScrips(j).Symbol.Trim
                        oRow("Expiry") = arrScrips(j).Expiry
                        oRow("StrikePrice") = arrScrips(j).StrikeRate
                        oRow("mktLot") = arrScrips(j).MktLot
                        oRow("TickSize") = arrScrips(j).TickSize
                        oRow("CPType") = arrScrips(j).CPType
                        oRow("PreviousClose") = arrScrips(j).PreviousClose
                        oRow("LastRate") = arrScrips(j).LastRate
                        oRow("Multiplier") = arrScrips(j).Multiplier
                        oRow("PriceMultiplier") = arrScrips(j).PriceMultiplier
                        oRow("Inst_name") = arrScrips(j).inst_name
                        oRow("Quotation_Unit") = arrScrips(j).Quotation_Unit
                        oRow("Price_Quotation") = arrScrips(j).Price_Quotation
                        oRow("RecordUpdatedOn") = arrScrips(j).RecordUpdatedOn
                        oRow("Allwd2Trd") = arrScrips(j).Allwd2Trd
                        oRow("DelvLoc") = arrScrips(j).DelvLoc
                        oRow("TenderStDt") = arrScrips(j)._TndrStDt
                        oRow("TenderEnDt") = arrScrips(j)._TndrEnDt
                        oRow("DelvMech") = arrScrips(j).DelvMech

                        If bContinue Then
                            bContinue = False
                        Else
                            m_dt(Seg).Rows.Add(oRow)
                        End If
                    Else
                        Exit For
                    End If
                Next
            Next
            m_dt(Seg).AcceptChanges()
            ClearMasterAL(Seg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the compressed bytes from clsCompDecomp over m_sMasterFile. A copy of the existing
    ''' file is kept under the "_1" suffix. If anything fails, that copy is put back so a
    ''' half-written file does not remain. The copy is deleted in every case.
    ''' </summary>
    Public Sub SaveDT2File(ByVal dt As DataTable)
        'Compresses the DataTable to the specified file
        Try
            If IO.File.Exists(m_sMasterFile) Then
                'Make a backup copy
                IO.File.Copy(m_sMasterFile, m_sMasterFile & "_1")
            End If

            Dim bytFile() As Byte
            Dim fs As IO.FileStream
            Dim oCompDecomp As New clsCompDecomp
            bytFile = oCompDecomp.CompressDataTable(dt)
            ' FileMode.Create truncates an existing file, so the backup taken above is the only
            ' surviving copy until the write completes.
            fs = New IO.FileStream(m_sMasterFile, IO.FileMode.Create)
            Try
                fs.Write(bytFile, 0, bytFile.Length)
            Finally
                ' The stream is closed even when Write throws, so the restore in the outer Catch
                ' can overwrite the file.
                fs.Close()
            End Try
        Catch ex As Exception
            If IO.File.Exists(m_sMasterFile & "_1") Then
                IO.File.Copy(m_sMasterFile & "_1", m_sMasterFile, True)
            End If
            ErrorLog(ex)
        Finally
            ' File.Delete does not throw when the backup was never made because no master file
            ' existed.
            IO.File.Delete(m_sMasterFile & "_1")
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the source by m_bSQLite. The SQLite path loads each segment table from the database
    ''' and merges them. It then sets m_bMastersRead, builds the lookup tables for three segments
    ''' and raises ReadMasterDone. Otherwise it falls back to the compressed file.
    ''' </summary>
    Public Sub ReadFromFile()
        Try
            If m_bSQLite Then
                CreateLocalDTs()
                MergeDataTables()
                m_bMastersRead = True
                CreateHashTables(GalneVex.Custom.ExchSegment.NSECurr)
                CreateHashTables(GalneVex.Custom.ExchSegment.MCXComm)
                CreateHashTables(GalneVex.Custom.ExchSegment.NSEFO)
                RaiseEvent ReadMasterDone()
            Else
                ReadFromFile_old()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole master file and decompresses it into m_dtMerged. If the file is missing,
    ''' nothing happens and no event is raised.
    ''' </summary>
    Public Sub ReadFromFile_old()
        Dim bytFile() As Byte
        Dim fs As IO.FileStream

        Try
            If IO.File.Exists(m_sMasterFile) Then
                fs = New IO.FileStream(m_sMasterFile, IO.FileMode.Open, IO.FileAccess.Read)
                ' The upper bound is Length minus one, so the buffer holds exactly the file's
                ' bytes; a 5000-byte file gives indexes 0 to 4999.
                ReDim bytFile(Conv2Int(fs.Length - 1))
                fs.Read(bytFile, 0, bytFile.Length)
                fs.Close()
                Dim oCompDecomp As New clsCompDecomp
                m_dtMerged = oCompDecomp.DecompressDataSet(bytFile)
                ' A file is accepted only if its table has both the CoName and MWPLHit columns.
                ' Otherwise m_dtMerged is discarded and ReadMasterDone is not raised.
                If m_dtMerged.Columns.Contains("CoName") AndAlso m_dtMerged.Columns.Contains("MWPLHit") Then
                    SplitDataTables()
                    ' Purging runs after the split because it works on the per-segment tables, and
                    ' it may rewrite the file through SaveDT2File.
                    RemoveOldExpiries_Old()
                    CreateHashTables_old(GalneVex.Custom.ExchSegment.NSECurr)
                    CreateHashTables_old(GalneVex.Custom.ExchSegment.MCXComm)
                    CreateHashTables_old(GalneVex.Custom.ExchSegment.NSEFO)
                    RaiseEvent ReadMasterDone()
                Else
                    m_dtMerged = Nothing
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clear removes rows but keeps the columns, so the converters can still call NewRow on the
    ''' emptied table.
    ''' </summary>
    Private Sub RemoveRowsInDT(ByVal Segment As Custom.ExchSegment)
        Try
            SyncLock m_dt(Segment)
                If m_dt(Segment) IsNot Nothing Then
                    m_dt(Segment).Clear()
                End If
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes expired rows only from the SQLite ScripMaster table. The in-memory m_dt tables keep
    ''' their rows until CreateLocalDTs reloads them.
    ''' </summary>
    Public Sub RemoveOldExpiries()
        Try
            ' Expiry is stored as seconds from 1980, so the cut-off is converted with
            ' SecondsFrom1980 before the compare. Every segment is purged in one statement.
            oSQLiteDB.Delete("ScripMaster", "Expiry < " & SecondsFrom1980(GetDate))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only rows whose Expiry is later than D2N(Now) in each listed segment table. It
    ''' replaces a table only when its row count drops; for example, 120 rows with 20 expired leave
    ''' 100, so the table is swapped. If any table shrank, the tables are merged again and the file
    ''' is saved.
    ''' </summary>
    Public Sub RemoveOldExpiries_Old()
        Try
            Dim blnRemoved As Boolean = False
            Dim enmArr() As Custom.ExchSegment = {Custom.ExchSegment.NSECurr, Custom.ExchSegment.BSECurr, _
                                                  Custom.ExchSegment.MCXComm, Custom.ExchSegment.MCXCurr, _
                                                  Custom.ExchSegment.NSEFO, Custom.ExchSegment.MCXComm, _
                                                  Custom.ExchSegment.NCDEXComm, Custom.ExchSegment.ICEXComm, Custom.ExchSegment.NCDEXComm}

            For Each e As Custom.ExchSegment In enmArr
                If m_dt(e) IsNot Nothing AndAlso m_dt(e).Rows.Count > 0 Then
                    ' The filter stays on the old table's DefaultView. ToTable copies only the
                    ' visible rows and keeps the original TableName.
                    m_dt(e).DefaultView.RowFilter = "Expiry>" & D2N(Now)
                    Dim dt As DataTable = m_dt(e).DefaultView.ToTable(m_dt(e).TableName)
                    If dt.Rows.Count < m_dt(e).Rows.Count Then
                        'One or more rows were removed
                        m_dt(e) = dt.DefaultView.ToTable
                        dt = Nothing
                        blnRemoved = True
                    End If
                End If
            Next
            ' The merge and file write run only when at least one segment lost rows, so an
            ' unchanged master is not rewritten.
            If blnRemoved Then
                MergeDataTables()
                SaveDT2File(m_dtMerged)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For segment numbers 0 to 17, reads that segment's rows from the SQLite ScripMaster table
    ''' into a copy of the current m_dt(i) schema. A segment whose query returns no rows keeps its
    ''' existing table.
    ''' </summary>
    Public Sub CreateLocalDTs(Optional ByVal bShowProg As Boolean = False)
        Try
            For i As Integer = 0 To 17
                ' In SQLite a comparison evaluates to 1 or 0. The CASE therefore turns MWPLHit 'Y'
                ' into 1, and any other value, including NULL, into 0.
                Dim sSQL As String = "SELECT Exch, ExchType, ScripCode, Name, Expiry, CPType, UnderlyingType" _
                     & ", StrikePrice, MktLot, LastRate      , PreviousClose, RecordUpdatedOn, TradeForTrade" _
                     & ", Series, TickSize, FaceValue, RecordDate, ExDate      , BCStartDt, BCEndDt, NDStartDt" _
                     & ", NDEndDt, Purpose, ISIN, Category, AllowedInPreOpen, [Group]      , HairCut" _
                     & ", Multiplier, PriceMultiplier, CmdtyGrp, Inst_name, Quotation_unit, Price_Quotation      " _
                     & ", Allwd2Trd, DelvLoc, TenderStDt, TenderEnDt, DelvMech, CoName, IssuedCap, QtyFreeze      " _
                     & ", CASE WHEN MWPLHit='Y' THEN 1=1 ELSE 1=0 END MWPLHit " _
                     & " FROM ScripMaster WHERE Segment=" & i

                Dim dtTemp As DataTable = oSQLiteDB.GetDataTable(sSQL)


                If Not dtTemp Is Nothing AndAlso dtTemp.Rows.Count > 0 Then
                    Dim dtNew As New DataTable
                    SyncLock Me.m_dt(i)
                        ' Clone copies columns but not rows. ImportRow then fills matching column
                        ' names, and columns absent from the query stay empty.
                        dtNew = Me.m_dt(i).Clone
                    End SyncLock
                    Dim j As Integer = 1
                    For Each dr As DataRow In dtTemp.Rows
                        ' Progress is reported once per row, with j running from 1 up to the row
                        ' count.
                        If bShowProg Then
                            g_objMDINeutrino.ShowMstProcProg(j, dtTemp.Rows.Count)
                            j += 1
                        End If
                        dtNew.ImportRow(dr)
                    Next
                    ' The new table is built outside the lock and only swapped in under it, so a
                    ' reader sees either the old or the new table whole.
                    SyncLock Me.m_dt(i)
                        Me.m_dt(i) = dtNew
                    End SyncLock
                End If
            Next
            ' The progress window is closed only when progress was shown.
            If bShowProg Then g_objMDINeutrino.CloseLoadMast()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds m_dtMerged by copying the first segment table and merging every other table into that
    ''' copy. Copying keeps m_dt(0) itself unchanged. m_InProcess is true while this runs and is
    ''' reset on both the success and the error path.
    ''' </summary>
    Public Sub MergeDataTables()
        Try
            m_InProcess = True
            Dim dtTemp As DataTable
            SyncLock m_dt(0)
                dtTemp = m_dt(0).Copy()
            End SyncLock
            For i As Integer = 1 To m_dt.Length - 1
                ' Each table is locked only while its own rows are merged, not for the whole loop.
                SyncLock m_dt(i)
                    dtTemp.Merge(m_dt(i))
                End SyncLock
            Next
            m_dtMerged = dtTemp
            m_InProcess = False
        Catch ex As Exception
            m_InProcess = False
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses MergeDataTables by filtering m_dtMerged with each segment's Exch and ExchType pair.
    ''' Segments with no filter are skipped and keep their current table. The last filter applied
    ''' stays on m_dtMerged.DefaultView after the loop.
    ''' </summary>
    Public Sub SplitDataTables()
        Try
            Dim sFilter As String
            For i As Integer = 0 To 17
                sFilter = GetSegmentFilt(i)
                If sFilter = String.Empty Then Continue For
                m_dtMerged.DefaultView.RowFilter = sFilter
                m_dt(i) = m_dtMerged.DefaultView.ToTable()
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the underlying names for a segment, building and caching them on the first call. The
    ''' SQLite path runs a DISTINCT query, and the file path asks GetFilteredData for the name
    ''' column. If nothing is found, nothing is cached, so the next call queries again.
    ''' </summary>
    Public Function GetUnderlyings(ByVal Segment As GalneVex.Custom.ExchSegment, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            If Segment = ExchSegment.None Then Return New String() {}
            If Not m_htUnderlyings.Contains(Segment) Then
                If m_bSQLite Then
                    Dim dt As DataTable
                    Dim sSQL As String = "SELECT DISTINCT Name FROM ScripMaster WHERE Segment=" & Conv2Int(Segment)
                    dt = oSQLiteDB.GetDataTable(sSQL)
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        ' The "1=1" filter returns every row as an array for ConvertAll.
                        Dim drs() As DataRow = dt.Select("1=1")
                        m_htUnderlyings.Add(Segment, Array.ConvertAll(Of DataRow, String)(drs, AddressOf DR2Underlying))
                    End If
                Else
                    Dim drs() As DataRow = GetFilteredData(Segment, String.Empty, True, New String() {"name"}, bAddItemALL)
                    If drs.Length > 0 Then m_htUnderlyings.Add(Segment, Array.ConvertAll(Of DataRow, String)(drs, AddressOf DR2Underlying))
                End If
            End If
            If bAddItemALL Then
                Dim arrTemp() As String = CType(m_htUnderlyings(Segment), String())
                Dim arrUnd() As String = New String() {“--All--”}
                ' ReDim Preserve makes the upper bound equal to the cached count, giving one extra
                ' slot. "--All--" stays at index 0 and the names are copied from index 1. For
                ' example, {"GOLD","SILVER"} becomes {"--All--","GOLD","SILVER"}.
                ReDim Preserve arrUnd(arrTemp.Length)
                Array.Copy(arrTemp, 0, arrUnd, 1, arrTemp.Length)
                Return arrUnd
            Else
                Dim tblTemp As String() = TryCast(m_htUnderlyings(Segment), String())
                If tblTemp Is Nothing Then
                    Return New String() {}
                Else
                    ' The cached array itself is returned, so a caller that changes it changes the
                    ' cache.
                    Return tblTemp
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Converts one row to its name. A failure yields an empty string, so ConvertAll still produces
    ''' one entry per row.
    ''' </summary>
    Private Function DR2Underlying(ByVal dr As DataRow) As String
        Try
            Return dr.Item("name").ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as GetUnderlyings, but it returns DevExpress combo items from a separate cache.
    ''' It always reads through GetFilteredData, whatever m_bSQLite is set to.
    ''' </summary>
    Public Function GetUnderlyingsDX(ByVal Segment As GalneVex.Custom.ExchSegment, Optional ByVal bAddItemALL As Boolean = False) As DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        Try
            If Segment = ExchSegment.None Then Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
            If Not m_htUnderlyingsDX.Contains(Segment) Then
                Dim drs() As DataRow = GetFilteredData(Segment, String.Empty, True, New String() {"name"}, bAddItemALL)
                If drs.Length > 0 Then m_htUnderlyingsDX.Add(Segment, Array.ConvertAll(Of DataRow, DevExpress.XtraEditors.Controls.ImageComboBoxItem)(drs, AddressOf DR2UnderlyingDX))
            End If
            If bAddItemALL Then
                Dim arrTemp As DevExpress.XtraEditors.Controls.ImageComboBoxItem() = CType(m_htUnderlyingsDX(Segment), DevExpress.XtraEditors.Controls.ImageComboBoxItem())
                ' A new "--All--" item is created on each call, while the items after it are the
                ' shared cached ones.
                Dim arrUnd As DevExpress.XtraEditors.Controls.ImageComboBoxItem() = New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(“--All--”)}
                ReDim Preserve arrUnd(arrTemp.Length)
                Array.Copy(arrTemp, 0, arrUnd, 1, arrTemp.Length)
                Return arrUnd
            Else
                Dim tblTemp As DevExpress.XtraEditors.Controls.ImageComboBoxItem() = TryCast(m_htUnderlyingsDX(Segment), DevExpress.XtraEditors.Controls.ImageComboBoxItem())
                If tblTemp Is Nothing Then
                    Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
                Else
                    Return tblTemp
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
        End Try
    End Function

    ''' <summary>
    ''' Uses the name as the item's caption. On error a blank item is returned, so the array keeps
    ''' one item per row.
    ''' </summary>
    Private Function DR2UnderlyingDX(ByVal dr As DataRow) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dr.Item(“name”).ToString)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem
        End Try
    End Function

    ''' <summary>
    ''' Maps a segment to the Exch and ExchType filter that SplitDataTables applies to m_dtMerged.
    ''' For example, NSEFO gives Exch 'N' with ExchType 'D'. Segments not listed return an empty
    ''' string, which SplitDataTables skips.
    ''' </summary>
    Private Function GetSegmentFilt(ByVal Segment As GalneVex.Custom.ExchSegment) As String
        If Segment = GalneVex.Custom.ExchSegment.BSECash Then
            Return “Exch='B' and Exchtype='C'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.BSECurr Then
            Return “Exch='B' and Exchtype='U'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.NCDEXComm Then
            Return “Exch='N' and ExchType='M'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.MCXComm Then
            Return “Exch='M' and Exchtype='M'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.MCXCurr Then
            Return “Exch='M' and Exchtype='U'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.ICEXComm Then
            Return “Exch='I' and ExchType='M'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.NCDEXComm Then
            Return “Exch='P' and ExchType='M'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.NSECash Then
            Return “Exch='N' and Exchtype='C'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.NSECurr Then
            Return “Exch='N' and Exchtype='U'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.NSEFO Then
            Return “Exch='N' and Exchtype='D'”
        ElseIf Segment = GalneVex.Custom.ExchSegment.MCXComm Then
            Return “Exch='I' and Exchtype='M'”
        Else
            Return String.Empty
        End If
    End Function
End Class
