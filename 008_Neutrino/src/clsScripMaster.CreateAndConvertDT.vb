' Builds and fills the scrip master store for up to eighteen exchange segments. It can keep that
' store as in-memory DataTables or as a ScripMaster table in an SQLite file, and the shared
' m_bSQLite flag picks the path. Downloads queue {segment, full-flag} pairs through QueueAL2DT.
' DownloadComplete marks a segment done and calls ConvertAL2DT, which drains the queue and routes
' each segment to a converter that turns the downloaded arrays in m_alMasters into rows. When the
' per-segment status string reads as zero, the tables are merged and the DownloadCompleted event
' is raised.
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Partial Public Class clsScripMaster

    ''' <summary>
    ''' Builds 18 DataTables, matching the 18 status slots GetStatus reads, each named ScripMaster
    ''' with identical columns, and then replaces m_dt with the new array as a whole.
    ''' </summary>
    Public Sub CreateMasterDT()
        Try
            Dim dtScripMaster(17) As DataTable
            For i As Integer = 0 To dtScripMaster.Length - 1
                If dtScripMaster(i) Is Nothing Then dtScripMaster(i) = New DataTable("ScripMaster")
                ' Each row is name, type, width. The width takes effect only for String columns,
                ' as MaxLength, so Name allows 50 characters while the 10 on ScripCode is ignored.
                ' This list has SSEC, which the SQLite schema lacks, and no Segment column.
                Dim aColumns(,) As Object = New Object(,) _
             {{"Exch", GetType(String), 1}, {"ExchType", GetType(String), 1}, _
              {"ScripCode", GetType(Double), 10}, {"Name", GetType(String), 50}, _
              {"Expiry", GetType(Integer), 4}, {"CPType", GetType(String), 4}, _
              {"UnderlyingType", GetType(String), 1}, {"StrikePrice", GetType(Single), 8}, _
              {"MktLot", GetType(Integer), 10}, {"LastRate", GetType(Double), 10}, _
              {"PreviousClose", GetType(Double), 10}, {"RecordUpdatedOn", GetType(Integer), 5}, _
              {"TradeForTrade", GetType(String), 1}, {"Series", GetType(String), 4}, _
              {"TickSize", GetType(Single), 4}, {"FaceValue", GetType(Single), 4}, _
              {"RecordDate", GetType(Integer), 4}, {"ExDate", GetType(Integer), 4}, _
              {"BCStartDt", GetType(Integer), 4}, {"BCEndDt", GetType(Integer), 4}, _
              {"NDStartDt", GetType(Integer), 4}, {"NDEndDt", GetType(Integer), 4}, _
              {"Purpose", GetType(String), 25}, {"ISIN", GetType(String), 15}, _
              {"Category", GetType(String), 10}, {"AllowedinPreOpen", GetType(String), 1}, _
              {"Group", GetType(String), 10}, {"HairCut", GetType(Single), 4}, _
              {"Multiplier", GetType(Integer), 10}, {"PriceMultiplier", GetType(Integer), 10}, _
              {"CmdtyGrp", GetType(String), 10}, {"inst_name", GetType(String), 10}, _
              {"Quotation_Unit", GetType(String), 10}, {"Price_Quotation", GetType(String), 10}, _
              {"Allwd2Trd", GetType(Boolean), 1}, {"DelvLoc", GetType(String), 30}, _
              {"TenderStDt", GetType(Integer), 4}, {"TenderEnDt", GetType(Integer), 4}, _
              {"DelvMech", GetType(Int16), 2}, {"CoName", GetType(String), 100}, _
              {"IssuedCap", GetType(Double), 8}, {"QtyFreeze", GetType(Integer), 4}, _
              {"MWPLHit", GetType(Boolean), 8}, {"SSEC", GetType(Integer), 4}}
                For j As Integer = 0 To aColumns.GetUpperBound(0)
                    Dim dc As New DataColumn
                    dc.ColumnName = aColumns(j, 0).ToString()
                    dc.DataType = aColumns(j, 1)
                    ' A DataTable refuses a string longer than MaxLength, so these widths bound
                    ' what can be loaded into the in-memory tables.
                    If (dc.DataType Is GetType(String)) Then dc.MaxLength = Conv2Int(aColumns(j, 2))
                    dtScripMaster(i).Columns.Add(dc)
                Next
            Next
            SyncLock m_dt
                ' The old tables in m_dt are not copied into the new ones; callers start from
                ' empty tables.
                m_dt = dtScripMaster
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Creates the SQLite table only when it is absent, so an existing table and its rows are kept
    ''' between runs, along with whatever schema it was first made with.
    ''' </summary>
    Public Sub CreateScripMasterTable()
        Try
            If Not oSQLiteDB.TableExists("ScripMaster") Then
                CreateMastersTable()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub CreateMastersTable()
        Try
            ' Segment is added so rows from all segments share one table. ScripCode is the primary
            ' key, which allows one row per ScripCode across every segment. Booleans are stored as
            ' Integer (Allwd2Trd) or as Y/N text (MWPLHit).
            Dim aColumns(,) As Object = New Object(,) _
            {{"Segment", "Integer"}, {"Exch", "Text"}, _
             {"ExchType", "Text"}, {"ScripCode", "Integer PRIMARY KEY ASC"}, _
             {"Name", "Text"}, {"Expiry", "Integer"}, _
             {"CPType", "Text"}, {"UnderlyingType", "Text"}, _
             {"StrikePrice", "Real"}, {"MktLot", "Integer"}, _
             {"LastRate", "Real"}, {"PreviousClose", "Real"}, _
             {"RecordUpdatedOn", "Integer"}, {"TradeForTrade", "Text"}, _
             {"Series", "Text"}, {"TickSize", "Real"}, _
             {"FaceValue", "Real"}, {"RecordDate", "Integer"}, _
             {"ExDate", "Integer"}, {"BCStartDt", "Integer"}, _
             {"BCEndDt", "Integer"}, {"NDStartDt", "Integer"}, _
             {"NDEndDt", "Integer"}, {"Purpose", "Text"}, _
             {"ISIN", "Text"}, {"Category", "Text"}, _
             {"AllowedinPreOpen", "Text"}, {"Group", "Text"}, _
             {"HairCut", "Real"}, {"Multiplier", "Integer"}, _
             {"PriceMultiplier", "Integer"}, {"CmdtyGrp", "Text"}, _
             {"inst_name", "Text"}, {"Quotation_Unit", "Text"}, _
             {"Price_Quotation", "Text"}, {"Allwd2Trd", "Integer"}, _
             {"DelvLoc", "Text"}, {"TenderStDt", "Integer"}, _
             {"TenderEnDt", "Integer"}, {"DelvMech", "Integer"}, _
             {"CoName", "Text"}, {"IssuedCap", "Real"}, _
             {"QtyFreeze", "Integer"}, {"MWPLHit", "Text"}}

            Dim columns As New Text.StringBuilder
            For i As Integer = 0 To aColumns.GetUpperBound(0)
                ' Brackets quote each name so that reserved words such as Group work as column
                ' names; the first two rows give "[Segment] Integer,[Exch] Text,".
                columns.Append(String.Format("[{0}] {1},", aColumns(i, 0), aColumns(i, 1)))
            Next
            Dim sColumns As String = columns.ToString
            ' Drops the comma left after the last column so the CREATE TABLE statement parses.
            sColumns = sColumns.Substring(0, sColumns.Length - 1)
            Dim sql As String = "CREATE TABLE ScripMaster (" & sColumns & ")"
            oSQLiteDB.ExecuteNonQuery(sql)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub QueueAL2DT(ByVal Segment As ExchSegment, ByVal bFull As Boolean)
        Try
            ' Each entry is a two-element array that ConvertAL2DT unpacks by position, so the
            ' order Segment then bFull must stay. Completions come on pool threads, so the queue
            ' is used under its lock.
            SyncLock m_QueueAL2DT
                m_QueueAL2DT.Enqueue(New Object() {Segment, bFull})
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Converts whatever is queued, then decides whether the merged tables can be built. It returns
    ''' True once it runs through; if anything throws, the error is logged and the function ends
    ''' with its default of False.
    ''' </summary>
    Public Function DownloadComplete(ByVal Segment As ExchSegment) As Boolean
        Try
            m_DwnldStatus(Segment) = eDwnldStatus.Completed
            ConvertAL2DT()

            g_objMDINeutrino.WriteSysMsg(Segment.ToString + " Created Datatable", True, True)

            Dim sStatus As String = GetStatus()
            m_DwnldStatus(Segment) = eDwnldStatus.Idle
            sStatus = GetStatus()
            ' The status string has one digit per slot, so it converts to 0 only when every slot's
            ' value is 0. With all 18 at 0, "000000000000000000" gives 0. A 1 in slot 3 gives
            ' "000100000000000000", which is 100000000000000, so the merge waits for a later call.
            Dim nStatus As Long = Conv2Lng(sStatus)
            If (nStatus = 0) Then
                ' In SQLite mode the local tables are created from the database before merging.
                ' Otherwise the merge works on what is already in memory, and the merged table is
                ' then written out by SaveDT2File.
                If m_bSQLite Then

                    ' Keeps the UI message loop running until the masters have been read, so
                    ' CreateLocalDTs never starts before m_bMastersRead is True; the call does not
                    ' return until then.
                    While Not m_bMastersRead
                        Application.DoEvents()
                    End While
                    g_objMDINeutrino.WriteSysMsg(Segment.ToString + " Creating Datatables in memory", True, True)
                    CreateLocalDTs(True)
                    g_objMDINeutrino.WriteSysMsg(Segment.ToString + " Merging Datatables in memory", True, True)
                    MergeDataTables()
                Else
                    g_objMDINeutrino.WriteSysMsg(Segment.ToString + " Merging Datatables in memory", True, True)
                    MergeDataTables()
                    SaveDT2File(m_dtMerged)
                End If
                ' m_bDwnldComp is set before the event is raised, so handlers already see the
                ' download as complete.
                m_bDwnldComp = True
                RaiseEvent DownloadCompleted()
            End If
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Appends the numeric value of each of slots 0 to 17, index 0 first. Both this and
    ''' SetDwnldStatus2Idle rely on m_DwnldStatus having at least 18 entries.
    ''' </summary>
    Private Function GetStatus() As String
        Dim sStatus As String = String.Empty
        For nIndex As Integer = 0 To 17
            sStatus &= CInt(m_DwnldStatus(nIndex))
        Next
        Return sStatus
    End Function

    ''' <summary>
    ''' Resets the same 18 slots that GetStatus reads.
    ''' </summary>
    Private Sub SetDwnldStatus2Idle()
        For nIndex As Integer = 0 To 17
            m_DwnldStatus(nIndex) = eDwnldStatus.Idle
        Next
    End Sub
    Public Sub ConvertAL2DT()
        Try
            Dim bFull As Boolean
            Dim Segment As ExchSegment
            Dim obj() As Object
            ' Entries for segments not listed in the cases below are dequeued and dropped without
            ' conversion. Under the queue's lock one thread converts at a time, so a conversion's
            ' writes and another's reads (CreateHashTables) on the database file do not meet.
            SyncLock m_QueueAL2DT
                While m_QueueAL2DT.Count > 0
                    ' The Object elements are converted implicitly to ExchSegment and Boolean on
                    ' assignment.
                    obj = m_QueueAL2DT.Dequeue
                    Segment = obj(0)
                    bFull = obj(1)
                    ' Paired cases such as BSECash/NSECash pass the segment through so one
                    ' converter serves both. The SQLite converters bulk-insert into
                    ' ScripMaster.db, and the _old routines are used otherwise.
                    Select Case Segment
                        Case ExchSegment.BSECash, ExchSegment.NSECash
                            If m_bSQLite Then
                                ConvertAL2DTCash(Segment, bFull)
                            Else
                                ConvertAL2DTCash_Old(Segment, bFull)
                            End If
                        Case ExchSegment.NSEFO
                            If m_bSQLite Then
                                ConvertAL2DTFNO(bFull)
                            Else
                                ConvertAL2DTFNO_old(bFull)
                            End If
                        Case ExchSegment.NSECurr
                            If m_bSQLite Then
                                ConvertAL2DTCurr(bFull)
                            Else
                                ConvertAL2DTCurr_old(bFull)
                            End If
                        Case ExchSegment.BSEFO
                            If m_bSQLite Then
                                ConvertAL2DTBSEFNO(bFull)
                            Else
                                ConvertAL2DTBSEFNO_old(bFull)
                            End If
                        Case ExchSegment.NSEICEX, ExchSegment.NCDEXComm
                            If m_bSQLite Then
                                ConvertAL2DTICEX(Segment, bFull)
                            Else
                                ConvertAL2DTICEX_old(Segment, bFull)
                            End If
                        Case ExchSegment.MCXComm, ExchSegment.NSX, ExchSegment.CME, _
                         ExchSegment.NCME, ExchSegment.ACEComm
                            If m_bSQLite Then
                                ConvertAL2DTGeneric(bFull, Segment)
                            Else
                                ConvertAL2DTGeneric_old(bFull, Segment)
                            End If
                    End Select
                End While
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns every queued MasterDnldScripDetails array for the segment into one dictionary per
    ''' scrip, keyed by column name. It writes all of them with a single BulkInsert and then clears
    ''' that segment's list. Rows with ScripCode 0 are skipped, and bFull does not change what is
    ''' written.
    ''' </summary>
    Public Sub ConvertAL2DTCash(ByVal Segment As ExchSegment, ByVal bFull As Boolean)
        Try
            ' Both the NSE and BSE scrip arrays are emptied, whichever cash segment is converted.
            ' ReDim to -1 leaves zero-length arrays, not Nothing.
            ReDim m_aNSEScrips(-1)
            ReDim m_aBSEScrips(-1)

            ' A new clsSQLiteDB on ScripMaster.db is made for this call; the local name hides the
            ' oSQLiteDB used by CreateScripMasterTable.
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.db", "")

            Dim dtmTemp As Date = Now()

            For nIndex As Integer = 0 To m_alMasters(Segment).Count - 1
                Dim ScripDet() As GalneVex.Custom.MasterDnldScripDetails = CType(m_alMasters(Segment)(nIndex), GalneVex.Custom.MasterDnldScripDetails())
                For n As Integer = 0 To ScripDet.GetUpperBound(0)
                    If Not ScripDet(n).ScripCode = 0 Then
                        Dim htTemp As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                        ' Segment, Exch and ExchType come from the segment rather than the scrip,
                        ' so rows from different segments can be told apart in the shared table.
                        htTemp.Add("Segment", Conv2Int(Segment))
                        htTemp.Add("Exch", GalneVex.Custom.GetExch(Segment))
                        htTemp.Add("ExchType", GalneVex.Custom.GetExchType(Segment))
                        htTemp.Add("mktLot", ScripDet(n).MktLot)
                        ' LastRate starts at 0 for every inserted row.
                        htTemp.Add("LastRate", "0")
                        htTemp.Add("PreviousClose", ScripDet(n).PreviousClose)
                        htTemp.Add("ScripCode", ScripDet(n).ScripCode)
                        htTemp.Add("Series", ScripDet(n).Series)
                        ' Only the symbol and company name go through Escape; the other text
                        ' fields are added as they are.
                        htTemp.Add("name", oSQLiteDB.Escape(ScripDet(n).Symbol.Trim))
                        htTemp.Add("TradeForTrade", ScripDet(n).TradeForTrade)
                        htTemp.Add("TickSize", ScripDet(n).TickSize)
                        htTemp.Add("FaceValue", ScripDet(n).FaceValue)
                        htTemp.Add("ISIN", ScripDet(n).ISIN)
                        htTemp.Add("RecordDate", ScripDet(n)._RecordDate)
                        htTemp.Add("ExDate", ScripDet(n)._ExDate)
                        htTemp.Add("BCStartDt", ScripDet(n)._BCStartDt)
                        htTemp.Add("BCEndDt", ScripDet(n)._BCEndDt)
                        htTemp.Add("NDStartDt", ScripDet(n)._NDStartDt)
                        htTemp.Add("NDEndDt", ScripDet(n)._NDEndDt)
                        htTemp.Add("Purpose", ScripDet(n).Purpose)
                        htTemp.Add("Category", ScripDet(n).Category)
                        ' The Boolean becomes Y or N text, matching the Text AllowedinPreOpen
                        ' column.
                        If ScripDet(n).AllowedInPreopen Then
                            htTemp.Add("AllowedInPreopen", "Y")
                        Else
                            htTemp.Add("AllowedInPreopen", "N")
                        End If
                        htTemp.Add("RecordUpdatedOn", ScripDet(n).RecordUpdatedOn)
                        htTemp.Add("Group", ScripDet(n).Group)
                        htTemp.Add("HairCut", ScripDet(n).HairCut)
                        htTemp.Add("CoName", oSQLiteDB.Escape(ScripDet(n).CoName))
                        htTemp.Add("IssuedCap", ScripDet(n).IssuedCap)
                        htTemp.Add("QtyFreeze", ScripDet(n).QtyFreeze)
                        oSQLiteDB.PrepareBulkInsert(htTemp)
                    End If
                Next
            Next
            ' Every row prepared above goes out in one BulkInsert, and the downloaded list is
            ' cleared only afterwards. If the insert throws, ClearMasterAL is skipped and the data
            ' stays in m_alMasters.
            oSQLiteDB.BulkInsert("ScripMaster")
            ClearMasterAL(Segment)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same flow as the cash converter, but for NSE F&amp;O. Each row takes lot size,
    ''' symbol, expiry and MWPLHit from the summary record in m_htFNOSumm found by its ContractID,
    ''' and all values are passed as strings. Array entries that are Nothing are skipped.
    ''' </summary>
    Public Sub ConvertAL2DTFNO(ByVal bFull As Boolean)
        Try
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.db", "")
            Dim FNOScrips() As GalneVex.Custom.FNOMasterDetArray
            For nIndex As Integer = 0 To m_alMasters(CInt(ExchSegment.NSEFO)).Count - 1
                FNOScrips = CType(m_alMasters(CInt(ExchSegment.NSEFO))(nIndex), GalneVex.Custom.FNOMasterDetArray())
                If FNOScrips Is Nothing Then Continue For
                For n As Integer = 0 To FNOScrips.GetUpperBound(0)
                    If Not FNOScrips(n).ScripCode = 0 Then
                        Dim FNOScripSumm As GalneVex.Custom.FNOMasterSummArray
                        ' Rows sharing a ContractID get the same summary fields. Strike, option
                        ' type, previous close and tick size come from each detail row.
                        FNOScripSumm = CType(m_htFNOSumm(FNOScrips(n).ContractID), GalneVex.Custom.FNOMasterSummArray)
                        Dim htTemp As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                        htTemp.Add("Segment", Conv2Int(ExchSegment.NSEFO).ToString)
                        htTemp.Add("Exch", GalneVex.Custom.GetExch(ExchSegment.NSEFO))
                        htTemp.Add("ExchType", GalneVex.Custom.GetExchType(ExchSegment.NSEFO))
                        htTemp.Add("mktLot", FNOScripSumm.MktLot.ToString)
                        htTemp.Add("ScripCode", FNOScrips(n).ScripCode.ToString)
                        ' String.Concat turns a Nothing symbol into an empty string, so Trim gets
                        ' a string in every case.
                        htTemp.Add("name", String.Concat(FNOScripSumm.Symbol, "").Trim)
                        htTemp.Add("Expiry", FNOScripSumm.Expiry.ToString)
                        htTemp.Add("LastRate", "0")
                        htTemp.Add("PreviousClose", FNOScrips(n).PreviousClose.ToString)
                        htTemp.Add("CPType", FNOScrips(n).CPType)
                        htTemp.Add("UnderlyingType", FNOScrips(n).UnderlyingType)
                        htTemp.Add("StrikePrice", FNOScrips(n).StrikeRate.ToString)
                        htTemp.Add("TickSize", FNOScrips(n).TickSize(ExchSegment.NSEFO).ToString)
                        ' Stored as Y or N to match the Text MWPLHit column.
                        If FNOScripSumm.MWPLHit Then
                            htTemp.Add("MWPLHit", "Y")
                        Else
                            htTemp.Add("MWPLHit", "N")
                        End If
                        htTemp.Add("RecordUpdatedOn", FNOScrips(n).RecordUpdatedOn.ToString)
                        oSQLiteDB.PrepareBulkInsert(htTemp)
                    End If
                Next
            Next
            oSQLiteDB.BulkInsert("ScripMaster")
            ClearMasterAL(ExchSegment.NSEFO)
            ' Hash tables are rebuilt only after the rows are in the database; the cash converter
            ' has no such step.
            CreateHashTables(ExchSegment.NSEFO)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' BSE F&amp;O counterpart of ConvertAL2DTFNO. Summaries come from m_htBSEFOSumm, the symbol is
    ''' trimmed directly, and no MWPLHit value is written.
    ''' </summary>
    Public Sub ConvertAL2DTBSEFNO(ByVal bFull As Boolean)
        Try
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.db", "")
            Dim FNOScrips() As GalneVex.Custom.FNOMasterDetArray
            For nIndex As Integer = 0 To m_alMasters(ExchSegment.BSEFO).Count - 1
                FNOScrips = CType(m_alMasters(ExchSegment.BSEFO)(nIndex), GalneVex.Custom.FNOMasterDetArray())
                For n As Integer = 0 To FNOScrips.GetUpperBound(0)
                    If Not FNOScrips(n).ScripCode = 0 Then
                        Dim FNOScripSumm As GalneVex.Custom.FNOMasterSummArray
                        FNOScripSumm = CType(m_htBSEFOSumm(FNOScrips(n).ContractID), GalneVex.Custom.FNOMasterSummArray)
                        Dim htTemp As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                        htTemp.Add("Segment", CInt(ExchSegment.BSEFO).ToString)
                        htTemp.Add("Exch", GalneVex.Custom.GetExch(ExchSegment.BSEFO))
                        htTemp.Add("ExchType", GalneVex.Custom.GetExchType(ExchSegment.BSEFO))
                        htTemp.Add("mktLot", FNOScripSumm.MktLot.ToString)
                        htTemp.Add("ScripCode", FNOScrips(n).ScripCode.ToString)
                        htTemp.Add("name", FNOScripSumm.Symbol.Trim)
                        htTemp.Add("Expiry", FNOScripSumm.Expiry.ToString)
                        htTemp.Add("LastRate", "0")
                        htTemp.Add("PreviousClose", FNOScrips(n).PreviousClose.ToString)
                        htTemp.Add("CPType", FNOScrips(n).CPType)
                        htTemp.Add("UnderlyingType", FNOScrips(n).UnderlyingType)
                        htTemp.Add("StrikePrice", FNOScrips(n).StrikeRate.ToString)
                        htTemp.Add("TickSize", FNOScrips(n).TickSize(ExchSegment.BSEFO).ToString)
                        htTemp.Add("RecordUpdatedOn", FNOScrips(n).RecordUpdatedOn.ToString)
                        oSQLiteDB.PrepareBulkInsert(htTemp)
                    End If
                Next
            Next
            oSQLiteDB.BulkInsert("ScripMaster")
            ClearMasterAL(ExchSegment.BSEFO)
            ' Runs after the bulk insert and the clear, so the rebuild follows the rows just
            ' written.
            CreateHashTables(ExchSegment.BSEFO)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
