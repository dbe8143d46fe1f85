' Keeps a local SQLite table of tradable contracts, filled from downloaded exchange masters, and
' answers symbol, token, expiry and contract-attribute lookups from it. Download handlers push raw
' record arrays into per-segment buffers, and option/future summaries into hashtables keyed by
' ContractID. They then call QueueAL2DT and DownloadComplete, which drains the queue, bulk-inserts
' each queued segment's rows into ScripMaster and clears that buffer. Once every segment status
' reads zero, CreateLocalDTs copies each segment into an in-memory DataTable and MergeDataTables
' joins them into m_dtMerged, which GetScripData then prefers over SQL. Segment enum values index
' the 18-slot arrays throughout, so they must stay within 0 to 17.
Imports System.Text
Imports System.Data.SqlClient
Imports GalneVex
Imports System.ComponentModel
Imports ClassLibrary

Public Class clsScripMastNew
#Region "Global Variables"
    ''' <summary>
    ''' Connection wrapper used by the constructor and by every lookup query; the Convert* methods
    ''' create their own local instances on the same file for their bulk inserts.
    ''' </summary>
    Private oSQLiteDB As clsSQLiteDB

    ''' <summary>
    ''' One DataTable per segment index, rebuilt by CreateMasterDT with a shared column schema and
    ''' filled by CreateLocalDTs; it starts as an empty array until the constructor replaces it.
    ''' </summary>
    Private m_dt() As DataTable = New DataTable() {}
    ''' <summary>
    ''' Union of all per-segment tables built by MergeDataTables; once it is set, GetScripData
    ''' answers from it instead of querying SQLite.
    ''' </summary>
    Private m_dtMerged As DataTable

    ''' <summary>
    ''' Per-segment buffers of downloaded blocks. Each ArrayList element is a whole array of
    ''' MasterDnldScripDetails, FNOMasterDetArray or CommMasterDnldArray, not a single scrip, and
    ''' ClearMasterAL empties the buffer after its bulk insert.
    ''' </summary>
    Private m_alMasters() As ArrayList
    ''' <summary>
    ''' NSEFO contract summaries keyed by ContractID; ConvertAL2DTFNO reads lot, symbol, expiry and
    ''' MWPLHit from here, so summaries must be added before that conversion runs.
    ''' </summary>
    Private m_htFNOSumm As Hashtable
    ''' <summary>
    ''' NSECurr summaries keyed by ContractID, read by ConvertAL2DTCurr for lot, symbol and expiry.
    ''' </summary>
    Private m_htCurrSumm As Hashtable
    ''' <summary>
    ''' BSEFO summaries keyed by ContractID, read by ConvertAL2DTBSEFNO.
    ''' </summary>
    Private m_htBSEFOSumm As Hashtable
    ''' <summary>
    ''' Cache of distinct names per segment, filled by the first GetUnderlyings(Segment, ...) call;
    ''' nothing in this class removes entries, so later downloads do not refresh it.
    ''' </summary>
    Private m_htUnderlyings As Hashtable

    ''' <summary>
    ''' Sorted name lists cached by GetNSEScrips, GetNSECurrScrips and GetBSEScrips. An empty array
    ''' means not loaded yet, and ConvertAL2DTCash resets the NSE or BSE cash list so the next call
    ''' re-queries.
    ''' </summary>
    Private m_aNSEScrips() As String = New String() {}
    Private m_aNSECurrScrips() As String = New String() {}
    Private m_aBSEScrips() As String = New String() {}

    ''' <summary>
    ''' Set True only while MergeDataTables is building m_dtMerged.
    ''' </summary>
    Private m_InProcess As Boolean = False

    ''' <summary>
    ''' FIFO of Object(){Segment, bFull} pairs. The first QueueAL2DT call creates it, and
    ''' ConvertAL2DT drains it.
    ''' </summary>
    Private m_QueueAL2DT As Queue

    Private m_bDwnldComp As Boolean

    ''' <summary>
    ''' Eighteen statuses, indexes 0 to 17, one per segment; GetStatus concatenates them to decide
    ''' when every download has finished.
    ''' </summary>
    Private m_DwnldStatus(17) As eDwnldStatus

#End Region

#Region "Properties"
    Public Event ReqMasterFullDwnld(ByVal seg As Custom.ExchSegment)
    ''' <summary>
    ''' Raised by ReadFromFile after the in-memory tables are rebuilt from the database.
    ''' </summary>
    Public Event ReadMasterDone()
    ''' <summary>
    ''' Raised by DownloadComplete once no segment status is non-zero, after the in-memory tables
    ''' are rebuilt.
    ''' </summary>
    Public Event DownloadCompleted()

    Public Property DwnldComp() As Boolean
        Get
            Return m_bDwnldComp
        End Get
        Set(ByVal Value As Boolean)
            m_bDwnldComp = Value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property giving how many blocks, not scrips, are buffered for the segment; a
    ''' single array of 500 scrips counts as 1.
    ''' </summary>
    Default Public ReadOnly Property ALCount(ByVal Segment As Custom.ExchSegment) As Integer
        Get
            Return m_alMasters(Segment).Count
        End Get
    End Property

    ''' <summary>
    ''' Indexes the status array by the segment's numeric value; a segment outside 0 to 17 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property DwnldStatus(ByVal Segment As Custom.ExchSegment) As eDwnldStatus
        Get
            Return m_DwnldStatus(Segment)
        End Get
        Set(ByVal Value As eDwnldStatus)
            m_DwnldStatus(Segment) = Value
        End Set
    End Property
#End Region

#Region "Constructor"
    Sub New()
        ' The table must exist before RemoveOldExpiries deletes from it. Any exception here is
        ' only logged, and it leaves the later fields (buffers, tables, hashtables) as Nothing, so
        ' later calls fail inside their own catch blocks.
        Try
            oSQLiteDB = New clsSQLiteDB("ScripMaster.s3db", "")
            CreateScripMasterTable()
            RemoveOldExpiries()
            ' In VB, 17 is the upper bound, so this makes 18 buffers, matching the 18 status
            ' slots.
            m_alMasters = New ArrayList(17) {}
            For idx As Integer = 0 To m_alMasters.Length - 1
                m_alMasters(idx) = New ArrayList
            Next
            m_dt = New DataTable(17) {}
            ' CreateMasterDT assigns m_dt again, so the allocation on the previous line only
            ' matters if CreateMasterDT fails before its final assignment.
            CreateMasterDT()
            m_htFNOSumm = New Hashtable
            m_htCurrSumm = New Hashtable
            m_htBSEFOSumm = New Hashtable
            m_htUnderlyings = New Hashtable
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Table Creation"
    ''' <summary>
    ''' Empties the segment's buffer. For NSEFO, NSECurr and BSEFO it also clears the matching
    ''' summary hashtable, so each download round starts with an empty ContractID map. Every
    ''' Convert* method calls this after its insert.
    ''' </summary>
    Public Sub ClearMasterAL(ByVal Segment As Custom.ExchSegment)
        Try
            m_alMasters(Segment).Clear()
            If Segment = Custom.ExchSegment.NSEFO Then m_htFNOSumm.Clear()
            If Segment = Custom.ExchSegment.NSECurr Then m_htCurrSumm.Clear()
            If Segment = Custom.ExchSegment.BSEFO Then m_htBSEFOSumm.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Buffers one downloaded block under the given segment. That segment's converter casts each
    ''' element back to MasterDnldScripDetails(), so the array type must suit the segment.
    ''' </summary>
    Public Sub AddCashScrips2AL(ByVal stScripDet() As Custom.MasterDnldScripDetails, ByVal Segment As Custom.ExchSegment)
        Try
            m_alMasters(Segment).Add(stScripDet)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds each summary once per ContractID. A ContractID of 0 is dropped, and a repeated
    ''' ContractID keeps the first summary seen: if two blocks both hold ContractID 42, only the
    ''' earlier one is stored.
    ''' </summary>
    Public Sub AddFNOSumm2HT(ByVal stFNOSumm() As Custom.FNOMasterSummArray)
        Try
            For Each Summ As Custom.FNOMasterSummArray In stFNOSumm
                If Summ.ContractID <> 0 AndAlso Not m_htFNOSumm.Contains(Summ.ContractID) Then m_htFNOSumm.Add(Summ.ContractID, Summ)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always buffers under NSEFO; AddCurrScrips2AL and AddBSEFOScrips2AL are the NSECurr and BSEFO
    ''' equivalents.
    ''' </summary>
    Public Sub AddFNOScrips2AL(ByVal stFNOScripDetArray() As Custom.FNOMasterDetArray)
        Try
            m_alMasters(Custom.ExchSegment.NSEFO).Add(stFNOScripDetArray)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same first-wins, non-zero rule as AddFNOSumm2HT, feeding the NSECurr converter.
    ''' </summary>
    Public Sub AddCurrSumm2HT(ByVal stFNOSumm() As Custom.FNOMasterSummArray)
        Try
            For Each Summ As Custom.FNOMasterSummArray In stFNOSumm
                If Summ.ContractID <> 0 AndAlso Not m_htCurrSumm.Contains(Summ.ContractID) Then m_htCurrSumm.Add(Summ.ContractID, Summ)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same first-wins, non-zero rule, feeding ConvertAL2DTBSEFNO.
    ''' </summary>
    Public Sub AddBSEFOSumm2HT(ByVal stFNOSumm() As Custom.FNOMasterSummArray)
        Try
            For Each Summ As Custom.FNOMasterSummArray In stFNOSumm
                If Summ.ContractID <> 0 AndAlso Not m_htBSEFOSumm.Contains(Summ.ContractID) Then m_htBSEFOSumm.Add(Summ.ContractID, Summ)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub AddCurrScrips2AL(ByVal stFNOScripDetArray() As Custom.FNOMasterDetArray)
        Try
            m_alMasters(Custom.ExchSegment.NSECurr).Add(stFNOScripDetArray)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub AddBSEFOScrips2AL(ByVal stFNOScripDetArray() As Custom.FNOMasterDetArray)
        Try
            m_alMasters(Custom.ExchSegment.BSEFO).Add(stFNOScripDetArray)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Buffers a commodity-format block for any segment. The segment must be one that ConvertAL2DT
    ''' routes to ConvertAL2DTICEX or ConvertAL2DTGeneric, because those cast elements to
    ''' CommMasterDnldArray().
    ''' </summary>
    Public Sub AddICEX2AL(ByVal Seg As Custom.ExchSegment, ByVal stICEXDet() As Custom.CommMasterDnldArray)
        Try
            m_alMasters(Seg).Add(stICEXDet)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as AddICEX2AL with the arguments in the other order.
    ''' </summary>
    Public Sub AddData2AL(ByVal stICEXDet() As Custom.CommMasterDnldArray, ByVal segment As Custom.ExchSegment)
        Try
            m_alMasters(segment).Add(stICEXDet)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds 18 identical in-memory tables. Their column names match the SQLite ScripMaster
    ''' columns, except that Segment is absent and SSEC is added. CreateLocalDTs copies rows into
    ''' these tables by column name.
    ''' </summary>
    Public Sub CreateMasterDT()
        Try
            Dim aDT() As DataTable = New DataTable(17) {}
            For dtIndex As Integer = 0 To aDT.Length - 1
                If aDT(dtIndex) Is Nothing Then aDT(dtIndex) = New DataTable("ScripMaster")
                ' Each row is {name, .NET type, length}. The length is applied only to String
                ' columns, as MaxLength, so longer text assigned later raises an exception;
                ' numeric lengths are ignored. MWPLHit is Boolean here, while SQLite stores it as
                ' Y/N text.
                Dim o(,) As Object = {{"Exch", GetType(String), 1}, {"ExchType", GetType(String), 1}, _
                                        {"ScripCode", GetType(Double), 10}, {"Name", GetType(String), 50}, {"Expiry", GetType(Int32), 4}, _
                                        {"CPType", GetType(String), 4}, {"UnderlyingType", GetType(String), 1}, {"StrikePrice", GetType(Single), 8}, {"MktLot", GetType(Int32), 10}, _
                                        {"LastRate", GetType(Double), 10}, {"PreviousClose", GetType(Double), 10}, {"RecordUpdatedOn", GetType(Int32), 5}, _
                                        {"TradeForTrade", GetType(String), 1}, _
                                        {"Series", GetType(String), 4}, {"TickSize", GetType(Single), 4}, _
                                        {"FaceValue", GetType(Single), 4}, {"RecordDate", GetType(Int32), 4}, {"ExDate", GetType(Int32), 4}, {"BCStartDt", GetType(Int32), 4}, {"BCEndDt", GetType(Int32), 4}, {"NDStartDt", GetType(Int32), 4}, {"NDEndDt", GetType(Int32), 4}, _
                                        {"Purpose", GetType(String), 25}, {"ISIN", GetType(String), 15}, {"Category", GetType(String), 10}, {"AllowedinPreOpen", GetType(String), 1}, _
                                        {"Group", GetType(String), 10}, {"HairCut", GetType(Single), 4}, {"Multiplier", GetType(Int32), 10}, {"PriceMultiplier", GetType(Int32), 10}, {"CmdtyGrp", GetType(String), 10}, _
                                        {"inst_name", GetType(String), 10}, {"Quotation_Unit", GetType(String), 10}, {"Price_Quotation", GetType(String), 10}, {"Allwd2Trd", GetType(Boolean), 1}, _
                                        {"DelvLoc", GetType(String), 30}, {"TenderStDt", GetType(Int32), 4}, {"TenderEnDt", GetType(Int32), 4}, {"DelvMech", GetType(Short), 2}, {"CoName", GetType(String), 100}, _
                                        {"IssuedCap", GetType(Double), 8}, {"QtyFreeze", GetType(Int32), 4}, {"MWPLHit", GetType(Boolean), 8}, {"SSEC", GetType(Int32), 4}}
                For icnt As Integer = 0 To o.GetUpperBound(0)
                    Dim NewColumn As New DataColumn
                    NewColumn.ColumnName = o(icnt, 0).ToString
                    NewColumn.DataType = CType(o(icnt, 1), Type)
                    If NewColumn.DataType Is GetType(String) Then NewColumn.MaxLength = Conv2Int(o(icnt, 2))
                    aDT(dtIndex).Columns.Add(NewColumn)
                Next

            Next
            ' The array is swapped in only after all 18 tables are built, so a failure midway
            ' leaves the previous m_dt untouched.
            m_dt = aDT
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the table only when it is absent; an existing table keeps its old columns even if
    ''' the definition in CreateMastersTable changes.
    ''' </summary>
    Public Sub CreateScripMasterTable()
        Try
            If Not oSQLiteDB.TableExists("ScripMaster") Then CreateMastersTable()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub CreateMastersTable()
        Try
            ' Pairs of column name and SQLite type. ScripCode as INTEGER PRIMARY KEY becomes the
            ' rowid, so a scrip code can appear only once in the whole table, across all segments.
            Dim oData2Insert(,) As Object = {{"Segment", "Integer"}, {"Exch", "Text"}, {"ExchType", "Text"}, _
                                                             {"ScripCode", "Integer PRIMARY KEY ASC"}, {"Name", "Text"}, {"Expiry", "Integer"}, _
                                                             {"CPType", "Text"}, {"UnderlyingType", "Text"}, {"StrikePrice", "Real"}, {"MktLot", "Integer"}, _
                                                             {"LastRate", "Real"}, {"PreviousClose", "Real"}, {"RecordUpdatedOn", "Integer"}, _
                                                             {"TradeForTrade", "Text"}, {"Series", "Text"}, {"TickSize", "Real"}, _
                                                             {"FaceValue", "Real"}, {"RecordDate", "Integer"}, {"ExDate", "Integer"}, _
                                                             {"BCStartDt", "Integer"}, {"BCEndDt", "Integer"}, {"NDStartDt", "Integer"}, {"NDEndDt", "Integer"}, {"Purpose", "Text"}, {"ISIN", "Text"}, {"Category", "Text"}, _
                                                             {"AllowedinPreOpen", "Text"}, {"Group", "Text"}, {"HairCut", "Real"}, {"Multiplier", "Integer"}, {"PriceMultiplier", "Integer"}, {"CmdtyGrp", "Text"}, {"inst_name", "Text"}, {"Quotation_Unit", "Text"}, {"Price_Quotation", "Text"}, {"Allwd2Trd", "Integer"}, {"DelvLoc", "Text"}, {"TenderStDt", "Integer"}, {"TenderEnDt", "Integer"}, {"DelvMech", "Integer"}, {"CoName", "Text"}, {"IssuedCap", "Real"}, {"QtyFreeze", "Integer"}, {"MWPLHit", "Text"}}
            Dim sb As New StringBuilder
            ' Produces "[Segment] Integer,[Exch] Text,..."; the brackets quote names such as Group
            ' that are SQL keywords.
            For icnt As Integer = 0 To oData2Insert.GetUpperBound(0)
                sb.Append(String.Format("[{0}] {1},", oData2Insert(icnt, 0), oData2Insert(icnt, 1)))
            Next
            Dim aStr As String = sb.ToString
            ' Drops the trailing comma left by the loop.
            aStr = aStr.Substring(0, aStr.Length - 1)

            'Create Scrip Master
            Dim Str As String = "CREATE TABLE ScripMaster (" & aStr & ")"
            oSQLiteDB.ExecuteNonQuery(Str)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records a segment for later conversion. The same segment may be queued more than once, and
    ''' each entry converts whatever is buffered when it is dequeued.
    ''' </summary>
    Public Sub QueueAL2DT(ByVal Segment As Custom.ExchSegment, ByVal bFull As Boolean)
        Try
            If m_QueueAL2DT Is Nothing Then m_QueueAL2DT = New Queue
            m_QueueAL2DT.Enqueue(New Object() {Segment, bFull})
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks this segment Completed, converts every queued segment (not just this one), then sets
    ''' this segment back to Idle before checking whether all segments are done. Returns True on
    ''' success; if an exception is logged, it returns the Boolean default, False.
    ''' </summary>
    Public Function DownloadComplete(ByVal Segment As Custom.ExchSegment) As Boolean
        Try
            m_DwnldStatus(Segment) = eDwnldStatus.Completed
            ConvertAL2DT()
            Dim sStatus As String = GetStatus()
            ' The status is reset before the check, so the check sees this segment as Idle rather
            ' than Completed.
            m_DwnldStatus(Segment) = eDwnldStatus.Idle
            ' GetStatus yields 18 digits side by side. The text converts to zero only when every
            ' slot's numeric value is zero; any slot still non-zero puts a non-zero digit in the
            ' text and postpones the rebuild and the event.
            If Conv2Lng(GetStatus()) = 0 Then
                CreateLocalDTs()
                Me.m_bDwnldComp = True
                RaiseEvent DownloadCompleted()
            End If
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Concatenates the numeric value of each of the 18 statuses in segment order.
    ''' </summary>
    Private Function GetStatus() As String
        Dim sStatus As String = String.Empty
        For iSeg As Integer = 0 To 17
            sStatus &= m_DwnldStatus(iSeg)
        Next
        Return sStatus

    End Function

    ''' <summary>
    ''' Reloads each segment from the database into its in-memory table; segments with no rows are
    ''' skipped and keep whatever they held before. Rows are copied field by field because the
    ''' source has a Segment column the destination lacks, and MWPLHit needs converting from text.
    ''' </summary>
    Public Sub CreateLocalDTs()
        Try
            For iCnt As Integer = 0 To 17
                Dim dt As DataTable = g_objScripMaster.GetMasterDT(iCnt)
                If dt Is Nothing OrElse dt.Rows.Count <= 0 Then GoTo NEXTELEMENT
                ' Clearing happens only after confirming the segment has rows, so an empty
                ' download never wipes the previous in-memory copy.
                m_dt(iCnt).Clear()
                For Each dr As DataRow In dt.Rows
                    Dim drNew As DataRow = m_dt(iCnt).Rows.Add()
                    drNew("Exch") = dr("Exch")
                    drNew("ExchType") = dr("ExchType")
                    drNew("ScripCode") = dr("ScripCode")
                    drNew("Name") = dr("Name")
                    drNew("Expiry") = dr("Expiry")
                    drNew("CPType") = dr("CPType")
                    drNew("UnderlyingType") = dr("UnderlyingType")
                    drNew("StrikePrice") = dr("StrikePrice")
                    drNew("MktLot") = dr("MktLot")
                    drNew("LastRate") = dr("LastRate")
                    drNew("PreviousClose") = dr("PreviousClose")
                    drNew("RecordUpdatedOn") = dr("RecordUpdatedOn")
                    drNew("TradeForTrade") = dr("TradeForTrade")
                    drNew("Series") = dr("Series")
                    drNew("TickSize") = dr("TickSize")
                    drNew("FaceValue") = dr("FaceValue")
                    drNew("RecordDate") = dr("RecordDate")
                    drNew("ExDate") = dr("ExDate")
                    drNew("BCStartDt") = dr("BCStartDt")
                    drNew("BCEndDt") = dr("BCEndDt")
                    drNew("NDStartDt") = dr("NDStartDt")
                    drNew("NDEndDt") = dr("NDEndDt")
                    drNew("Purpose") = dr("Purpose")
                    drNew("ISIN") = dr("ISIN")
                    drNew("Category") = dr("Category")
                    drNew("AllowedInPreOpen") = dr("AllowedInPreOpen")
                    drNew("Group") = dr("Group")
                    drNew("HairCut") = dr("HairCut")
                    drNew("Multiplier") = dr("Multiplier")
                    drNew("PriceMultiplier") = dr("PriceMultiplier")
                    drNew("CmdtyGrp") = dr("CmdtyGrp")
                    drNew("Inst_name") = dr("Inst_name")
                    drNew("Quotation_unit") = dr("Quotation_unit")
                    drNew("Price_Quotation") = dr("Price_Quotation")
                    drNew("Allwd2Trd") = dr("Allwd2Trd")
                    drNew("DelvLoc") = dr("DelvLoc")
                    drNew("TenderStDt") = dr("TenderStDt")
                    drNew("TenderEnDt") = dr("TenderEnDt")
                    drNew("DelvMech") = dr("DelvMech")
                    drNew("CoName") = dr("CoName")
                    drNew("IssuedCap") = dr("IssuedCap")
                    drNew("QtyFreeze") = dr("QtyFreeze")
                    ' Stored "Y" in any case becomes True; any other text becomes False.
                    drNew("MWPLHit") = (Conv2Str(dr("MWPLHit")).ToUpper = "Y")
                Next
NEXTELEMENT:
            Next
            ' Rebuilds the merged view so GetScripData sees the fresh rows.
            MergeDataTables()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts from a copy of table 0 and merges tables 1 to 17 into it. The tables have no primary
    ''' key, so Merge appends every row instead of matching on ScripCode.
    ''' </summary>
    Public Sub MergeDataTables()
        Try
            m_InProcess = True
            m_dtMerged = m_dt(0).Copy
            For iCnt As Integer = 1 To m_dt.Length - 1
                m_dtMerged.Merge(m_dt(iCnt))
            Next
            m_InProcess = False
        Catch ex As Exception
            ' The flag is cleared on failure too, so it never stays set after an exception.
            m_InProcess = False
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ConvertAL2DT()
        Try
            ' Needs QueueAL2DT to have created the queue first. Each dequeued pair goes to the
            ' converter for its segment; segments not named below are dequeued and dropped without
            ' touching their buffers.
            While m_QueueAL2DT.Count > 0
                Dim Item() As Object = m_QueueAL2DT.Dequeue
                Dim Segment As Custom.ExchSegment = CType(Item(0), Custom.ExchSegment)
                Dim bFull As Boolean = CBool(Item(1))
                Select Case Segment
                    ' Cash-format blocks; both cash segments share one converter that takes the
                    ' segment as a parameter.
                    Case Custom.ExchSegment.NSECash, Custom.ExchSegment.BSECash
                        ConvertAL2DTCash(Segment, bFull)
                    Case Custom.ExchSegment.NSEFO
                        ConvertAL2DTFNO(bFull)
                    Case Custom.ExchSegment.NSECurr
                        ConvertAL2DTCurr(bFull)
                    Case Custom.ExchSegment.BSEFO
                        ConvertAL2DTBSEFNO(bFull)
                    ' Commodity-format path that stops each block at its first zero ScripCode and
                    ' writes only the basic price fields.
                    Case Custom.ExchSegment.ICEXComm, Custom.ExchSegment.BSECurr
                        ConvertAL2DTICEX(Segment, bFull)
                    ' Commodity-format path that also writes the commodity group, multipliers,
                    ' quotation text, delivery and tender columns.
                    Case Custom.ExchSegment.MCXComm, Custom.ExchSegment.NCDEXComm, Custom.ExchSegment.BSESME, Custom.ExchSegment.CMFSO2
                        ConvertAL2DTGeneric(bFull, Segment)
                End Select
            End While
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns every buffered cash block for the segment into ScripMaster rows through one bulk
    ''' insert, then empties the buffer. Entries with ScripCode 0 are skipped, but later entries in
    ''' the same block are still processed.
    ''' </summary>
    Public Sub ConvertAL2DTCash(ByVal Segment As Custom.ExchSegment, ByVal bFull As Boolean)
        Try
            ' Clearing the cached name list makes the next GetNSEScrips or GetBSEScrips call
            ' re-query after the insert. Any segment other than NSECash clears the BSE list.
            If Segment = Custom.ExchSegment.NSECash Then m_aNSEScrips = New String() {} Else m_aBSEScrips = New String() {}
            ' This local instance shadows the field. Rows are handed to PrepareBulkInsert one at a
            ' time and written by the single BulkInsert call after both loops.
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.s3db", "")
            Dim dt As Date = Now

            For iIdx1 As Integer = 0 To m_alMasters(Segment).Count - 1
                ' Each buffer element is a whole array; the cast fails if a non-cash block was
                ' buffered under this segment.
                Dim stScripDet() As Custom.MasterDnldScripDetails = m_alMasters(Segment)(iIdx1)
                For iIdx As Integer = 0 To stScripDet.GetUpperBound(0)
                    With stScripDet(iIdx)
                        If .ScripCode <> 0 Then
                            Dim dctValue As New Dictionary(Of String, Object)
                            dctValue.Add("Segment", Conv2Int(Segment).ToString)
                            dctValue.Add("Exch", Custom.GetExch(Segment))
                            dctValue.Add("ExchType", Custom.GetExchType(Segment))
                            dctValue.Add("mktLot", .MktLot.ToString)
                            ' Cash rows start with LastRate 0; only the commodity converters store
                            ' a downloaded last rate.
                            dctValue.Add("LastRate", "0")
                            dctValue.Add("PreviousClose", .PreviousClose.ToString)
                            dctValue.Add("ScripCode", .ScripCode.ToString)
                            dctValue.Add("Series", .Series)
                            dctValue.Add("name", .Symbol.Trim)
                            dctValue.Add("TradeForTrade", .TradeForTrade)
                            dctValue.Add("TickSize", .TickSize.ToString)
                            dctValue.Add("FaceValue", .FaceValue.ToString)
                            dctValue.Add("ISIN", .ISIN)
                            dctValue.Add("RecordDate", ._RecordDate.ToString)
                            dctValue.Add("ExDate", ._ExDate.ToString)
                            dctValue.Add("BCStartDt", ._BCStartDt.ToString)
                            dctValue.Add("BCEndDt", ._BCEndDt.ToString)
                            dctValue.Add("NDStartDt", ._NDStartDt.ToString)
                            dctValue.Add("NDEndDt", ._NDEndDt.ToString)
                            dctValue.Add("Purpose", .Purpose)
                            dctValue.Add("Category", .Category)
                            ' The Boolean is stored as text "Y" or "N".
                            If .AllowedInPreopen Then dctValue.Add("AllowedInPreopen", "Y") Else dctValue.Add("AllowedInPreopen", "N")
                            dctValue.Add("RecordUpdatedOn", .RecordUpdatedOn.ToString)
                            dctValue.Add("Group", .Group)
                            dctValue.Add("HairCut", .HairCut.ToString)
                            dctValue.Add("CoName", .CoName)
                            dctValue.Add("IssuedCap", .IssuedCap.ToString)
                            dctValue.Add("QtyFreeze", .QtyFreeze.ToString)
                            oSQLiteDB.PrepareBulkInsert(dctValue)
                        End If
                    End With
                Next
            Next
            ' Everything goes in one call after both loops. An exception before this point means
            ' nothing from the batch is written and the buffer is not cleared.
            oSQLiteDB.BulkInsert("ScripMaster")
            ClearMasterAL(Segment)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' NSEFO rows combine per-contract detail (code, previous close, option type, strike, tick
    ''' size) with the summary found by ContractID in m_htFNOSumm (lot, symbol, expiry, MWPLHit).
    ''' </summary>
    Public Sub ConvertAL2DTFNO(ByVal bFull As Boolean)
        Try
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.s3db", "")
            For iIdx1 As Integer = 0 To m_alMasters(Custom.ExchSegment.NSEFO).Count - 1
                Dim stFNOScripDetArray() As Custom.FNOMasterDetArray = m_alMasters(Custom.ExchSegment.NSEFO)(iIdx1)

                For iIdx As Integer = 0 To stFNOScripDetArray.GetUpperBound(0)
                    With stFNOScripDetArray(iIdx)
                        If .ScripCode <> 0 Then
                            ' The summary is looked up by the detail's ContractID, so
                            ' AddFNOSumm2HT must have supplied that ContractID in the same
                            ' download round.
                            Dim stFNOSumm As Custom.FNOMasterSummArray = CType(m_htFNOSumm(.ContractID), Custom.FNOMasterSummArray)
                            Dim dctValue As New Dictionary(Of String, Object)
                            dctValue.Add("Segment", Conv2Int(Custom.ExchSegment.NSEFO).ToString)
                            dctValue.Add("Exch", Custom.GetExch(Custom.ExchSegment.NSEFO))
                            dctValue.Add("ExchType", Custom.GetExchType(Custom.ExchSegment.NSEFO))
                            dctValue.Add("mktLot", stFNOSumm.MktLot.ToString)
                            dctValue.Add("ScripCode", .ScripCode.ToString)
                            ' Appending an empty string turns a Nothing symbol into empty text
                            ' before Trim.
                            dctValue.Add("name", (stFNOSumm.Symbol & "").Trim)
                            dctValue.Add("Expiry", stFNOSumm.Expiry.ToString)
                            dctValue.Add("LastRate", "0")
                            dctValue.Add("PreviousClose", .PreviousClose.ToString)
                            dctValue.Add("CPType", .CPType)
                            dctValue.Add("UnderlyingType", .UnderlyingType)
                            dctValue.Add("StrikePrice", .StrikeRate.ToString)
                            ' TickSize is indexed by segment in the NSEFO structures, unlike the
                            ' commodity ones.
                            dctValue.Add("TickSize", .TickSize(Custom.ExchSegment.NSEFO).ToString)
                            ' Stored as Y/N text; IsMWPLHit and CreateLocalDTs read it back by
                            ' comparing with "Y".
                            If stFNOSumm.MWPLHit Then
                                dctValue.Add("MWPLHit", "Y")
                            Else
                                dctValue.Add("MWPLHit", "N")
                            End If
                            dctValue.Add("RecordUpdatedOn", .RecordUpdatedOn.ToString)
                            oSQLiteDB.PrepareBulkInsert(dctValue)
                        End If
                    End With
                Next
            Next
            oSQLiteDB.BulkInsert("ScripMaster")
            ' Also clears m_htFNOSumm, so summaries must be sent again with the next download.
            ClearMasterAL(Custom.ExchSegment.NSEFO)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same mapping as the NSEFO converter, but using m_htBSEFOSumm and without MWPLHit.
    ''' </summary>
    Public Sub ConvertAL2DTBSEFNO(ByVal bFull As Boolean)
        Try
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.s3db", "")
            For iIdx1 As Integer = 0 To m_alMasters(Custom.ExchSegment.BSEFO).Count - 1
                Dim stFNOScripDetArray() As Custom.FNOMasterDetArray = m_alMasters(Custom.ExchSegment.BSEFO)(iIdx1)

                For iIdx As Integer = 0 To stFNOScripDetArray.GetUpperBound(0)
                    With stFNOScripDetArray(iIdx)
                        If .ScripCode <> 0 Then
                            Dim stFNOSumm As Custom.FNOMasterSummArray = CType(m_htBSEFOSumm(.ContractID), Custom.FNOMasterSummArray)
                            Dim dctValue As New Dictionary(Of String, Object)
                            dctValue.Add("Segment", Conv2Int(Custom.ExchSegment.BSEFO).ToString)
                            dctValue.Add("Exch", Custom.GetExch(Custom.ExchSegment.BSEFO))
                            dctValue.Add("ExchType", Custom.GetExchType(Custom.ExchSegment.BSEFO))
                            dctValue.Add("mktLot", stFNOSumm.MktLot.ToString)
                            dctValue.Add("ScripCode", .ScripCode.ToString)
                            dctValue.Add("name", stFNOSumm.Symbol.Trim)
                            dctValue.Add("Expiry", stFNOSumm.Expiry.ToString)
                            dctValue.Add("LastRate", "0")
                            dctValue.Add("PreviousClose", .PreviousClose.ToString)
                            dctValue.Add("CPType", .CPType)
                            dctValue.Add("UnderlyingType", .UnderlyingType)
                            dctValue.Add("StrikePrice", .StrikeRate.ToString)
                            dctValue.Add("TickSize", .TickSize(Custom.ExchSegment.BSEFO).ToString)
                            dctValue.Add("RecordUpdatedOn", .RecordUpdatedOn.ToString)
                            oSQLiteDB.PrepareBulkInsert(dctValue)
                        End If
                    End With
                Next
            Next
            oSQLiteDB.BulkInsert("ScripMaster")
            ClearMasterAL(Custom.ExchSegment.BSEFO)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' NSECurr variant of the same mapping. It also stores the detail's Multiplier, which
    ''' dr2ContDetails and GetMultFactor read later.
    ''' </summary>
    Public Sub ConvertAL2DTCurr(ByVal bFull As Boolean)
        Try
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.s3db", "")
            For iIdx1 As Integer = 0 To m_alMasters(Custom.ExchSegment.NSECurr).Count - 1
                Dim stFNOScripDetArray() As Custom.FNOMasterDetArray = m_alMasters(Custom.ExchSegment.NSECurr)(iIdx1)

                For iIdx As Integer = 0 To stFNOScripDetArray.GetUpperBound(0)
                    With stFNOScripDetArray(iIdx)
                        If .ScripCode <> 0 Then
                            Dim stFNOSumm As Custom.FNOMasterSummArray = CType(m_htCurrSumm(.ContractID), Custom.FNOMasterSummArray)
                            Dim dctValue As New Dictionary(Of String, Object)
                            dctValue.Add("Segment", Conv2Int(Custom.ExchSegment.NSECurr).ToString)
                            dctValue.Add("Exch", Custom.GetExch(Custom.ExchSegment.NSECurr))
                            dctValue.Add("ExchType", Custom.GetExchType(Custom.ExchSegment.NSECurr))
                            dctValue.Add("mktLot", stFNOSumm.MktLot.ToString)
                            dctValue.Add("ScripCode", .ScripCode.ToString)
                            dctValue.Add("name", stFNOSumm.Symbol.Trim)
                            dctValue.Add("Expiry", stFNOSumm.Expiry.ToString)
                            dctValue.Add("LastRate", "0")
                            dctValue.Add("PreviousClose", .PreviousClose.ToString)
                            dctValue.Add("CPType", .CPType)
                            dctValue.Add("UnderlyingType", .UnderlyingType)
                            dctValue.Add("StrikePrice", .StrikeRate.ToString)
                            dctValue.Add("TickSize", .TickSize(Custom.ExchSegment.NSECurr).ToString)
                            dctValue.Add("RecordUpdatedOn", .RecordUpdatedOn.ToString)
                            dctValue.Add("multiplier", .Multiplier.ToString)
                            oSQLiteDB.PrepareBulkInsert(dctValue)

                        End If
                    End With
                Next
            Next
            oSQLiteDB.BulkInsert("ScripMaster")
            ClearMasterAL(Custom.ExchSegment.NSECurr)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes commodity-format blocks. Unlike the cash and NSEFO converters, a ScripCode of 0 ends
    ''' the current block (Exit For), and the outer loop moves on to the next buffered block.
    ''' </summary>
    Public Sub ConvertAL2DTICEX(ByVal Seg As Custom.ExchSegment, ByVal bFull As Boolean)
        Try
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.s3db", "")
            For iIdx1 As Integer = 0 To m_alMasters(Seg).Count - 1
                Dim stICEXDet() As Custom.CommMasterDnldArray = m_alMasters(Seg)(iIdx1)
                For iIdx As Integer = 0 To stICEXDet.GetUpperBound(0)
                    With stICEXDet(iIdx)
                        If .ScripCode <> 0 Then
                            Dim dctValue As New Dictionary(Of String, Object)
                            dctValue.Add("Segment", Conv2Int(Seg).ToString)
                            dctValue.Add("Exch", Custom.GetExch(Seg))
                            dctValue.Add("ExchType", Custom.GetExchType(Seg))
                            dctValue.Add("ScripCode", .ScripCode.ToString)
                            dctValue.Add("name", .Symbol.Trim)
                            dctValue.Add("Expiry", .Expiry.ToString)
                            dctValue.Add("mktLot", .MktLot.ToString)
                            dctValue.Add("TickSize", .TickSize.ToString)
                            dctValue.Add("PreviousClose", .PreviousClose.ToString)
                            ' The downloaded LastRate is kept here, while the cash and derivative
                            ' converters write 0.
                            dctValue.Add("LastRate", .LastRate.ToString)
                            dctValue.Add("RecordUpdatedOn", .RecordUpdatedOn.ToString)
                            oSQLiteDB.PrepareBulkInsert(dctValue)
                        Else
                            Exit For
                        End If
                    End With
                Next
            Next
            oSQLiteDB.BulkInsert("ScripMaster")
            ClearMasterAL(Seg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same block and zero-code rules as ConvertAL2DTICEX, but with the full commodity field set.
    ''' </summary>
    Public Sub ConvertAL2DTGeneric(ByVal bFull As Boolean, ByVal Seg As Custom.ExchSegment)
        Try
            Dim oSQLiteDB As New clsSQLiteDB("ScripMaster.s3db", "")
            For iIdx1 As Integer = 0 To m_alMasters(Seg).Count - 1
                Dim stMCXDet() As Custom.CommMasterDnldArray = m_alMasters(Seg)(iIdx1)
                For iIdx As Integer = 0 To stMCXDet.GetUpperBound(0)
                    With stMCXDet(iIdx)
                        If .ScripCode <> 0 Then
                            Dim dctValue As New Dictionary(Of String, Object)
                            dctValue.Add("Segment", Conv2Int(Seg).ToString)
                            dctValue.Add("Exch", Custom.GetExch(Seg))
                            dctValue.Add("ExchType", Custom.GetExchType(Seg))
                            dctValue.Add("ScripCode", .ScripCode.ToString)
                            dctValue.Add("CmdtyGrp", .CommodityGRP)
                            dctValue.Add("name", .Symbol.Trim)
                            dctValue.Add("Expiry", .Expiry.ToString)
                            dctValue.Add("StrikePrice", .StrikeRate.ToString)
                            dctValue.Add("mktLot", .MktLot.ToString)
                            dctValue.Add("TickSize", .TickSize.ToString)
                            dctValue.Add("CPType", .CPType)
                            dctValue.Add("PreviousClose", .PreviousClose.ToString)
                            dctValue.Add("LastRate", .LastRate.ToString)
                            dctValue.Add("Multiplier", .Multiplier.ToString)
                            dctValue.Add("PriceMultiplier", .PriceMultiplier.ToString)
                            dctValue.Add("inst_name", .inst_name)
                            dctValue.Add("Quotation_Unit", .Quotation_Unit)
                            dctValue.Add("Price_Quotation", .Price_Quotation)
                            dctValue.Add("RecordUpdatedOn", .RecordUpdatedOn.ToString)
                            ' Stored as an integer; IsAllwd2Trd treats only -1 as allowed.
                            dctValue.Add("Allwd2Trd", Conv2Int(.Allwd2Trd).ToString)
                            dctValue.Add("DelvLoc", .DelvLoc)
                            dctValue.Add("TenderStDt", ._TndrStDt.ToString)
                            dctValue.Add("TenderEnDt", ._TndrEnDt.ToString)
                            ' Stored as an integer; GetDelvMech casts it back to eDelvMech.
                            dctValue.Add("DelvMech", Conv2Int(.DelvMech).ToString)
                            oSQLiteDB.PrepareBulkInsert(dctValue)
                        Else
                            Exit For
                        End If
                    End With
                Next
            Next
            oSQLiteDB.BulkInsert("ScripMaster")
            ClearMasterAL(Seg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every contract whose Expiry is below the current date as converted by dt2secs. In
    ''' SQL, rows whose Expiry is NULL do not match the comparison and stay.
    ''' </summary>
    Public Sub RemoveOldExpiries()
        Try
            oSQLiteDB.Delete("ScripMaster", "Expiry < " & dt2secs(GetDate))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the in-memory tables from the database without a download, then raises
    ''' ReadMasterDone. MergeDataTables runs a second time after the merge already done inside
    ''' CreateLocalDTs.
    ''' </summary>
    Public Sub ReadFromFile()
        Try
            CreateLocalDTs()
            MergeDataTables()
            RaiseEvent ReadMasterDone()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "GetCoverOrderData"
    ''' <summary>
    ''' Returns distinct names for a segment, cached per segment after the first successful query.
    ''' ExchSegment.None returns an empty array without querying.
    ''' </summary>
    Public Function GetUnderlyings(ByVal Segment As Custom.ExchSegment, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            If Segment = Custom.ExchSegment.None Then Return New String() {}
            If Not m_htUnderlyings.Contains(Segment) Then
                Dim Str As String = "SELECT DISTINCT Name FROM ScripMaster WHERE Segment=" & Conv2Int(Segment)
                Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    ' The filter "1=1" selects every row, turning the table into a DataRow array
                    ' for ConvertAll.
                    Dim dr() As DataRow = dt.Select("1=1")
                    m_htUnderlyings.Add(Segment, Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Underlying))
                End If
            End If

            ' Prepends "--All--": with cached names {A, B, C}, aRetStr becomes length 4, holding
            ' {"--All--", A, B, C}.
            If bAddItemALL Then
                Dim aStr() As String = CType(m_htUnderlyings(Segment), String())
                Dim aRetStr() As String
                aRetStr = New String() {"--All--"}
                ' ReDim Preserve to upper bound aStr.Length leaves exactly one extra slot, so the
                ' copy at offset 1 fits.
                ReDim Preserve aRetStr(aStr.Length)
                Array.Copy(aStr, 0, aRetStr, 1, aStr.Length)
                Return aRetStr
            Else
                Dim aStr() As String = CType(m_htUnderlyings(Segment), String())
                If aStr Is Nothing Then Return New String() {}
                Return aStr
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Converter for Array.ConvertAll; a failing row is logged and yields an empty string rather
    ''' than aborting the whole conversion.
    ''' </summary>
    Private Function DR2Underlying(ByVal dr As DataRow) As String
        Try
            Return dr("name").ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' An underlying of "--ALL--" in any case delegates to GetAllExpiries. Otherwise it returns one
    ''' formatted expiry per matching row, in Expiry order, so several contracts sharing an expiry
    ''' produce repeated entries.
    ''' </summary>
    Public Function GetExpiries(ByVal Segment As Custom.ExchSegment, ByVal sUnderLying As String, ByVal sInstType As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            If sUnderLying.ToUpper = "--ALL--" Then Return GetAllExpiries(Segment, InstType2CPType(sInstType), bAddItemALL)

            Dim Str As String = "SELECT Expiry FROM ScripMaster WHERE name='" & SqlEsc(sUnderLying) & "'"
            ' InstType2CPType may return a fragment holding its own quotes and an OR; the
            ' surrounding parentheses keep it grouped apart from the other AND conditions.
            Str &= " and (cptype='" & InstType2CPType(sInstType) & "')"
            Str &= " and Segment=" & Conv2Int(Segment)
            Str &= " ORDER BY Expiry"

            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                If bAddItemALL Then
                    Dim aStr() As String
                    aStr = Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Expiry)
                    Dim aRetStr() As String
                    aRetStr = New String() {"--All--"}
                    ReDim Preserve aRetStr(aStr.Length)
                    Array.Copy(aStr, 0, aRetStr, 1, aStr.Length)
                    Return aRetStr
                Else
                    Return Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Expiry)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    ''' <summary>
    ''' Distinct expiries for a segment and one CPType string, in the order SQLite returns them.
    ''' </summary>
    Public Function GetAllExpiries(ByVal Segment As Custom.ExchSegment, ByVal sInstType As String, ByVal bAddItemALL As Boolean) As String()
        Try
            If sInstType.ToUpper = "--ALL--" Then Return GetAllExpiries(Segment, bAddItemALL)

            ' sInstType is inserted as given, so callers pass an already converted CPType code or
            ' fragment, not a label such as "Calls".
            Dim Str As String = "SELECT DISTINCT Expiry FROM ScripMaster WHERE (cptype='" & sInstType & "')" & " and Segment=" & Conv2Int(Segment)

            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                Return Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Expiry)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    ''' <summary>
    ''' Distinct expiries for the whole segment, whatever the instrument type.
    ''' </summary>
    Public Function GetAllExpiries(ByVal Segment As Custom.ExchSegment, ByVal bAddItemALL As Boolean) As String()
        Try
            Dim Str As String = "SELECT DISTINCT Expiry FROM ScripMaster WHERE Segment=" & Conv2Int(Segment)

            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                Return Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Expiry)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    ''' <summary>
    ''' Earliest expiry among NSEFO rows with this name, as the stored seconds value.
    ''' GetCurrExpToken and GetOptionChain use it as the current expiry.
    ''' </summary>
    Public Function GetCurrExpiry(ByVal sSymbol As String) As Integer
        Try
            Dim Str As String = "SELECT MIN(expiry) FROM ScripMaster WHERE name='" & SqlEsc(sSymbol) & "' and Segment=" & Conv2Int(Custom.ExchSegment.NSEFO)
            Return Conv2Int(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Finds the NSEFO row with that earliest expiry and strike price 0; returns 0 when none exists
    ''' or an error is logged.
    ''' </summary>
    Public Function GetCurrExpToken(ByVal sSymbol As String) As UInt32
        Try
            Dim ExpiryTime As Integer = GetCurrExpiry(sSymbol)
            Dim Str As String = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sSymbol) & "' and expiry=" & ExpiryTime & " and strikeprice=0 and segment=" & Conv2Int(Custom.ExchSegment.NSEFO)
            Return Conv2UInt(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps the token's stored CPType through Custom.GetInstType.
    ''' </summary>
    Public Function InstType(ByVal iToken As UInt32) As Custom.eInstType
        'Get Exch and ExchType from ScripToken
        Try
            Dim Str As String = "SELECT CPType FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Dim sCPType As String = Conv2Str(oSQLiteDB.ExecuteScalar(Str))
            Return Custom.GetInstType(sCPType)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps an instrument label to CPType text for splicing inside cptype='...'. "Calls" returns
    ''' "CA' or cptype='CE", so " and (cptype='" &amp; result &amp; "')" becomes " and (cptype='CA'
    ''' or cptype='CE')". Words are upper-cased before comparing, but two-letter codes must match
    ''' exactly; unmatched input returns empty text, which matches only rows with an empty CPType.
    ''' </summary>
    Private Function InstType2CPType(ByVal sInstType As String) As String
        Try
            If sInstType.ToUpper = "FUTURES" OrElse sInstType = "XX" Then
                Return "XX"
            ElseIf sInstType.ToUpper = "CALLS" OrElse sInstType = "CA" OrElse sInstType = "CE" Then
                Return "CA' or cptype='CE"
            ElseIf sInstType.ToUpper = "PUTS" OrElse sInstType = "PA" OrElse sInstType = "PE" Then
                Return "PA' or cptype='PE"
            ElseIf sInstType.ToUpper = "SPREAD" Then
                Return "SP"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Same mapping but returning a single code, with no OR fragment.
    ''' </summary>
    Private Function InstType2CPTypeNew(ByVal sInstType As String) As String
        Try
            If sInstType.ToUpper = "FUTURES" OrElse sInstType = "XX" Then
                Return "XX"
            ElseIf sInstType.ToUpper = "CALLS" OrElse sInstType = "CA" OrElse sInstType = "CE" Then
                Return "CA"
            ElseIf sInstType.ToUpper = "PUTS" OrElse sInstType = "PA" OrElse sInstType = "PE" Then
                Return "PA"
            ElseIf sInstType.ToUpper = "SPREAD" Then
                Return "SP"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Formats the stored expiry seconds as day, three-letter month and two-digit year; a row that
    ''' fails to convert becomes an empty string.
    ''' </summary>
    Private Function DR2Expiry(ByVal dr As DataRow) As String
        Try
            Return SecondsFrom1980ToDt(Conv2Int(dr("expiry"))).ToString("ddMMMyy")
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Same formatting as DR2Expiry, for a bare integer instead of a row.
    ''' </summary>
    Private Function Int2Expiry(ByVal iExpiry As Integer) As String
        Try
            Return SecondsFrom1980ToDt(iExpiry).ToString("ddMMMyy")
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Strikes for one underlying, instrument type and expiry within a segment. An expiry of
    ''' "--ALL--" drops the expiry filter.
    ''' </summary>
    Public Function GetStrikePrices(ByVal Segment As Custom.ExchSegment, ByVal sUnderLying As String, ByVal sInstType As String, ByVal sExpiry As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            Dim Str As String = "SELECT StrikePrice FROM ScripMaster WHERE " & "segment=" & Conv2Int(Segment) & " and name='" & SqlEsc(sUnderLying) & "'"
            Str &= " and (cptype='" & InstType2CPType(sInstType) & "')"
            If sExpiry.ToUpper <> "--ALL--" Then
                Select Case Segment
                    Case Custom.ExchSegment.BSEFO, Custom.ExchSegment.MCXComm
                        ' BSEFO and MCXComm compare against the plain converted date; every other
                        ' segment adds 52200 to it before comparing.
                        Str &= " and expiry=" & SecondsFrom1980(CDate(sExpiry))
                    Case Else
                        Str &= " and expiry=" & SecondsFrom1980(CDate(sExpiry)) + 52200
                End Select
            End If
            Str &= " ORDER BY StrikePrice"
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                Dim aStrike() As Single = Array.ConvertAll(Of DataRow, Single)(dr, AddressOf DR2StrikePrices)
                ' Sorting the Single values keeps numeric order, so 95 comes before 100; a text
                ' sort would put "100" first.
                Array.Sort(aStrike)
                If bAddItemALL Then
                    Dim aStr() As String
                    aStr = New String() {"--All--"}
                    ' Strikes become text with default formatting: 100 gives "100" and 102.5 gives
                    ' "102.5".
                    Dim aStrike1() As String = Array.ConvertAll(Of Single, String)(aStrike, AddressOf Sng2StrikePrices)
                    ReDim Preserve aStr(aStrike1.Length)
                    Array.Copy(aStrike1, 0, aStr, 1, aStrike1.Length)
                    Return aStr
                Else
                    Return Array.ConvertAll(Of Single, String)(aStrike, AddressOf Sng2StrikePrices)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}

    End Function

    Private Function DR2StrikePrices(ByVal dr As DataRow) As Single
        Try
            Return Conv2Sng(dr("strikeprice"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Function Sng2StrikePrices(ByVal aItem As Single) As String
        Try
            Return aItem.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Fixed list of four code/label pairs that does not depend on the database.
    ''' </summary>
    Public Function GetNMInstType() As clsValDescPair()
        Try
            Dim aPair(3) As clsValDescPair
            aPair(0) = New clsValDescPair("XX", "FUTCOM")
            aPair(1) = New clsValDescPair("CA", "CALLS")
            aPair(2) = New clsValDescPair("PA", "PUTS")
            aPair(3) = New clsValDescPair("ST", "COMDTY")
            Return aPair
        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try
    End Function

    ''' <summary>
    ''' Names for a segment filtered by instrument type. Unlike the other GetUnderlyings overload,
    ''' this one is neither DISTINCT nor cached.
    ''' </summary>
    Public Function GetUnderlyings(ByVal Seg As Custom.ExchSegment, ByVal sInstTyp As String) As String()
        Try
            Dim Str As String = "SELECT Name FROM ScripMaster WHERE Segment=" & Conv2Int(Seg)
            Str &= " and (CPType='" & InstType2CPType(sInstTyp) & "')"
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                Return Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Underlying)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    ''' <summary>
    ''' ICEXComm names. ReDim to dr.Length gives one slot more than the rows, so three names produce
    ''' {"--All--", n1, n2, n3}.
    ''' </summary>
    Public Function GetICEXUnderlyings(Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            Dim Str As String = "SELECT Name FROM ScripMaster WHERE Segment=" & Conv2Int(Custom.ExchSegment.ICEXComm)
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                If bAddItemALL Then
                    Dim aStr(), aStr1() As String
                    aStr = New String() {"--All--"}
                    aStr1 = Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Underlying)
                    ReDim Preserve aStr(dr.Length)
                    Array.Copy(aStr1, 0, aStr, 1, aStr1.Length)
                    Return aStr
                Else
                    Return Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Underlying)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    ''' <summary>
    ''' ICEXComm expiries for one name, formatted like DR2Expiry and returned in database order, one
    ''' per row.
    ''' </summary>
    Public Function GetICEXExpiries(ByVal sUnderLying As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            Dim Str As String = "SELECT Expiry FROM ScripMaster WHERE segment=" & Conv2Int(Custom.ExchSegment.ICEXComm)
            Str &= " and name='" & SqlEsc(sUnderLying) & "'"
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                If bAddItemALL Then
                    Dim aStr(), aStr1() As String
                    aStr = New String() {"--All--"}
                    aStr1 = Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Expiry)
                    ReDim Preserve aStr(aStr1.Length)
                    Array.Copy(aStr1, 0, aStr, 1, aStr1.Length)
                    Return aStr
                Else
                    Return Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Expiry)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    ''' <summary>
    ''' Builds a contract filter from four picker values; "--ALL--" in any of them drops that
    ''' condition. No segment condition is added, so matches can come from any segment. seg only
    ''' decides whether the instrument type filter applies, which happens for NSEFO alone.
    ''' </summary>
    Public Function GetContracts(ByVal sUnderlying As String, ByVal sInstType As String, ByVal sExpiry As String, ByVal sStrikePrice As String, ByVal seg As GalneVex.Custom.ExchSegment) As DataRow()
        Dim aDR(-1) As DataRow
        Try
            Dim Str As String = "SELECT * FROM ScripMaster WHERE 1=1"
            If sUnderlying.ToUpper <> "--ALL--" Then Str &= " and name='" & SqlEsc(sUnderlying) & "'"
            If seg = GalneVex.Custom.ExchSegment.NSEFO Then 'For FO Data
                If sInstType.ToUpper <> "--ALL--" Then Str &= " and (cptype='" & InstType2CPType(sInstType) & "')"
            End If
            If sExpiry.ToUpper <> "--ALL--" Then
                ' Always adds 52200, whatever the segment.
                Str &= " and Expiry=" & SecondsFrom1980(CDate(sExpiry)) + 52200
            End If
            If sStrikePrice.Length > 0 AndAlso sStrikePrice.ToUpper <> "--ALL--" Then
                ' Prefixing "0" lets values such as ".5" parse: ".5" becomes "0.5", and "250"
                ' becomes "0250", which is 250.
                Str &= " and strikeprice=" & Conv2Sng("0" & sStrikePrice)
            End If
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then aDR = dt.Select("1=1")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return aDR
    End Function
#End Region

#Region "Token"
    ''' <summary>
    ''' Numeric input matches an exact scrip code. Other text is compared with SQL LIKE against name
    ''' or CoName, so the caller supplies any % wildcards, and SQLite compares ASCII letters
    ''' case-insensitively. Results span all segments.
    ''' </summary>
    Public Function LookupCashScrips(ByVal sSearchString As String, Optional ByVal Seg As Custom.ExchSegment = Custom.ExchSegment.None) As DataRow()
        Dim drs(-1) As DataRow
        Try
            Dim Str As String = "SELECT * FROM ScripMaster WHERE "
            If IsNumeric(sSearchString) Then
                Str &= "scripcode =" & sSearchString
            Else
                Str &= "name like '" & SqlEsc(sSearchString) & "' or CoName like '" & SqlEsc(sSearchString) & "'"
            End If
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then drs = dt.Select("1=1")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return drs
    End Function

    ''' <summary>
    ''' Returns the first matching scrip code across all segments, or 0 (the UInt32 default) when
    ''' nothing matches or an error is logged.
    ''' </summary>
    Public Function GetToken(ByVal sUnderlying As String, ByVal sInstType As String, ByVal sExpiry As String, ByVal sStrikePrice As String) As UInt32
        Try
            ' An empty sStrikePrice becomes Conv2Sng("0"), so the query asks for strikeprice=0.
            ' The expiry always gets 52200 added.
            Dim Str As String = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sUnderlying.Trim) & "' and (cptype='" & InstType2CPType(sInstType) & "') and Expiry=" & dt2secs(CDate(sExpiry)) + 52200 & " and strikeprice=" & Conv2Sng("0" & sStrikePrice)
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then Return Conv2UInt(dt.Rows(0)("ScripCode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Segment-aware token lookup in which the expiry comparison depends on the segment; Return
    ''' Nothing gives 0 when no row matches.
    ''' </summary>
    Public Function GetToken(ByVal Segment As Custom.ExchSegment, ByVal sUnderlying As String, ByVal sInstType As String, ByVal sExpiry As String, ByVal sStrikePrice As String) As UInt32
        Try
            Dim Str As String = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sUnderlying.Trim) & "' "
            Dim iExpiry As Integer = dt2secs(CDate(sExpiry))
            ' For these segments only name and plain expiry are compared; instrument type is
            ' ignored.
            If Segment = Custom.ExchSegment.ICEXComm OrElse Segment = Custom.ExchSegment.MCXComm OrElse Segment = Custom.ExchSegment.NCDEXComm OrElse Segment = Custom.ExchSegment.BSECurr OrElse Segment = Custom.ExchSegment.BSESME OrElse Segment = Custom.ExchSegment.CMFSO2 Then
                Str &= "and Expiry=" & iExpiry
            ElseIf Segment = Custom.ExchSegment.NCDEXComm Then
                Str &= "and (Expiry=" & iExpiry & " or Expiry=" & iExpiry + 52200 & ")"
            ElseIf Segment = Custom.ExchSegment.BSEFO Then    'Time is Not appeneded in BSEFO Expiry
                Str &= "and (cptype='" & InstType2CPType(sInstType) & "') and Expiry=" & iExpiry
            Else
                ' All remaining segments filter by instrument type and add 52200 to the expiry.
                Str &= "and (cptype='" & InstType2CPType(sInstType) & "') and Expiry=" & iExpiry + 52200
            End If

            ' An empty strike leaves out the strike condition entirely, unlike the first overload,
            ' which looks for strike 0.
            If sStrikePrice <> "" Then Str &= " and strikeprice=" & Conv2Sng(sStrikePrice)
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then Return Conv2UInt(dt.Rows(0)("ScripCode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' "B" selects BSECash; anything else selects NSECash. Series is compared only when sExch is
    ''' "N", so any other letter searches NSECash without a series condition. Returns 0 when nothing
    ''' matches.
    ''' </summary>
    Public Function GetToken(ByVal sExch As String, ByVal sScrip As String, ByVal sSeries As String) As UInt32
        Try
            Dim Seg As Custom.ExchSegment = Custom.ExchSegment.NSECash
            If sExch = "B" Then Seg = Custom.ExchSegment.BSECash
            Dim Str As String = "SELECT ScripCode FROM ScripMaster WHERE segment=" & Conv2Int(Seg) & " and name='" & SqlEsc(sScrip) & "'"
            If sExch = "N" Then Str &= " and series='" & SqlEsc(sSeries) & "'"
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then Return Conv2UInt(dt.Rows(0)("ScripCode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Matches name and plain expiry within one segment, with no instrument type or strike
    ''' condition.
    ''' </summary>
    Public Function GetToken(ByVal Seg As Custom.ExchSegment, ByVal sUnderlying As String, ByVal sExpiry As String) As UInt32
        Try
            Dim Str As String = "SELECT ScripCode FROM ScripMaster WHERE segment=" & Conv2Int(Seg) & " and name='" & SqlEsc(sUnderlying.Trim) & "'"
            Str &= " and Expiry = " & dt2secs(CDate(sExpiry))
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then Return Conv2UInt(dt.Rows(0)("ScripCode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Works in two steps: read the token's name, then find the row with that name on exch N,
    ''' exchtype C and series EQ. Returns 0 when the second step finds nothing.
    ''' </summary>
    Public Function GetCashToken(ByVal iToken As UInt32) As UInt32
        Try
            Dim Str As String = "SELECT name FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Dim sName As String = Conv2Str(oSQLiteDB.ExecuteScalar(Str))
            Str = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sName) & "' and exch='N' and exchtype='C' and series='EQ'"
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return Conv2UInt(dt.Rows(0)("ScripCode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' For any contract, finds the exch N, exchtype D future (CPType XX) with the same name and the
    ''' same stored expiry value.
    ''' </summary>
    Public Function GetFutToken(ByVal iToken As UInt32) As UInt32
        Try
            Dim Str As String = "SELECT name, underlyingtype, expiry FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim sName As String = Conv2Str(dt.Rows(0)("Name"))
                Dim sUnderlyingtype As String = Conv2Str(dt.Rows(0)("underlyingtype"))
                Str = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sName) & "' and exch='N' and exchtype='D' and cptype='XX' and expiry=" & Conv2Str(dt.Rows(0)("expiry"))
                Return Conv2UInt(oSQLiteDB.ExecuteScalar(Str))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Finds the N/D call (CE or CA) sharing the given contract's name, expiry and strike;
    ''' GetPutToken does the same for PE or PA.
    ''' </summary>
    Public Function GetCallToken(ByVal iToken As UInt32) As UInt32
        Dim Str, sName, sCPType, sUndType As String
        Try
            Str = "SELECT name, underlyingtype, expiry, strikeprice FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                sName = Conv2Str(dt.Rows(0)("Name"))
                sUndType = Conv2Str(dt.Rows(0)("underlyingtype"))
                sCPType = " and (cptype='CE' or cptype='CA')"
                ' Expiry and strike are copied as text from the first query, so the comparison
                ' uses the stored values unchanged.
                Str = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sName) & "' and exch='N' and exchtype='D'" & sCPType & "and expiry=" & Conv2Str(dt.Rows(0)("expiry")) & " and strikeprice=" & Conv2Str(dt.Rows(0)("strikeprice"))
                Return Conv2UInt(oSQLiteDB.ExecuteScalar(Str))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function GetPutToken(ByVal iToken As UInt32) As UInt32
        Dim Str, sName, sCPType, sUndType As String
        Try
            Str = "SELECT name, underlyingtype, expiry, strikeprice FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                sName = Conv2Str(dt.Rows(0)("Name"))
                sUndType = Conv2Str(dt.Rows(0)("underlyingtype"))
                sCPType = " and (cptype='PE' or cptype='PA')"
                Str = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sName) & "' and exch='N' and exchtype='D'" & sCPType & "and expiry=" & Conv2Str(dt.Rows(0)("expiry")) & " and strikeprice=" & Conv2Str(dt.Rows(0)("strikeprice"))
                Return Conv2UInt(oSQLiteDB.ExecuteScalar(Str))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps a token to the N cash row with the same name and series EQ or BE, whatever segment the
    ''' input token came from.
    ''' </summary>
    Public Function GetNSEToken(ByVal iBSEToken As UInt32) As UInt32
        Try
            Dim Str As String = "SELECT name FROM ScripMaster WHERE scripcode=" & iBSEToken.ToString
            Dim sName As String = Conv2Str(oSQLiteDB.ExecuteScalar(Str))
            Str = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sName) & "' and exch='N' and exchtype='C' and (series='EQ' or series='BE')"
            Return Conv2UInt(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps a token to the B cash row with the same name, with no series condition.
    ''' </summary>
    Public Function GetBSEToken(ByVal iNSEToken As UInt32) As UInt32
        Try
            Dim Str As String = "SELECT name FROM ScripMaster WHERE scripcode=" & iNSEToken.ToString
            Dim sName As String = Conv2Str(oSQLiteDB.ExecuteScalar(Str))
            Str = "SELECT ScripCode FROM ScripMaster WHERE name='" & SqlEsc(sName) & "' and exch='B' and exchtype='C'"
            Return Conv2UInt(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes so A'B becomes A''B inside a quoted SQL literal; Nothing is returned
    ''' unchanged.
    ''' </summary>
    Private Function SqlEsc(ByVal sValue As String) As String
        If sValue Is Nothing Then Return sValue
        Return sValue.Replace("'", "''")
    End Function
#End Region

#Region "Scrip Lookup Lists"
    ''' <summary>
    ''' Picks a cached list by the first letter of sExch: N for NSE cash, B for BSE cash (names plus
    ''' codes), U for NSE currency. Other letters give an empty array, and an empty sExch makes
    ''' Substring throw, which is logged and also returns an empty array.
    ''' </summary>
    Public Function GetScrips(ByVal sExch As String) As String()
        Try
            If sExch.Substring(0, 1) = "N" Then
                Return GetNSEScrips()
            ElseIf sExch.Substring(0, 1) = "B" Then
                Return GetBSEScrips()
            ElseIf sExch.Substring(0, 1) = "U" Then
                Return GetNSECurrScrips()
            Else
                Return New String() {}
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Loads distinct NSECash names once and sorts them. An empty result leaves the cache empty, so
    ''' the query runs again on the next call.
    ''' </summary>
    Public Function GetNSEScrips() As String()
        Try
            If m_aNSEScrips.Length = 0 Then
                Dim Str As String = "SELECT DISTINCT Name FROM ScripMaster WHERE Segment=" & Conv2Int(Custom.ExchSegment.NSECash)
                Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim dr() As DataRow = dt.Select("1=1")
                    m_aNSEScrips = Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2ScripName)
                    Array.Sort(m_aNSEScrips)
                End If
            End If
            Return m_aNSEScrips
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Builds one sorted list holding both the distinct BSECash names and their scrip codes as
    ''' text, so either can be chosen from the same list.
    ''' </summary>
    Public Function GetBSEScrips() As String()
        Try
            If m_aBSEScrips.Length = 0 Then
                Dim aBSEIDScrips(), aBSECDScrips() As String
                aBSEIDScrips = New String() {} : aBSECDScrips = New String() {}
                Dim Str As String = "SELECT DISTINCT Name FROM ScripMaster WHERE Segment=" & Conv2Int(Custom.ExchSegment.BSECash)
                Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim dr() As DataRow = dt.Select("1=1")
                    aBSEIDScrips = Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2ScripName)

                End If
                Str = "SELECT ScripCode FROM ScripMaster WHERE Segment=" & Conv2Int(Custom.ExchSegment.BSECash)
                dt = oSQLiteDB.GetDataTable(Str)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim dr() As DataRow = dt.Select("1=1")
                    Dim aiBSEScrips() As Integer = Array.ConvertAll(Of DataRow, Integer)(dr, AddressOf DR2ScripCode)
                    ' Codes are sorted as integers here, but the final Array.Sort on the combined
                    ' strings reorders them as text, so "100" ends up before "99".
                    Array.Sort(aiBSEScrips)
                    aBSECDScrips = Array.ConvertAll(Of Integer, String)(aiBSEScrips, AddressOf DR2ScripCode)
                End If
                ' The size is names plus codes; with none of either, the upper bound is -1, the
                ' array has length 0, and the next call rebuilds it.
                ReDim m_aBSEScrips(aBSEIDScrips.Length + aBSECDScrips.Length - 1)
                Array.Copy(aBSEIDScrips, 0, m_aBSEScrips, 0, aBSEIDScrips.Length)
                Array.Copy(aBSECDScrips, 0, m_aBSEScrips, aBSEIDScrips.Length, aBSECDScrips.Length)
                Array.Sort(m_aBSEScrips)
            End If
            Return m_aBSEScrips
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Same caching rule as GetNSEScrips, for NSECurr names.
    ''' </summary>
    Public Function GetNSECurrScrips() As String()
        Try
            If m_aNSECurrScrips.Length = 0 Then
                Dim Str As String = "SELECT DISTINCT Name FROM ScripMaster WHERE Segment=" & Conv2Int(Custom.ExchSegment.NSECurr)
                Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim dr() As DataRow = dt.Select("1=1")
                    m_aNSECurrScrips = Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2ScripName)
                    Array.Sort(m_aNSECurrScrips)
                End If
            End If
            Return m_aNSECurrScrips
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    Private Function DR2ScripName(ByVal dr As DataRow) As String
        Try
            Return dr("name").ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Private Function DR2ScripDetail(ByVal dr As DataRow) As String
        Try
            ' Builds "name ddMMMyy CPTYPE strike-code". CPType is blank for XX and the strike is
            ' blank when its text is "0"; the separating spaces stay even when those parts are
            ' blank.
            Return dr("name").ToString & " " & N2D(CUInt(dr("Expiry"))).ToString("ddMMMyy") & " " & IIf(dr("Cptype").ToString <> "XX", dr("Cptype").ToString, "").ToString & " " & IIf(dr("StrikePrice").ToString <> "0", dr("StrikePrice").ToString, "").ToString & "-" & dr("Scripcode").ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' A failed conversion returns 0, the Integer default, because the catch does not return a
    ''' value.
    ''' </summary>
    Private Function DR2ScripCode(ByVal dr As DataRow) As Integer
        Try
            Return Conv2Int(dr("scripcode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Overload used for the Integer-to-String step after the codes are sorted numerically.
    ''' </summary>
    Private Function DR2ScripCode(ByVal iItem As Integer) As String
        Try
            Return iItem.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Series values for a cash name; "B" selects BSECash and anything else NSECash. One entry per
    ''' row.
    ''' </summary>
    Public Function GetSeries(ByVal sExch As String, ByVal sScrip As String) As String()
        Try
            Dim Seg As Custom.ExchSegment = Custom.ExchSegment.NSECash
            If sExch = "B" Then Seg = Custom.ExchSegment.BSECash
            Dim Str As String = "SELECT Series FROM ScripMaster WHERE name='" & SqlEsc(sScrip) & "' and Segment=" & Conv2Int(Seg)
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                Return Array.ConvertAll(Of DataRow, String)(dr, AddressOf DR2Series)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    Private Function DR2Series(ByVal dr As DataRow) As String
        Try
            Return dr("series").ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Public Function GetSeries(ByVal iToken As UInt32) As String
        Try
            Dim Str As String = "SELECT Series FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Return Conv2Str(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Looks up CoName by scrip code when sSymbol is numeric and by name otherwise, adding a series
    ''' condition only when sSeries is non-empty.
    ''' </summary>
    Public Function GetCoName(ByVal sExch As String, ByVal sSymbol As String, Optional ByVal sSeries As String = "") As String
        Try
            Dim Seg As Custom.ExchSegment = Custom.ExchSegment.NSECash
            If sExch = "B" Then Seg = Custom.ExchSegment.BSECash
            Dim Str As String = "SELECT CoName FROM ScripMaster WHERE "
            If IsNumeric(sSymbol) Then
                Str &= "scripcode=" & sSymbol
            Else
                Str &= "name='" & SqlEsc(sSymbol) & "'"
            End If
            If sSeries <> String.Empty Then Str &= " and series='" & SqlEsc(sSeries) & "'"
            Return Conv2Str(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Public Function GetName(ByVal iToken As UInt32) As String
        Try
            Dim Str As String = "SELECT Name FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Return Conv2Str(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Long display form of the symbol, built from a row read directly from SQLite rather than from
    ''' m_dtMerged.
    ''' </summary>
    Public Function GetNameWithExpiry(ByVal iToken As UInt32) As String
        Try
            Dim Str As String = "SELECT * FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then Return GetSymbol(dt.Rows(0), "L")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' "L" builds the long form from GetScripData; any other format falls back to GetSymbol1, which
    ''' is name-only.
    ''' </summary>
    Public Function GetSymbol(ByVal iToken As UInt32, Optional ByVal SymbolFormat As String = "L") As String
        Try
            If SymbolFormat = "L" Then
                Dim dr() As DataRow = GetScripData(iToken)
                If dr.Length > 0 Then Return GetSymbol(dr(0))
                Return String.Empty
            Else
                Return GetSymbol1(iToken)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function
    Public Function GetSymbol1(ByVal iToken As UInt32) As String
        Try
            Dim dr() As DataRow = GetScripData(iToken)
            If dr.Length > 0 Then Return GetSymbol1(dr(0))
            Return String.Empty
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Public Function GetSymbol(ByVal dr As DataRow, Optional ByVal SymbolFormat As String = "L") As String
        Try
            Dim sName As String = dr("name").ToString.Trim
            ' A name equal to COPPERCATHODE in any case is cut to its first seven characters, so
            ' "CopperCathode" becomes "COPPERC" after the final upper-casing.
            If sName.ToUpper = "COPPERCATHODE" Then
                sName = sName.Substring(0, 7)
            End If
            ' A Nothing format is treated as "L".
            If IsNothing(SymbolFormat) Then SymbolFormat = "L"
            If SymbolFormat = "L" AndAlso (dr("exchtype").ToString = "D" OrElse dr("exchtype").ToString = "M" OrElse dr("exchtype").ToString = "U") Then
                Dim iExpiry As Integer = Conv2Int(dr("expiry"))
                If iExpiry <> 0 Then sName += " " & SecondsFrom1980ToDt(iExpiry).ToString("ddMMMyy")
                Dim sCPType As String = dr("cptype").ToString
                If sCPType <> "XX" AndAlso sCPType <> "" Then
                    sName = sName & " " & sCPType
                    sName = sName & " " & Conv2Sng(dr("strikeprice")).ToString("#.##")
                End If
                If (dr("exch").ToString = "I" OrElse dr("exch").ToString = "A") AndAlso dr("exchtype").ToString = "M" Then sName = sName.Replace(" ", "")
            End If
            Return sName.ToUpper
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Public Function GetSymbol1(ByVal dr As DataRow) As String
        Try
            Dim sName As String = dr("name").ToString.Trim
            If sName.ToUpper = "COPPERCATHODE" Then
                sName = sName.Substring(0, 7)
            End If
            If dr("exchtype").ToString = "D" OrElse dr("exchtype").ToString = "M" OrElse dr("exchtype").ToString = "U" Then
                If (dr("exch").ToString = "I" AndAlso dr("exchtype").ToString = "M") Then sName = sName.Replace(" ", "")
            End If
            Return sName.ToUpper
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function
#End Region

#Region "Scrip Data"
    ''' <summary>
    ''' Returns a fresh, empty ContDetails when the token is unknown or an error is logged.
    ''' </summary>
    Public Function GetContDetails(ByVal iToken As UInt32) As ContDetails
        GetContDetails = New ContDetails
        Try
            Dim dr() As DataRow = GetScripData(iToken)
            If dr.Length > 0 Then Return dr2ContDetails(dr(0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Converts a row into ContDetails. An empty or non-"I" UnderlyingType counts as COMSTK, and a
    ''' stored Multiplier of 0 becomes 1.
    ''' </summary>
    Public Function dr2ContDetails(ByVal dr As DataRow) As ContDetails
        dr2ContDetails = New ContDetails
        Try
            dr2ContDetails.Segment = Custom.GetSegment(dr("Exch").ToString, dr("ExchType").ToString)
            dr2ContDetails.Symbol = dr("name").ToString.Trim
            dr2ContDetails._Expiry = Conv2Int(dr("expiry"))
            dr2ContDetails.CPType = dr("cptype").ToString
            dr2ContDetails.StrikePrice = Conv2Sng(dr("strikeprice"))
            dr2ContDetails.MktLot = Conv2Int(dr("MktLot"))
            dr2ContDetails.Series = Conv2Str(dr("Series"))
            dr2ContDetails.InstType = Custom.GetInstType(Conv2Str(dr("CPType")))
            Dim sUndType As String = Conv2Str(dr("UnderlyingType")).ToUpper
            If sUndType = "I" Then
                dr2ContDetails.UndType = Custom.eUnderlyingType.INDEX
            Else
                dr2ContDetails.UndType = Custom.eUnderlyingType.COMSTK
            End If
            dr2ContDetails.Multiplier = Conv2Sng(dr("Multiplier"))
            If dr2ContDetails.Multiplier = 0 Then dr2ContDetails.Multiplier = 1
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns ExchSegment.None (-1) when the token is unknown.
    ''' </summary>
    Public Function GetSegment(ByVal iToken As UInt32) As Custom.ExchSegment
        Try
            Dim Str As String = "SELECT Segment FROM ScripMaster WHERE ScripCode=" & iToken
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return CType(Conv2Int(dt.Rows(0)("Segment")), Custom.ExchSegment)
            Else
                Return Custom.ExchSegment.None
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Custom.ExchSegment.None
        End Try
    End Function


    ''' <summary>
    ''' Once MergeDataTables has run, answers from the merged in-memory view using a
    ''' DataTable.Select filter string; before that, queries SQLite. Either way, an unknown token
    ''' gives an empty array.
    ''' </summary>
    Public Function GetScripData(ByVal iToken As UInt32) As DataRow()
        Dim Str As String
        Dim drs(-1) As DataRow
        Dim dt As DataTable
        Try
            Str = "scripcode=" & iToken.ToString
            If Not m_dtMerged Is Nothing Then
                Return m_dtMerged.Select(Str)
            Else
                drs = New DataRow(-1) {}
                Try
                    Str = "SELECT * FROM ScripMaster WHERE scripcode=" & iToken.ToString
                    dt = oSQLiteDB.GetDataTable(Str)
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        drs = dt.Select("1=1")
                    End If
                Catch ex As Exception
                    ErrorLog(ex)
                End Try
                Return drs
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New DataRow(-1) {}
    End Function

    ''' <summary>
    ''' Fetches all tokens in one IN (...) query, so {11, 22} gives "scripcode in (11,22)".
    ''' GetScripDT runs the identical query.
    ''' </summary>
    Public Function GetScripData(ByVal aToken() As UInt32) As DataTable
        Dim dt As New DataTable
        Try
            Dim Str As String = "SELECT * FROM ScripMaster WHERE scripcode in (" & Join(Array.ConvertAll(Of UInt32, String)(aToken, AddressOf Token2String), ",") & ")"
            Return oSQLiteDB.GetDataTable(Str)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dt
    End Function

    Public Function GetScripDT(ByVal aToken() As UInt32) As DataTable
        Dim dt As New DataTable
        Try
            Dim Str As String = "SELECT * FROM ScripMaster WHERE scripcode in (" & Join(Array.ConvertAll(Of UInt32, String)(aToken, AddressOf Token2String), ",") & ")"
            Return oSQLiteDB.GetDataTable(Str)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dt
    End Function

    Private Function Token2String(ByVal iToken As UInt32) As String
        Try
            Return iToken.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Lists tokens for the symbol's current expiry from GetCurrExpiry, ordered by strike. With the
    ''' default sngLastRate of -1 it returns all of them; otherwise it returns up to eight tokens
    ''' around the first strike above the last rate.
    ''' </summary>
    Public Function GetOptionChain(ByVal iToken As UInt32, Optional ByVal sngLastRate As Single = -1.0, Optional ByVal sInstType As String = "") As UInt32()
        Dim Str As String
        Try
            Dim sSymbol As String = GetSymbol1(iToken)
            Str = "SELECT ScripCode, StrikePrice FROM ScripMaster WHERE " & _
                    "name='" & SqlEsc(sSymbol) & "' and Expiry=" & GetCurrExpiry(sSymbol)
            ' An empty sInstType keeps calls, puts and futures of that expiry together in one
            ' list.
            If sInstType <> String.Empty Then Str &= " and (CPType='" & InstType2CPType(sInstType) & "')"
            Str &= " ORDER BY StrikePrice"
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            Dim dr() As DataRow = dt.Select("1=1")
            If sngLastRate = -1 Then Return Array.ConvertAll(Of DataRow, UInt32)(dr, AddressOf DR2Token)
            Dim aUint(7) As UInt32
            ' The scan starts near the middle of the list: with 20 rows it begins at index 20\2-2
            ' = 8.
            Dim iStartIndex As Integer = Math.Max(dr.Length \ 2 - 2, 0)
            For iEleIndex As Integer = iStartIndex To dr.Length - 1
                If Conv2Sng(dr(iEleIndex)("StrikePrice")) > sngLastRate Then
                    ' Backs up four places from the first higher strike. A hit at index 12 starts
                    ' the window at 8 and ends it at min(19, 15) = 15, giving eight tokens.
                    iStartIndex = iEleIndex - 4
                    Exit For
                End If
            Next

            ' With fewer than eight rows left, the remaining slots of aUint stay 0.
            Dim iEndIndex As Integer = Math.Min(dr.Length - 1, iStartIndex + 7)
            For iCnt As Integer = iStartIndex To iEndIndex
                aUint(iCnt - iStartIndex) = Conv2UInt(dr(iCnt)("ScripCode"))
            Next
            Return aUint
        Catch ex As Exception
            ErrorLog(ex)
            Return New UInt32() {}
        End Try
    End Function

    ''' <summary>
    ''' For cash or derivative tokens, lists futures (CPType XX) with the same name by expiry; for
    ''' exchtype M or U, lists every row with the same name. Other exchtypes, or an unknown token,
    ''' give an empty array.
    ''' </summary>
    Public Function GetFutureChain(ByVal iToken As UInt32) As UInt32()
        Try
            Dim dr() As DataRow = GetScripData(iToken)
            If dr.Length > 0 Then
                Dim sExchType As String = dr(0)("ExchType").ToString
                Dim sExch As String = dr(0)("Exch").ToString
                Dim Seg As Custom.ExchSegment = CType(Conv2Int(dr(0)("Segment")), Custom.ExchSegment)
                If sExchType = "C" OrElse sExchType = "D" Then
                    Dim Str As String = "SELECT ScripCode, Expiry FROM ScripMaster WHERE name='" & SqlEsc(dr(0)("name").ToString.Trim) & "' and CPType='XX'"
                    If sExchType = "C" Then Str &= " and scripcode <> " & iToken 'For Equity ScripCode Will Come First
                    Str &= " ORDER BY Expiry"
                    Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
                    Dim dr1() As DataRow = dt.Select("1=1")
                    Return Array.ConvertAll(Of DataRow, UInt32)(dr1, AddressOf DR2Token)
                ElseIf sExchType = "M" OrElse sExchType = "U" Then
                    Dim Str As String = "SELECT ScripCode, Expiry FROM ScripMaster WHERE name='" & SqlEsc(dr(0)("Name").ToString) & "'"
                    Str &= " ORDER BY Expiry"
                    Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
                    Dim dr1() As DataRow = dt.Select("1=1")
                    Return Array.ConvertAll(Of DataRow, UInt32)(dr1, AddressOf DR2Token)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New UInt32() {}
    End Function

    Public Function GetCurrMonFutures(ByVal Seg As Custom.ExchSegment) As UInt32()
        Try
            ' The query keeps futures whose name and expiry pair equals the minimum expiry per
            ' name.
            Dim Str As String = "SELECT ScripCode" & _
                                " FROM ScripMaster " & _
                                "  WHERE RTRIM(name)+CONVERT(varchar, expiry) in " & _
                                "(SELECT name+CONVERT(varchar, expiry) FROM (" & _
                                "               SELECT rtrim(Name) name, min(Expiry) Expiry " & _
                                "                FROM ScripMaster WHERE CPType='XX' " & _
                                "GROUP BY Name) t) " & _
                                "       and CPType='XX' " & _
                                " ORDER BY Name"
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr() As DataRow = dt.Select("1=1")
                Dim aToken() As UInt32 = Array.ConvertAll(Of DataRow, UInt32)(dr, AddressOf DR2Token)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New UInt32() {}
    End Function

    ''' <summary>
    ''' CUInt throws on DBNull or a non-numeric value; the catch then returns 0.
    ''' </summary>
    Private Function DR2Token(ByVal dr As DataRow) As UInt32
        Try
            Return CUInt(dr("scripcode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Only stored "Y", in any case, counts as trade-for-trade; a failed query also returns True.
    ''' </summary>
    Public Function IsTrade2Trade(ByVal iToken As UInt32) As Boolean
        Try
            Dim Str As String = "SELECT TradeForTrade FROM ScripMaster WHERE scripcode=" & iToken
            Dim sT2T As String = Conv2Str(oSQLiteDB.ExecuteScalar(Str)).ToUpper
            Return sT2T = "Y"
        Catch ex As Exception
            ErrorLog(ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Only stored "Y", in any case, counts as hit; errors return the Boolean default, False.
    ''' </summary>
    Public Function IsMWPLHit(ByVal iToken As UInt32) As Boolean
        Try
            Dim sMWPLHit As String
            Dim Str As String = "SELECT MWPLHit FROM ScripMaster WHERE scripcode=" & iToken
            sMWPLHit = Conv2Str(oSQLiteDB.ExecuteScalar(Str)).ToUpper
            Return sMWPLHit = "Y"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Zero, negative or missing lots are returned as 1, and so is an error.
    ''' </summary>
    Public Function GetMarketLot(ByVal iToken As UInt32) As Integer
        Try
            Dim Str As String = "SELECT MktLot FROM ScripMaster WHERE scripcode=" & iToken
            Dim iMktLot As Integer
            iMktLot = Conv2Int(oSQLiteDB.ExecuteScalar(Str))
            If iMktLot <= 0 Then Return 1
            Return iMktLot
        Catch ex As Exception
            ErrorLog(ex)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Defaults to 0.05 when the stored value is zero or negative, or the query fails.
    ''' </summary>
    Public Function GetTickSize(ByVal iToken As UInt32) As Single
        Try
            Dim Str As String = "SELECT TickSize FROM ScripMaster WHERE scripcode=" & iToken
            Dim sngTickSize As Single
            sngTickSize = Conv2Sng(oSQLiteDB.ExecuteScalar(Str))
            If sngTickSize <= 0 Then Return 0.05
            Return sngTickSize
        Catch ex As Exception
            ErrorLog(ex)
            Return 0.05
        End Try
    End Function

    ''' <summary>
    ''' Returns a ContDesc with default fields when the token is not found.
    ''' </summary>
    Public Function GetContDesc(ByVal iToken As UInt32) As ContDesc
        Dim stContDesc As New ContDesc
        Try
            Dim Str As String = "SELECT * FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim drs() As DataRow = dt.Select("1=1")
                If drs.Length > 0 Then
                    stContDesc.Symbol = Conv2Str(drs(0)("name"))
                    stContDesc.InstType = Custom.GetInstType(Conv2Str(drs(0)("CPType")))
                    stContDesc.Expiry = secs2dt(Conv2Int(drs(0)("expiry")))
                    stContDesc.StrikePrice = Conv2Sng(drs(0)("strikeprice"))
                    stContDesc.MktLot = Conv2Int(drs(0)("MktLot"))
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stContDesc
    End Function

    ''' <summary>
    ''' Non-positive multipliers and errors return 1.
    ''' </summary>
    Public Function GetMultFactor(ByVal iToken As UInt32) As Single
        Try
            Dim Str As String = "SELECT Multiplier FROM ScripMaster WHERE scripcode=" & iToken
            Dim sngMultiplier As Single
            sngMultiplier = Conv2Sng(oSQLiteDB.ExecuteScalar(Str))
            If sngMultiplier <= 0 Then Return 1
            Return sngMultiplier
        Catch ex As Exception
            ErrorLog(ex)
            Return 1
        End Try
    End Function
#End Region

#Region "Generic"
    'Returns the database value for sFld for iToken
    Public Function GetValue(ByVal iToken As UInt32, ByVal sFld As String) As Object
        ' sFld is spliced in as an SQL expression, so it must be a column name, such as the "Name"
        ' and "CPType" that GetNextExpiryToken passes.
        Try
            Dim Str As String = "SELECT " & sFld & " FROM ScripMaster WHERE scripcode=" & iToken.ToString
            Return oSQLiteDB.ExecuteScalar(Str)
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Latest RecordUpdatedOn across all segments and rows.
    ''' </summary>
    Public Function GetMaxDate() As Integer
        Try
            Dim Str As String = "SELECT MAX(RecordUpdatedOn) FROM ScripMaster"
            Return Conv2Int(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' "I" in any case maps to INDEX; everything else, including empty, maps to COMSTK.
    ''' </summary>
    Public Function GetUnderlyingType(ByVal iToken As UInt32) As Custom.eUnderlyingType
        Try
            Dim sUndType As String
            Dim Str As String = "SELECT UnderlyingType FROM ScripMaster WHERE scripcode=" & iToken
            sUndType = Conv2Str(oSQLiteDB.ExecuteScalar(Str)).ToUpper
            If sUndType = "I" Then
                Return Custom.eUnderlyingType.INDEX
            Else
                Return Custom.eUnderlyingType.COMSTK
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Any non-empty CPType other than XX counts as an option.
    ''' </summary>
    Public Function IsOptionScrip(ByVal iToken As UInt32) As Boolean
        Try
            Dim Str As String = "SELECT CPType FROM ScripMaster WHERE scripcode=" & iToken
            Dim sCPType As String = Conv2Str(oSQLiteDB.ExecuteScalar(Str)).ToUpper
            Return (sCPType <> "XX" AndAlso sCPType <> String.Empty)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads cash-only fields for the token. VarMargin is HairCut times 100, so 0.125 gives 12.5;
    ''' an unknown token leaves every field at its default.
    ''' </summary>
    Public Function GetCashMDDet(ByVal iToken As UInt32) As CashMDDet
        GetCashMDDet = New CashMDDet
        Try
            Dim dr() As DataRow = GetScripData(iToken)
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                GetCashMDDet.FaceValue = Conv2Sng(dr(0)("FaceValue"))
                GetCashMDDet.ISIN = dr(0)("ISIN").ToString()
                GetCashMDDet.RecordDate = Conv2Int(dr(0)("RecordDate"))
                GetCashMDDet.ExDate = Conv2Int(dr(0)("ExDate"))
                GetCashMDDet.BCStartDt = Conv2Int(dr(0)("BCStartDt"))
                GetCashMDDet.BCEndDt = Conv2Int(dr(0)("BCEndDt"))
                GetCashMDDet.NDStartDt = Conv2Int(dr(0)("NDStartDt"))
                GetCashMDDet.NDEndDt = Conv2Int(dr(0)("NDEndDt"))
                GetCashMDDet.Purpose = Conv2Str(dr(0)("Purpose"))
                GetCashMDDet.CoName = Conv2Str(dr(0)("CoName"))
                GetCashMDDet.IssuedCap = Conv2Int64(dr(0)("IssuedCap"))
                GetCashMDDet.QtyFreeze = Conv2Int(dr(0)("QtyFreeze"))
                GetCashMDDet.VarMargin = Conv2Sng(dr(0)("Haircut")) * 100
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every ScripMaster row for the segment; GetMasterDT runs the identical query and is
    ''' the one CreateLocalDTs calls.
    ''' </summary>
    Public Function GetScripsData(ByVal seg As GalneVex.Custom.ExchSegment) As DataTable
        Try
            Dim strsql As String = "SELECT * FROM ScripMaster WHERE Segment=" & ClassLibrary.mdlCommon.Conv2Int(seg)
            Return oSQLiteDB.GetDataTable(strsql)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    Public Function GetMasterDT(ByVal seg As GalneVex.Custom.ExchSegment) As DataTable
        Try
            Dim strsql As String = "SELECT * FROM ScripMaster WHERE Segment=" & ClassLibrary.mdlCommon.Conv2Int(seg)
            Return oSQLiteDB.GetDataTable(strsql)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Only a stored -1 counts as allowed; 0, 1 or a missing row returns False.
    ''' </summary>
    Public Function IsAllwd2Trd(ByVal iToken As UInt32) As Boolean
        Try
            Dim Str As String = "SELECT Allwd2Trd FROM ScripMaster WHERE scripcode=" & iToken
            Dim iAllwd2Trd As Integer
            iAllwd2Trd = Conv2Int(oSQLiteDB.ExecuteScalar(Str))
            Return iAllwd2Trd = -1
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function GetDelvLoc(ByVal iToken As UInt32) As String
        Try
            Dim Str As String = "SELECT DelvLoc FROM ScripMaster WHERE scripcode=" & iToken
            Return Conv2Str(oSQLiteDB.ExecuteScalar(Str))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Inclusive at both ends: a today value equal to TenderStDt or TenderEnDt counts as inside. An
    ''' unknown token returns False.
    ''' </summary>
    Public Function IsInTenderPeriod(ByVal iToken As UInt32) As Boolean
        Try
            Dim Str As String = "SELECT TenderStDt, TenderEnDt FROM ScripMaster WHERE scripcode=" & iToken
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                Dim Today As Integer = dt2secs(GetDate)
                Return (Today >= Conv2Int(dr("TenderStDt")) AndAlso Today <= Conv2Int(dr("TenderEnDt")))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Casts the stored integer back to eDelvMech, the inverse of how ConvertAL2DTGeneric stored
    ''' it.
    ''' </summary>
    Public Function GetDelvMech(ByVal iToken As UInt32) As Custom.eDelvMech
        Try
            Dim Str As String = "SELECT DelvMech FROM ScripMaster WHERE scripcode=" & iToken
            Return CType(Conv2Int16(oSQLiteDB.ExecuteScalar(Str)), Custom.eDelvMech)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Picks the earliest-expiring other contract with the same name and CPType, across all
    ''' segments and strikes. Nothing compares it with the current expiry, so the result can expire
    ''' before the given token; returns 0 when there is none.
    ''' </summary>
    Public Function GetNextExpiryToken(ByVal Seg As Custom.ExchSegment, ByVal iToken As UInt32) As UInt32
        Dim Str, sName, sCPType As String
        GetNextExpiryToken = 0
        Try
            sName = GetValue(iToken, "Name").ToString
            sCPType = GetValue(iToken, "CPType").ToString
            Str = "SELECT ScripCode FROM ScripMaster WHERE Name='" & SqlEsc(sName) & "' and CPType='" & SqlEsc(sCPType) & "' and ScripCode<>" & iToken & " ORDER BY Expiry"
            Dim dt As DataTable = oSQLiteDB.GetDataTable(Str)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                Return Conv2UInt(dr("ScripCode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Casts the stored integer to eSSEC.
    ''' </summary>
    Public Function GetSSEC(ByVal iToken As UInt32) As Custom.eSSEC
        Try
            Dim Str As String = "SELECT SSEC FROM ScripMaster WHERE scripcode=" & iToken
            Dim iSSEC As Integer
            iSSEC = Conv2Int(oSQLiteDB.ExecuteScalar(Str))
            Return CType(iSSEC, Custom.eSSEC)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

End Class
