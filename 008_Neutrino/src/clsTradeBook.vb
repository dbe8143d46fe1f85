' Keeps an in-memory DataTable of trade confirmations and, when SQLite is enabled, mirrors trades
' into a SQLite "Trades" table that feeds net-position queries. Single trades go straight into the
' DataTable through the Add overloads, which skip duplicates by order and trade ID. Bulk loading
' queues rows with BulkAdd, then FinishBulkAdd inserts them, fills in missing contract details and
' rebuilds the DataTable from the database, so FinishBulkAdd must follow the BulkAdd calls.
' Methods that change the DataTable go through EnterProcess with the shared m_bInProcess flag and
' m_objProcessLock, and reset the flag to False on every exit path, including their Catch blocks.
Option Explicit On
Option Strict On
Imports ClassLibrary.mdlCommon
Imports mdlCommon1
Imports system.Text
Imports System.Threading
Imports System.Drawing.Color
Imports GalneVex.Custom
Public Class clsTradeBook : Inherits clsReports
    ''' <summary>
    ''' Stays Nothing when the constructor gets an empty user ID; UpdateScripDet uses it to build
    ''' the folder path of the database it updates.
    ''' </summary>
    Private m_sUserID As String

    ''' <summary>
    ''' Busy flag shared by every method that calls EnterProcess; each of them sets it back to False
    ''' before returning, otherwise later callers would find it still set.
    ''' </summary>
    Private m_bInProcess As Boolean = False
    Private ReadOnly m_objProcessLock As New Object
    ''' <summary>
    ''' The base class gets the user ID and the "TradeBook.dat" file name. The SQLite table is
    ''' created only for a non-empty user ID when gblVar.SQLite is on, while the DataTable columns
    ''' are always built.
    ''' </summary>
    Public Sub New(Optional ByVal sUserID As String = "")
        MyBase.New(sUserID, "TradeBook.dat")
        If sUserID <> String.Empty Then
            m_sUserID = sUserID
            If gblVar.SQLite Then
                CreateTradesTable()
            End If
        End If
        CreateDt()
    End Sub

    ''' <summary>
    ''' Returns a snapshot of the table taken under the process guard, so callers can read or bind
    ''' it without holding the lock; returns Nothing if the copy fails.
    ''' </summary>
    Public ReadOnly Property dtCopy() As DataTable
        Get
            Try
                EnterProcess(m_bInProcess, m_objProcessLock, True)
                Dim dtTmp As DataTable = Me.dt.Copy
                m_bInProcess = False
                Return dtTmp
            Catch ex As Exception
                m_bInProcess = False
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Appends one confirmation as a new DataTable row and returns True, or returns False when a
    ''' matching row already exists. On an exception the error is logged and the function ends
    ''' without a Return, so it yields False.
    ''' </summary>
    Public Function Add(ByVal stTrdConf As TradeConf) As Boolean
        Try
            EnterProcess(m_bInProcess, m_objProcessLock)
            Dim r As DataRow

            Dim dtTrdCnf As Date = GetDate()
            Dim strExchOrdID As String = ""
            Dim strExchTrdID As String = ""
            Dim strFilter As String = ""
            ' Normal trades are matched on exchange order and trade IDs, while rows with BS 'X'
            ' are matched on scrip and client, so each client and scrip pair keeps only one such
            ' row.
            If stTrdConf.OrderType <> eOrderType.X Then
                ' For these three segments the IDs come from the IM fields; for all other segments
                ' they come from the numeric exchange IDs turned into text, and these are the
                ' values stored in the row below.
                If stTrdConf.Segment = ExchSegment.MCXSXFNO OrElse stTrdConf.Segment = ExchSegment.MCXSXCASH OrElse stTrdConf.Segment = ExchSegment.NCDEXComm Then
                    strExchOrdID = stTrdConf.IMOrderID
                    strExchTrdID = stTrdConf.IMTradeID
                Else
                    strExchOrdID = stTrdConf.ExchOrderID.ToString
                    strExchTrdID = stTrdConf.ExchTradeID.ToString
                End If
                Dim strQM As String
                ' Picks which existing rows count as duplicates. A BUY_BORROW confirmation matches
                ' only rows with BS 'S' and a SELL_LEND only rows with BS 'B'. For example, a
                ' BUY_BORROW with IDs 5/7 is still added when the only row with IDs 5/7 has BS
                ' 'B'. Every other type matches any row that is not 'X'.
                strQM = " and BS<>'X'"
                If stTrdConf.OrderType = eOrderType.BUY_BORROW Then strQM = " and BS='S'"
                If stTrdConf.OrderType = eOrderType.SELL_LEND Then strQM = " and BS='B'"
                strFilter = "ExchOrderID='" & strExchOrdID & "' and ExchTradeID='" & strExchTrdID & "'" & strQM
            Else
                strFilter = "ScripCode=" & stTrdConf.Token & " and ClientCode='" & stTrdConf.ClientCode & "'  and BS='X'"
            End If
            Dim rArr() As DataRow = dt.Select(strFilter)
            If rArr.Length = 0 Then
                r = dt.NewRow()
                r("ClientCode") = stTrdConf.ClientCode
                If g_htClients.ContainsKey(stTrdConf.ClientCode) Then
                    r("ClientName") = g_htClients(stTrdConf.ClientCode)
                End If
                ' Exch and ExchType are derived from the segment; the segment itself is not kept
                ' in the DataTable, only in the SQLite table.
                r("Exch") = GalneVex.Custom.GetExch(stTrdConf.Segment)
                r("ExchType") = GalneVex.Custom.GetExchType(stTrdConf.Segment)
                r("ScripCode") = stTrdConf.Token
                ' Appending "" turns a Nothing SecID into an empty string, so the scrip master
                ' lookup runs both when SecID is missing and when it is empty.
                If stTrdConf.SecID & "" <> String.Empty Then
                    r("Name") = stTrdConf.SecID
                Else
                    r("Name") = g_objScripMaster.GetSymbol(stTrdConf.Token, "L")
                End If
                ' BS keeps only the first character of the order type text, and the filters above
                ' compare against that character.
                r("BS") = GalneVex.Custom.GetOrderType(stTrdConf.OrderType).Substring(0, 1)
                r("TradedQty") = stTrdConf.TrdQty
                r("Rate") = stTrdConf.TrdPrice
                r("OrgQty") = stTrdConf.OrderQty
                r("PendQty") = stTrdConf.PendQty
                If stTrdConf.Segment = ExchSegment.MCXSXFNO OrElse stTrdConf.Segment = ExchSegment.MCXSXCASH OrElse stTrdConf.Segment = ExchSegment.NCDEXComm Then
                    r("ExchOrderID") = stTrdConf.IMOrderID
                    r("ExchTradeID") = stTrdConf.IMTradeID
                Else
                    r("ExchOrderID") = stTrdConf.ExchOrderID
                    r("ExchTradeID") = stTrdConf.ExchTradeID
                End If

                r("ExchTradeTime") = stTrdConf.ExchTradeTime
                r("BrokerOrderID") = stTrdConf.BrokerOrderID
                If stTrdConf.AtMarket Then
                    r("AtMarket") = "Y"
                Else
                    r("AtMarket") = "N"
                End If
                If stTrdConf.WithSL Then
                    r("WithSL") = "Y"
                Else
                    r("WithSL") = "N"
                End If
                r("OrderReqCode") = stTrdConf.OrderRequesterCode
                r("PreOpen") = stTrdConf.PreOpen
                ' The whole confirmation is stored in the Object column so GetTrdConf can return
                ' it later unchanged.
                r("Userdata") = stTrdConf
                dt.Rows.Add(r)
                m_bInProcess = False
                Return True
            End If
            m_bInProcess = False
            Return False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the TradeConf overload, but for a TradeRequest. It treats OldClientCode as the
    ''' client of record and calls AcceptChanges after adding the row.
    ''' </summary>
    Public Function Add(ByVal stTrdConf As TradeRequest) As Boolean
        Try
            EnterProcess(m_bInProcess, m_objProcessLock)
            Dim r As DataRow

            Dim dtTrdCnf As Date = GetDate()
            Dim strExchOrdID As String = ""
            Dim strExchTrdID As String = ""
            Dim strFilter As String = ""
            If stTrdConf.OrderType <> eOrderType.X Then

                If stTrdConf.Segment = ExchSegment.MCXSXFNO OrElse stTrdConf.Segment = ExchSegment.MCXSXCASH OrElse stTrdConf.Segment = ExchSegment.NCDEXComm Then
                    strExchOrdID = stTrdConf.IMOrderID
                    strExchTrdID = stTrdConf.IMTradeID
                Else
                    strExchOrdID = stTrdConf.ExchOrderID.ToString
                    strExchTrdID = stTrdConf.ExchTradeID.ToString
                End If

                strFilter = "ExchOrderID='" & strExchOrdID & "' and ExchTradeID='" & strExchTrdID & "' and BS<>'X'"
            Else
                ' For 'X' rows a match on either the new or the old client code counts as a
                ' duplicate.
                strFilter = "ScripCode=" & stTrdConf.Token & " and (ClientCode='" & stTrdConf.ClientCode & "' OR ClientCode='" & stTrdConf.OldClientCode & "') and BS='X'"
            End If
            Dim rArr() As DataRow = dt.Select(strFilter)
            If rArr.Length = 0 Then
                r = dt.NewRow()
                ' The stored client is the old code unless that code is empty, in which case the
                ' new code is used.
                r("ClientCode") = stTrdConf.OldClientCode
                If stTrdConf.OldClientCode = "" Then r("ClientCode") = stTrdConf.ClientCode
                r("Exch") = GalneVex.Custom.GetExch(stTrdConf.Segment)
                r("ExchType") = GalneVex.Custom.GetExchType(stTrdConf.Segment)
                r("ScripCode") = stTrdConf.Token
                r("Name") = g_objScripMaster.GetSymbol(stTrdConf.Token, "L")
                r("BS") = GalneVex.Custom.GetOrderType(stTrdConf.OrderType).Substring(0, 1)
                r("TradedQty") = stTrdConf.TrdQty
                r("Rate") = stTrdConf.TrdPrice
                r("OrgQty") = stTrdConf.OrderQty
                r("PendQty") = stTrdConf.PendQty
                If stTrdConf.Segment = ExchSegment.MCXSXFNO OrElse stTrdConf.Segment = ExchSegment.MCXSXCASH OrElse stTrdConf.Segment = ExchSegment.NCDEXComm Then
                    r("ExchOrderID") = stTrdConf.IMOrderID
                    r("ExchTradeID") = stTrdConf.IMTradeID
                Else
                    r("ExchOrderID") = stTrdConf.ExchOrderID
                    r("ExchTradeID") = stTrdConf.ExchTradeID
                End If
                r("ExchTradeTime") = stTrdConf.ExchTradeTime
                r("BrokerOrderID") = stTrdConf.BrokerOrderID
                If stTrdConf.AtMarket Then
                    r("AtMarket") = "Y"
                Else
                    r("AtMarket") = "N"
                End If
                If stTrdConf.WithSL Then
                    r("WithSL") = "Y"
                Else
                    r("WithSL") = "N"
                End If
                r("OrderReqCode") = stTrdConf.OrderRequesterCode
                r("PreOpen") = stTrdConf.PreOpen
                r("UserData") = stTrdConf
                dt.Rows.Add(r)

                Me.dt.AcceptChanges()
                m_bInProcess = False
                Return True
            End If
            m_bInProcess = False
            Return False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Queues one confirmation for the next SQLite bulk insert and does not touch the DataTable.
    ''' Name is left out when SecID is empty, and UpdateScripDet fills it in after FinishBulkAdd.
    ''' </summary>
    Public Sub BulkAdd(ByVal stTrdConf As TradeConf)
        Try
            Dim htTrd As Dictionary(Of String, Object) = TrdConf2Dict(stTrdConf, False)
            SQLite.PrepareBulkInsert(htTrd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the queued rows are inserted first, then their missing contract details
    ''' are filled in, and only then is the DataTable rebuilt from the Trades table, so the rebuilt
    ''' table already holds those details.
    ''' </summary>
    Public Sub FinishBulkAdd()
        Try
            SQLite.BulkInsert("Trades")
            UpdateScripDet()
            CreateLocalDT()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a confirmation to Trades column names and values, with more fields than the DataTable
    ''' holds (Segment, ProdType). PreOpen is written as "Y"/"N", the trade time is written as the
    ''' raw _ExchTradeTime value, and the whole structure is written as bytes. If an exception is
    ''' raised partway, the error is logged and the dictionary is returned with only the keys added
    ''' so far.
    ''' </summary>
    Private Function TrdConf2Dict(ByVal stTrdConf As TradeConf, ByVal bPopulateName As Boolean) As Dictionary(Of String, Object)
        Dim htTrdConf As New Dictionary(Of String, Object)
        Try
            htTrdConf.Add("ClientCode", stTrdConf.ClientCode)
            If g_htClients.ContainsKey(stTrdConf.ClientCode) Then
                htTrdConf.Add("ClientName", g_htClients(stTrdConf.ClientCode))
            End If
            htTrdConf.Add("Exch", GalneVex.Custom.GetExch(stTrdConf.Segment))
            htTrdConf.Add("ExchType", GalneVex.Custom.GetExchType(stTrdConf.Segment))
            htTrdConf.Add("Segment", stTrdConf.Segment)
            htTrdConf.Add("ScripCode", stTrdConf.Token)
            If stTrdConf.SecID & "" <> String.Empty Then
                htTrdConf.Add("Name", stTrdConf.SecID)
            Else
                ' Name is added only when the caller asks for it, so bulk loading skips one scrip
                ' master lookup per trade.
                If bPopulateName Then htTrdConf.Add("Name", g_objScripMaster.GetSymbol(stTrdConf.Token, "L"))
            End If
            htTrdConf.Add("BS", GalneVex.Custom.GetOrderType(stTrdConf.OrderType).Substring(0, 1))
            htTrdConf.Add("TradedQty", stTrdConf.TrdQty)
            htTrdConf.Add("Rate", stTrdConf.TrdPrice)
            htTrdConf.Add("OrgQty", stTrdConf.OrderQty)
            htTrdConf.Add("PendQty", stTrdConf.PendQty)
            If stTrdConf.Segment = ExchSegment.MCXSXFNO OrElse stTrdConf.Segment = ExchSegment.MCXSXCASH OrElse stTrdConf.Segment = ExchSegment.NCDEXComm Then
                htTrdConf.Add("ExchOrderID", stTrdConf.IMOrderID)
                htTrdConf.Add("ExchTradeID", stTrdConf.IMTradeID)
            Else
                htTrdConf.Add("ExchOrderID", stTrdConf.ExchOrderID.ToString)
                htTrdConf.Add("ExchTradeID", stTrdConf.ExchTradeID)
            End If
            htTrdConf.Add("ExchTradeTime", stTrdConf._ExchTradeTime)
            htTrdConf.Add("BrokerOrderID", stTrdConf.BrokerOrderID)
            If stTrdConf.AtMarket Then
                htTrdConf.Add("AtMarket", "Y")
            Else
                htTrdConf.Add("AtMarket", "N")
            End If
            If stTrdConf.WithSL Then
                htTrdConf.Add("WithSL", "Y")
            Else
                htTrdConf.Add("WithSL", "N")
            End If
            htTrdConf.Add("OrderReqCode", stTrdConf.OrderRequesterCode)
            If stTrdConf.PreOpen Then
                htTrdConf.Add("PreOpen", "Y")
            Else
                htTrdConf.Add("PreOpen", "N")
            End If
            htTrdConf.Add("ProdType", stTrdConf.ProdType)
            ' The structure is serialized so CreateLocalDT can turn the Blob back into a TradeConf
            ' with Bytes2Struct.
            htTrdConf.Add("UserData", ClientServer.mdlCommon.Struct2Bytes(stTrdConf))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return htTrdConf
    End Function

    ''' <summary>
    ''' Fills empty or blank Name cells from the scrip master using each row's scrip code, working
    ''' on the DataTable under the process guard.
    ''' </summary>
    Public Sub UpdateScripName()
        Try
            EnterProcess(m_bInProcess, m_objProcessLock)
            For Each drTmp As DataRow In dt.Rows
                If drTmp("name").ToString.Trim = "" Then
                    drTmp("Name") = g_objScripMaster.GetSymbol(Conv2UInt(drTmp("scripcode")), "L")
                End If
            Next
            dt.AcceptChanges()
            m_bInProcess = False
        Catch ex As Exception
            ErrorLog(ex)
            m_bInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Looks for scrips whose Trades rows lack a name, lot size or multiplier, where ifnull makes
    ''' NULL count as missing. It then queues one UPDATE per distinct scrip code with the scrip
    ''' master's contract details and runs them together.
    ''' </summary>
    Public Sub UpdateScripDet()
        Try
            Dim strSQL As String = "SELECT DISTINCT ScripCode FROM Trades WHERE ifnull(Name,'')='' or ifnull(MktLot,0)=0 or ifnull(Multiplier,0)=0"
            Dim dtTmp As DataTable = SQLite.GetDataTable(strSQL)
            If Not dtTmp Is Nothing AndAlso dtTmp.Rows.Count > 0 Then
                ' The updates run through a separate clsSQLiteDB opened on "Books.db" in a folder
                ' made from the user ID and today's date as yyMMdd, not through the SQLite object
                ' used for the SELECT.
                Dim dbLocal As New clsSQLiteDB("Books.db", m_sUserID & "\" & GetDate.ToString("yyMMdd"))
                For Each dr As DataRow In dtTmp.Rows
                    Dim uiTok As UInt32 = Conv2UInt(dr("scripcode"))
                    Dim structContDet As ContDetails = g_objScripMaster.GetContDetails(uiTok)
                    ' Single quotes in text values are doubled so that names containing an
                    ' apostrophe do not break the SQL literal. Appending "" turns Nothing into an
                    ' empty string before Replace is called, and the expiry is formatted as
                    ' ddMMMyy.
                    strSQL = String.Format("UPDATE Trades SET Name='{0}', Symbol='{1}', Expiry='{2}', CPType='{3}', StrikePrice={4} , MktLot={5}, Multiplier={6} WHERE ScripCode={7}", _
                                        (structContDet.Name & "").Replace("'", "''"), (structContDet.Symbol & "").Replace("'", "''"), structContDet.Expiry.ToString("ddMMMyy"), (structContDet.CPType & "").Replace("'", "''"), structContDet.StrikePrice, structContDet.MktLot, structContDet.Multiplier, uiTok)
                    dbLocal.PrepareBulkQuery("Trades", strSQL)
                Next
                dbLocal.BulkQuery()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the latest ExchTradeTime in the DataTable as seconds since 1980; on an exception it
    ''' logs the error and returns 0.
    ''' </summary>
    Public Function GetMaxETTime() As Int32
        Try
            Dim dtTrdCnf As Date = Conv2Date(dt.Compute("Max(ExchTradeTime)", String.Empty))
            Return SecondsFrom1980(dtTrdCnf)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies a trade modification to the first row with the same order and trade IDs, replacing
    ''' its client code and trade time, and returns that row. Returns Nothing when no row matches or
    ''' an error occurs.
    ''' </summary>
    Public Function UpdForTrdModf(ByVal stTM As TrdModf) As DataRow
        Try
            EnterProcess(m_bInProcess, m_objProcessLock)
            Dim strFilter As String = "ExchOrderID='" & stTM.ExchOrdID & "' and ExchTradeID='" & stTM.ExchTradeID & "'"
            Dim rArr() As DataRow = dt.Select(strFilter)
            If rArr.Length > 0 Then
                rArr(0)("ClientCode") = stTM.NewClientCode
                rArr(0)("ExchTradeTime") = stTM.LastModfTime
                dt.AcceptChanges()
                m_bInProcess = False
                Return rArr(0)
            End If
            m_bInProcess = False
        Catch ex As Exception
            ErrorLog(ex)
            m_bInProcess = False
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates the table only if dt is Nothing, then adds one column per entry of the name, type
    ''' and size list.
    ''' </summary>
    Public Sub CreateDt()
        Try
            If dt Is Nothing Then dt = New DataTable("TradeBook")
            Dim dc As DataColumn
            Dim array(,) As Object = New Object(,) {{"ClientCode", GetType(String), 10}, _
                                                    {"ClientName", GetType(String), 50}, _
                                                    {"Exch", GetType(String), 1}, _
                                                    {"ExchType", GetType(String), 1}, _
                                                    {"ScripCode", GetType(Double), 10}, _
                                                    {"Name", GetType(String), 50}, _
                                                    {"BS", GetType(String), 1}, _
                                                    {"TradedQty", GetType(Int32), 4}, _
                                                    {"Rate", GetType(Single), 4}, _
                                                    {"OrgQty", GetType(Int32), 4}, _
                                                    {"PendQty", GetType(Int32), 4}, _
                                                    {"ExchOrderID", GetType(String), 20}, _
                                                    {"ExchTradeID", GetType(String), 20}, _
                                                    {"ExchTradeTime", GetType(DateTime), 8}, _
                                                    {"ETT", GetType(Int32), 4}, _
                                                    {"BrokerOrderID", GetType(ULong), 8}, _
                                                    {"AtMarket", GetType(String), 1}, _
                                                    {"WithSL", GetType(String), 1}, _
                                                    {"OrderReqCode", GetType(String), 10}, _
                                                    {"PreOpen", GetType(Int32), 4}, _
                                                    {"UserData", GetType(Object), 0}}
            ' The size value is used only for String columns, as MaxLength; for other types it is
            ' ignored.
            For i As Int32 = 0 To array.GetUpperBound(0)
                dc = New DataColumn
                dc.ColumnName = array(i, 0).ToString
                dc.DataType = CType(array(i, 1), System.Type)
                If dc.DataType Is GetType(String) Then dc.MaxLength = Conv2Int(array(i, 2))
                dt.Columns.Add(dc)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the CREATE TABLE statement only when Trades does not exist, so an existing table
    ''' keeps its current columns. This schema adds Segment, Symbol, Expiry, CPType, StrikePrice,
    ''' MktLot, Multiplier and ProdType, which the in-memory table lacks.
    ''' </summary>
    Public Sub CreateTradesTable()
        Try
            If SQLite.TableExists("Trades") = False Then
                Dim array(,) As Object = New Object(,) _
                                       {{"ClientCode", "Text"}, {"ClientName", "Text"}, {"Exch", "Text"}, {"ExchType", "Text"}, {"Segment", "Integer"}, _
                                      {"ScripCode", "Numeric"}, {"Name", "Text"}, {"Symbol", "Text"}, {"Expiry", "Text"}, {"CPType", "Text"}, _
                                       {"StrikePrice", "Real"}, {"MktLot", "Integer"}, {"Multiplier", "Real"}, {"BS", "Text"}, {"TradedQty", "Integer"}, _
                                       {"Rate", "Real"}, {"OrgQty", "Integer"}, {"PendQty", "Integer"}, {"ExchOrderID", "Text"}, _
                                       {"ExchTradeID", "Text"}, {"ExchTradeTime", "Integer"}, {"ETT", "Integer"}, {"BrokerOrderID", "Integer"}, _
                                       {"AtMarket", "Text"}, {"WithSL", "Text"}, {"OrderReqCode", "Text"}, {"PreOpen", "Text"}, {"ProdType", "Integer"}, {"UserData", "Blob"}}
                Dim sb As New Text.StringBuilder
                For i As Int32 = 0 To array.GetUpperBound(0)
                    ' Each entry becomes "[Name] Type,", for example "[ClientCode] Text,". The
                    ' trailing comma left after the last entry is removed before the list is
                    ' wrapped in parentheses.
                    sb.Append(String.Format("[{0}] {1},", array(i, 0), array(i, 1)))
                Next
                Dim strTmp As String = sb.ToString
                strTmp = strTmp.Substring(0, strTmp.Length - 1)
                Dim strSQL As String = "CREATE TABLE Trades (" & strTmp & ")"
                SQLite.ExecuteNonQuery(strSQL)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the DataTable from every distinct Trades row. It fills a clone of the current
    ''' schema and then swaps the dt reference, so readers never see a partly filled table. When the
    ''' query returns no rows, dt is left as it was.
    ''' </summary>
    Private Sub CreateLocalDT()
        Dim bHeld As Boolean = False
        Try
            Dim dtTradeBook As DataTable = SQLite.GetDataTable("SELECT DISTINCT * FROM Trades")
            If Not dtTradeBook Is Nothing AndAlso dtTradeBook.Rows.Count > 0 Then
                Dim tmpTradeBook As New DataTable
                EnterProcess(m_bInProcess, m_objProcessLock)
                ' bHeld records that the process guard was entered, so the Catch resets
                ' m_bInProcess only when this method set it and not when the SQLite read failed
                ' first.
                bHeld = True
                SyncLock dt
                    tmpTradeBook = dt.Clone
                End SyncLock
                For Each dr As DataRow In dtTradeBook.Rows
                    Dim drNew As DataRow = tmpTradeBook.Rows.Add
                    drNew("ClientCode") = dr("ClientCode")
                    drNew("ClientName") = dr("ClientName")
                    drNew("Exch") = dr("Exch")
                    drNew("ExchType") = dr("ExchType")
                    drNew("ScripCode") = dr("ScripCode")
                    drNew("Name") = dr("Name")
                    drNew("BS") = dr("BS")
                    drNew("TradedQty") = dr("TradedQty")
                    drNew("Rate") = dr("Rate")
                    drNew("OrgQty") = dr("OrgQty")
                    drNew("PendQty") = dr("PendQty")
                    drNew("ExchOrderID") = dr("ExchOrderID")
                    drNew("ExchTradeID") = dr("ExchTradeID")
                    ' The trade time is stored as an integer in SQLite and is turned back into a
                    ' DateTime here with secs2dt.
                    drNew("ExchTradeTime") = secs2dt(Conv2Int(dr("ExchTradeTime")))
                    drNew("ETT") = dr("ETT")
                    drNew("BrokerOrderID") = dr("BrokerOrderID")
                    drNew("AtMarket") = dr("AtMarket")
                    drNew("WithSL") = dr("WithSL")
                    drNew("OrderReqCode") = dr("OrderReqCode")
                    ' PreOpen was stored as "Y"/"N" text; comparing it with "Y" gives back a
                    ' Boolean for the column.
                    drNew("PreOpen") = Conv2Str(dr("PreOpen")) = "Y"
                    Dim objTC As New TradeConf
                    Dim byteTmp As Byte() = CType(dr("UserData"), Byte())
                    ' Rebuilds the original TradeConf from the bytes written by TrdConf2Dict, so
                    ' GetTrdConf works on rows loaded from the database.
                    drNew("UserData") = CType(ClientServer.mdlCommon.Bytes2Struct(byteTmp, objTC.GetType), TradeConf)
                Next
                SyncLock dt
                    dt = tmpTradeBook
                End SyncLock
                bHeld = False
                m_bInProcess = False
            End If

        Catch ex As Exception
            If bHeld Then m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ClearDT()
        Try
            dt.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ExecuteQuery(ByVal sSQL As String)
        Try
            SQLite.ExecuteNonQuery(sSQL)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only the rows with BS 'X' by filtering the default view into a new table with the same
    ''' name, empties the old table, and then points dt at the filtered copy.
    ''' </summary>
    Public Sub ClearTodaysTrades()
        Try
            dt.DefaultView.RowFilter = "BS='X'"
            Dim dtTmp As DataTable = dt.DefaultView.ToTable(dt.TableName)
            ClearDT()
            dt = dtTmp
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns every row except those with BS 'X'; if an error is raised, it returns an empty array
    ''' instead of Nothing.
    ''' </summary>
    Public Function GetAllTrades() As DataRow()
        Try
            Return dt.Select("BS<>'X'")
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    ''' <summary>
    ''' Sums quantity and quantity times rate separately for the B and S fills of one exchange
    ''' order, and then returns (sell amount minus buy amount) divided by the bought quantity. For
    ''' example, buys of 10 at 100 and sells of 10 at 105 give (1050 - 1000) / 10 = 5. Returns 0
    ''' when no row matches.
    ''' </summary>
    Public Function GetAvgTrdPr(ByVal EOI As String) As Single
        Try
            Dim rArr() As DataRow = dt.Select("ExchOrderID='" & EOI & "'")
            If rArr.Length > 0 Then
                Dim dbAmnt1 As Double, intQty1 As Int32
                Dim dbAmnt2 As Double, intQty2 As Int32
                For i As Int32 = 0 To rArr.Length - 1
                    If Conv2Str(rArr(i)("BS")) = "B" Then
                        intQty1 += Conv2Int(rArr(i)("TradedQty"))
                        dbAmnt1 += (Conv2Dbl(rArr(i)("TradedQty")) * Conv2Dbl(rArr(i)("Rate")))
                    ElseIf Conv2Str(rArr(i)("BS")) = "S" Then
                        intQty2 += Conv2Int(rArr(i)("TradedQty"))
                        dbAmnt2 += (Conv2Dbl(rArr(i)("TradedQty")) * Conv2Dbl(rArr(i)("Rate")))
                    End If
                Next
                Return CType(((dbAmnt2 - dbAmnt1) / intQty1), Single)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs in SQLite on the distinct Trades rows. The inner query groups by client, contract and
    ''' product type and sums quantity and value for 'X', 'B' and 'S' rows, where value is TradedQty
    ''' × Rate × MktLot. The outer query divides each value by quantity × MktLot to get a rate, with
    ''' 0 when the quantity is 0. For example, buying 2 at 100 and selling 1 at 110 with MktLot 50
    ''' gives BuyVal 10000, SellVal 5500, NetQty 1, NetVal 4500 and NetRate 90. The IDNet columns
    ''' leave out the 'X' rows. Returns Nothing when there are no rows or an error occurs.
    ''' </summary>
    Public Function BuildNetPosn() As DataTable
        Try

            Dim strSQL As String = "SELECT ClientCode, ClientName, Exch, ExchType, Segment, ScripCode, Name, Symbol, Expiry, CPType" & _
                                    "     , StrikePrice, MktLot, Multiplier, ProdType" & _
                                    "     , BfdQty, CASE WHEN BfdQty=0 THEN 0.00 ELSE BfdVal/(BfdQty*MktLot) END BfdRate, BfdVal " & _
                                    "     , BuyQty, CASE WHEN BuyQty=0 THEN 0.00 ELSE BuyVal/(BuyQty*MktLot) END BuyRate, BuyVal " & _
                                    "     , SellQty, CASE WHEN SellQty=0 THEN 0.00 ELSE SellVal/(SellQty*MktLot) END SellRate, SellVal " & _
                                    "     , BfdQty+BuyQty-SellQty as NetQty" & _
                                    ", CASE WHEN BfdQty+BuyQty-SellQty=0 THEN 0.00 ELSE " & _
                                    "          (BfdVal+BuyVal-SellVal)/((BfdQty+BuyQty-SellQty)*MktLot) END NetRate" & _
                                    ", BfdVal+BuyVal-SellVal as NetVal" & _
                                    "     , BuyQty-SellQty as IDNetQty" & _
                                    ", CASE WHEN BuyQty-SellQty=0 THEN 0.00 ELSE " & _
                                    "          (BuyVal-SellVal)/((BuyQty-SellQty)*MktLot) END IDNetRate" & _
                                    ", BuyVal-SellVal as IDNetVal " & _
                                    " FROM (SELECT ClientCode, ClientName, Exch, ExchType, Segment, ScripCode, Name, Symbol, Expiry, CPType" & _
                                    "     , StrikePrice, MktLot, Multiplier, ProdType" & _
                                    ", sum(CASE WHEN BS='X' THEN TradedQty ELSE 0 END) as BfdQty " & _
                                    "     , sum(CASE WHEN BS='X' THEN TradedQty*Rate*MktLot ELSE 0 END) as BfdVal" & _
                                    "     , sum(CASE WHEN BS='B' THEN TradedQty ELSE 0 END) as BuyQty" & _
                                    "     , sum(CASE WHEN BS='B' THEN TradedQty*Rate*MktLot ELSE 0 END) as BuyVal" & _
                                    "     , sum(CASE WHEN BS='S' THEN TradedQty ELSE 0 END) as SellQty" & _
                                    "     , sum(CASE WHEN BS='S' THEN TradedQty*Rate*MktLot ELSE 0 END) as SellVal" & _
                                    "  FROM (SELECT DISTINCT * FROM Trades) t1  " & _
                                    "  GROUP BY ClientCode, ClientName, Exch, ExchType, Segment, ScripCode, Name, Symbol, Expiry, CPType" & _
                                    "         , StrikePrice, MktLot, Multiplier, ProdType) as T"

            Dim dtNetPosn As DataTable = SQLite.GetDataTable(strSQL)
            If Not dtNetPosn Is Nothing AndAlso dtNetPosn.Rows.Count > 0 Then Return dtNetPosn
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds a row by order ID, trade ID, client and scrip and returns the TradeConf held in its
    ''' UserData. When nothing matches or an error occurs, it returns a new, empty TradeConf rather
    ''' than Nothing.
    ''' </summary>
    Public Function GetTrdConf(ByVal sEOI As String, ByVal sETI As String, ByVal sClCd As String, ByVal iToken As Integer) As TradeConf
        Try
            Dim strFilter As String = String.Format("ExchOrderID='{0}' and ExchTradeID='{1}' and ClientCode='{2}' and ScripCode={3}", sEOI, sETI, sClCd, iToken)
            Dim drArr() As DataRow = dt.Select(strFilter)
            If drArr.Length > 0 Then
                Return CType(drArr(0)("UserData"), TradeConf)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New TradeConf
    End Function

End Class
