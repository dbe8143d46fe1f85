' Keeps an in-memory DataTable trade book, set up through clsReports with a user ID and a file
' name, where each row follows one trade request from submission to the exchange's final reply. A
' row is created either from a trade confirmation or from a placed request. Later replies find the
' row through DataTable.Select filters on LocalTradeID, BrokerTradeID or ExchTradeID plus its
' current status text, and move it through statuses such as Sent to Broker, Received by Broker,
' Sent to ExchConn, Received by Exchange, and Placed, Modified, Cancelled or Rejected. The adding
' and updating methods call EnterProcess with a shared busy flag and lock, and reset the flag
' before they return or after an exception. They write both the row and the TradeRequest held in
' its userdata column. UpdateBeforeModifyCancel saves a row's status, quantity and broker ID in
' the Old columns, and GetBackEarlierTradeValues copies them back when a modify or cancel is
' rejected.
Option Explicit On

Imports ClassLibrary
Imports GalneVex.Custom
Imports GalneVex.Custom.eOrderType
Imports GalneVex.Custom.ExchSegment
Imports Neutrino.mdlCommon1


Public Class clsTradeHistoryBook
    Inherits clsReports

    ''' <summary>
    ''' Set by the place/modify Add and by each update method when its filter matches. Add from a
    ''' TradeConf does not set it, and a failed match leaves the earlier row in place.
    ''' </summary>
    Private m_LastUpdatedRow As DataRow
    Public ReadOnly Property LastUpdatedRow() As DataRow
        Get
            Return m_LastUpdatedRow
        End Get
    End Property

    ''' <summary>
    ''' Busy flag passed by reference to EnterProcess together with m_oProcessLock; each method that
    ''' enters resets it before every return and in its Catch block.
    ''' </summary>
    Dim m_bInProcess As Boolean = False
    Private ReadOnly m_oProcessLock As New Object

    ''' <summary>
    ''' After the base class gets the user ID and the TradeHistoryBook.dat name, CreateDt builds the
    ''' schema. It keeps an existing dt and only creates a new TradeBook table when dt is Nothing.
    ''' </summary>
    Public Sub New(ByVal sUserID As String)
        MyBase.New(sUserID, "TradeHistoryBook.dat")
        CreateDt()
    End Sub

    ''' <summary>
    ''' Appends a row built from a trade confirmation. Confirmations whose OrderType is DisclosedQty
    ''' are skipped entirely, without taking the lock.
    ''' </summary>
    Public Sub Add(ByVal stTrdConf As TradeConf)
        'Only addition to trade book is done. Status updation is done by update functions.
        Dim NewOrd As DataRow
        Dim dtTime As Date

        Try
            If stTrdConf.OrderType <> eOrderType.DisclosedQty Then
                EnterProcess(m_bInProcess, m_oProcessLock)
                dtTime = GetDate()

                ' Rows.Add() with no arguments creates an empty row and attaches it at once, so
                ' every column below is filled on a row that is already in the table.
                NewOrd = dt.Rows.Add()
                NewOrd("ClientCode") = stTrdConf.ClientCode
                NewOrd("Exch") = GetExch(stTrdConf.Segment)
                NewOrd("ExchType") = GetExchType(stTrdConf.Segment)
                NewOrd("ScripCode") = stTrdConf.Token

                ' Appending an empty string turns a Nothing SecID into "", so both a missing and
                ' an empty SecID fall back to the scrip master symbol for the token.
                If stTrdConf.SecID & "" <> String.Empty Then
                    NewOrd("Name") = stTrdConf.SecID
                Else
                    NewOrd("Name") = g_objScripMaster.GetSymbol(stTrdConf.Token, "L")
                End If

                ' Only the first character of GetOrderType's text is kept for BS. An empty text
                ' makes Substring throw, and the Catch below logs it.
                NewOrd("BS") = GetOrderType(stTrdConf.OrderType).Substring(0, 1)
                NewOrd("TradedQty") = stTrdConf.TrdQty
                NewOrd("Rate") = stTrdConf.TrdPrice
                NewOrd("OrgQty") = stTrdConf.OrderQty
                NewOrd("PendQty") = stTrdConf.PendQty

                ' For the three cash segments, the exchange order and trade IDs come from the
                ' confirmation's IM fields; all other segments use ExchOrderID and ExchTradeID.
                If stTrdConf.Segment = NSECash OrElse stTrdConf.Segment = BSECash OrElse stTrdConf.Segment = MCXSXCASH Then
                    NewOrd("ExchOrderID") = stTrdConf.IMOrderID
                    NewOrd("ExchTradeID") = stTrdConf.IMTradeID
                Else
                    NewOrd("ExchOrderID") = stTrdConf.ExchOrderID
                    NewOrd("ExchTradeID") = stTrdConf.ExchTradeID
                End If

                NewOrd("ExchTradeTime") = stTrdConf.ExchTradeTime
                NewOrd("BrokerOrderID") = stTrdConf.BrokerOrderID
                ' AtMarket and WithSL are stored as "Y"/"N" strings; GetTradeDet turns them back
                ' into Booleans by comparing them with "Y".
                If stTrdConf.AtMarket = True Then
                    NewOrd("AtMarket") = "Y"
                Else
                    NewOrd("AtMarket") = "N"
                End If

                If stTrdConf.WithSL = True Then
                    NewOrd("WithSL") = "Y"
                Else
                    NewOrd("WithSL") = "N"
                End If

                NewOrd("OrderReqCode") = stTrdConf.OrderRequesterCode
                NewOrd("PreOpen") = stTrdConf.PreOpen
                NewOrd("BrokerTradeID") = stTrdConf.BrokerReqID
                ' Status is never set on a confirmation row and LocalTradeId is 0, so the filters
                ' that require Status='Sent to Broker' or a matching LocalTradeID do not pick this
                ' row up.
                NewOrd("LocalTradeId") = 0
                NewOrd("RequestType") = stTrdConf.ReqType
                NewOrd("OldTrdQty") = 0
                NewOrd("Reason") = ""

                NewOrd("ExchReplyCode") = 0
                NewOrd("ExchErrorCode") = 0
                NewOrd("ExchReasonCode") = 0

                NewOrd("NNFField") = stTrdConf.NNFField
                NewOrd("ECIP") = stTrdConf.ECIP

                NewOrd("userdata") = mdlCommon1.Conf2TrdPkt(stTrdConf)

                ' AcceptChanges commits the new row so its row state becomes Unchanged.
                dt.AcceptChanges()

                m_bInProcess = False
            End If
        Catch ex As Exception
            ' A failure after Rows.Add leaves the partly filled row in the table; the flag is
            ' still cleared and the error is only logged.
            m_bInProcess = False
            ErrorLog(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' A Place request appends a new Sent to Broker row and returns it. Any other request type
    ''' rewrites the row whose BrokerTradeID equals the packet's OldBrokerTradeID and returns that
    ''' row. Returns Nothing when no row matches or an error occurs.
    ''' </summary>
    Public Function Add(ByVal stOrderPacket As TradePacket, ByVal OrdReq As GalneVex.Custom.TradeRequest) As DataRow
        'Only addition to trade book is done. Status updation is done by update functions.
        Dim NewOrd As DataRow, dtTime As Date
        Dim stFilter As String
        Dim drOrder As DataRow()

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            dtTime = GetDate()

            ' Only Place creates a row; modify and cancel reuse the existing one, so the book
            ' keeps a single row per order.
            If stOrderPacket.ReqType = eRequestType.Place Then
                NewOrd = dt.Rows.Add()
                m_LastUpdatedRow = NewOrd
                NewOrd("ClientCode") = stOrderPacket.TradePlacedFor
                NewOrd("Exch") = GetExch(stOrderPacket.Segment)
                NewOrd("ExchType") = GetExchType(stOrderPacket.Segment)
                NewOrd("ScripCode") = stOrderPacket.Token
                NewOrd("Name") = g_objScripMaster.GetSymbol(stOrderPacket.Token, "L")
                NewOrd("BS") = GetOrderType(stOrderPacket.TrdReqType).Substring(0, 1)
                NewOrd("OrgQty") = stOrderPacket.TradeQty
                NewOrd("Rate") = stOrderPacket.TrdPrice
                NewOrd("SLTrgrd") = "N" 'Default New SL order is not triggered.
                NewOrd("TradedQty") = 0 'New Odr Not traded
                NewOrd("AvgTrdRate") = 0 'New Odr Not traded
                NewOrd("Status") = "Sent to Broker"
                ' PendQty starts at the full order quantity: an order for 100 gives TradedQty 0,
                ' AvgTrdRate 0 and PendQty 100.
                NewOrd("PendQty") = stOrderPacket.TradeQty
                NewOrd("BrokerTradeId") = OrdReq.BrokerTradeID
                NewOrd("OrderReqCode") = stOrderPacket.TradePlacedBy
                NewOrd("LocalTradeId") = stOrderPacket.LocalReqID
                NewOrd("LocalTradeTime") = stOrderPacket.LocalReqTime
                NewOrd("RequestType") = stOrderPacket.ReqType
                NewOrd("OldTrdQty") = 0
                NewOrd("Reason") = ""
                NewOrd("ExchReplyCode") = 0
                NewOrd("ExchErrorCode") = 0
                NewOrd("ExchReasonCode") = 0
                NewOrd("AfterHours") = "N"
                NewOrd("AHProcess") = "N"
                NewOrd("ProdType") = OrdReq.ProdType
                ' The PreOpen column is Int32, so the Boolean is stored as 1 or 0.
                If OrdReq.PreOpen = True Then
                    NewOrd("PreOpen") = 1
                Else
                    NewOrd("PreOpen") = 0
                End If
                NewOrd("TimeInForce") = OrdReq.TimeInForce
                NewOrd("NNFField") = OrdReq.NNFField
                NewOrd("ECIP") = OrdReq.ECIP
                ' The request object itself goes into userdata. The update methods read it back,
                ' change its Status and IDs along with the row, and store it again.
                NewOrd("userdata") = OrdReq
                dt.AcceptChanges()

                m_bInProcess = False
                Return NewOrd
            End If

            'No need to update row for Order. Trade Status chnages to 'Sent to brokerTerm by Users due to modi/can repid from terminal.
            stFilter = "BrokerTradeID ='" & stOrderPacket.OldBrokerTradeID & "'"
            ' If several rows share the old broker trade ID, only the first one returned by Select
            ' is rewritten.
            drOrder = dt.Select(stFilter)
            If drOrder.Length > 0 Then
                With drOrder(0)
                    m_LastUpdatedRow = drOrder(0)
                    ' TradedQty and PendQty both take the packet's new TradeQty. LastExchTime is
                    ' reset to a fixed early date until UpdateConfByExch sets it from the exchange
                    ' reply.
                    drOrder(0)("TradedQty") = stOrderPacket.TradeQty
                    drOrder(0)("PendQty") = stOrderPacket.TradeQty
                    drOrder(0)("Rate") = stOrderPacket.TrdPrice
                    drOrder(0)("Status") = "Sent to Broker"
                    drOrder(0)("BrokerTradeId") = OrdReq.BrokerTradeID
                    drOrder(0)("BrokerTradeTime") = dtTime
                    drOrder(0)("ExchOrderId") = stOrderPacket.OldOrderNumber
                    drOrder(0)("LastExchTime") = DateSerial(1900, 1, 1)
                    drOrder(0)("OrderReqCode") = stOrderPacket.TradePlacedBy
                    drOrder(0)("LocalTradeId") = stOrderPacket.LocalReqID
                    drOrder(0)("LocalTradeTime") = stOrderPacket.LocalReqTime
                    drOrder(0)("RequestType") = stOrderPacket.ReqType
                    drOrder(0)("NNFField") = OrdReq.NNFField
                    drOrder(0)("ECIP") = OrdReq.ECIP
                    drOrder(0)("userdata") = OrdReq
                    dt.AcceptChanges()

                    m_bInProcess = False
                    Return drOrder(0)
                End With
            End If
            ' Reached for a non-Place request whose old broker trade ID is not in the book.
            m_bInProcess = False
            Return Nothing

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return Nothing
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Fills the Name of each row whose name is empty or only whitespace, looking up the symbol by
    ''' the Double ScripCode converted to an unsigned integer. A DBNull name counts as empty because
    ''' its ToString is empty. Rows that already have a name are untouched.
    ''' </summary>
    Public Sub UpdateScripName()
        Dim drCur As DataRow
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            For Each drCur In dt.Rows
                If drCur("name").ToString.Trim = "" Then
                    drCur("Name") = g_objScripMaster.GetSymbol(Conv2UInt(drCur("scripcode")), "L")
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
    ''' Builds the column schema from the header array. Only String columns get a MaxLength, so the
    ''' lengths given for numeric, date and Object columns have no effect.
    ''' </summary>
    Public Sub CreateDt()
        Try
            ' A second call on the same table would add column names that already exist;
            ' Columns.Add rejects these, and the Catch logs the exception.
            If dt Is Nothing Then
                dt = New System.Data.DataTable("TradeBook")
            End If

            ' Each entry is name, type and length. Other methods use different letter case, such
            ' as "userdata" and "LocaltradeID". DataTable resolves these case-insensitively, so
            ' renaming a column here breaks those lookups.
            Dim header As Object(,) = New Object(,) _
                    {{"ClientCode", GetType(System.String), 10}, _
                     {"Exch", GetType(System.String), 1}, _
                     {"ExchType", GetType(System.String), 1}, _
                     {"ScripCode", GetType(System.Double), 10}, _
                     {"Name", GetType(System.String), 50}, _
                     {"BS", GetType(System.String), 1}, _
                     {"TradedQty", GetType(System.Int32), 4}, _
                     {"Rate", GetType(System.Single), 4}, _
                     {"OrgQty", GetType(System.Int32), 4}, _
                     {"PendQty", GetType(System.Int32), 4}, _
                     {"ExchOrderID", GetType(System.String), 20}, _
                     {"ExchTradeID", GetType(System.String), 20}, _
                     {"ExchTradeTime", GetType(System.DateTime), 8}, _
                     {"ETT", GetType(System.Int32), 4}, _
                     {"BrokerOrderID", GetType(System.UInt64), 8}, _
                     {"AtMarket", GetType(System.String), 1}, _
                     {"WithSL", GetType(System.String), 1}, _
                     {"OrderReqCode", GetType(System.String), 10}, _
                     {"PreOpen", GetType(System.Int32), 4}, _
                     {"Status", GetType(System.String), 35}, _
                     {"BrokerTradeID", GetType(System.UInt64), 4}, _
                     {"BrokerTradeTime", GetType(System.DateTime), 8}, _
                     {"LastExchTime", GetType(System.DateTime), 8}, _
                     {"LocalTradeID", GetType(System.Int32), 4}, _
                     {"LocalTradeTime", GetType(System.DateTime), 8}, _
                     {"RequestType", GetType(System.Int32), 4}, _
                     {"Reason", GetType(System.String), 100}, _
                     {"ExchReplyCode", GetType(System.Int32), 4}, _
                     {"ExchErrorCode", GetType(System.Int32), 4}, _
                     {"ExchReasonCode", GetType(System.Int32), 4}, _
                     {"OldTrdStatus", GetType(System.String), 35}, _
                     {"OldTrdQty", GetType(System.Int32), 4}, _
                     {"OldBrokerTradeID", GetType(System.UInt64), 8}, _
                     {"OldTrade", GetType(System.Object), 0}, _
                     {"UserData", GetType(System.Object), 0}, _
                     {"TerminalID", GetType(System.String), 10}, _
                     {"NNFField", GetType(System.Int64), 0}, _
                     {"ECIP", GetType(System.String), 8}, _
                     {"SLTrgrd", GetType(System.String), 1}, _
                     {"AvgTrdRate", GetType(System.Single), 4}, _
                     {"AfterHours", GetType(System.String), 1}, _
                     {"AHProcess", GetType(System.String), 1}, _
                     {"ProdType", GetType(System.Int32), 4}, _
                     {"TimeInForce", GetType(System.Int32), 4} _
                     }

            Dim rowIndex As Int32 = 0
            ' GetUpperBound gives the last index, so the loop is inclusive; the 44 entries run
            ' from 0 to 43.
            Dim rowCount As Int32 = header.GetUpperBound(0)

            For rowIndex = 0 To rowCount
                Dim column As New DataColumn()
                column.ColumnName = header(rowIndex, 0).ToString()
                column.DataType = CType(header(rowIndex, 1), System.Type)

                ' MaxLength is checked on assignment, so setting a ClientCode longer than 10
                ' characters in Add throws, and the error is logged there.
                If column.DataType Is GetType(System.String) Then
                    column.MaxLength = Conv2Int(header(rowIndex, 2))
                End If

                dt.Columns.Add(column)
            Next rowIndex
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes all rows but keeps the columns and the table object.
    ''' </summary>
    Public Sub ClearDT()
        Try
            dt.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces dt with a new table that holds only the rows whose BS is "X", with the same name
    ''' and schema. The copy is taken before ClearDT empties the old table.
    ''' </summary>
    Public Sub ClearTodaysTrades()
        Try
            ' The filter stays set on the old table's DefaultView; the replacement table starts
            ' with its own unfiltered view.
            dt.DefaultView.RowFilter = "BS='X'"
            ' ToTable copies the filtered rows into a separate table, so clearing the old table
            ' afterwards does not remove them.
            Dim dtTradesRcdToday As DataTable = dt.DefaultView.ToTable(dt.TableName)
            ClearDT()
            dt = dtTradesRcdToday
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Select with no filter returns every row. An empty array, not Nothing, is returned if it
    ''' throws.
    ''' </summary>
    Public Function GetAllTrades() As DataRow()
        Try
            Return dt.Select
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    ''' <summary>
    ''' Reads the broker trade ID, the at-market and stop-loss flags and the status from the first
    ''' row with the given ExchTradeID. When no row matches, the ByRef arguments keep the caller's
    ''' values.
    ''' </summary>
    Public Sub GetTradeDet(ByVal sExchTradeID As String, ByRef lBOI As Int64, ByRef bAtMkt As Boolean, ByRef bWithSL As Boolean, Optional ByRef sCurrStatus As String = "")
        Dim drTmp() As DataRow, sFilter As String
        Try
            sFilter = "ExchTradeID='" & sExchTradeID & "'"
            drTmp = dt.Select(sFilter)
            If (Not drTmp Is Nothing) AndAlso drTmp.Length > 0 Then
                lBOI = Conv2Lng(drTmp(0)("BrokerTradeID"))
                bAtMkt = (drTmp(0)("AtMarket").ToString = "Y")
                bWithSL = (drTmp(0)("WithSL").ToString = "Y")
                sCurrStatus = drTmp(0)("Status").ToString
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves Status, TradedQty and BrokerTradeId into the Old columns, and the row itself into
    ''' OldTrade, so that GetBackEarlierTradeValues can restore them if a modify or cancel is
    ''' rejected. It does not call AcceptChanges, so the row stays Modified until a later update
    ''' commits it.
    ''' </summary>
    Public Sub UpdateBeforeModifyCancel(ByVal OrdPkt As TradePacket)
        Dim sFilter As String, drCurOrder() As DataRow

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            sFilter = "ExchTradeID=" & OrdPkt.OldTrdNumber & " and ExchOrderID='" & OrdPkt.OldOrderNumber & "' and BrokerTradeID=" & OrdPkt.OldBrokerTradeID

            ' Only the first row that matches all three old IDs is saved; when none matches, the
            ' Old columns keep whatever they held before.
            drCurOrder = dt.Select(sFilter)
            If drCurOrder.Length > 0 Then
                With drCurOrder(0)
                    .Item("OldTrdStatus") = .Item("Status")
                    .Item("OldTrdQty") = .Item("TradedQty")
                    .Item("OldBrokerTradeId") = .Item("BrokerTradeId")
                    .Item("OldTrade") = drCurOrder(0)
                End With
            End If
            m_bInProcess = False

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks a request Failed to Send to Broker, matching on LocalTradeID and ClientCode. Returns
    ''' CreateMsgStr's text, or an empty string when nothing matches or an error occurs.
    ''' </summary>
    Public Function FailedToSendToBroker(ByVal stTER As GalneVex.Custom.TradeRequest) As String
        'No update status is done when order is added.
        Dim sFilter As String, drCurOrder() As DataRow
        Dim stOrdReq As GalneVex.Custom.TradeRequest

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            ' The status must still be Sent to Broker, so a request that was already acknowledged
            ' or failed is left unchanged.
            sFilter = "LocalTradeID='" & stTER.LocalTradeID.ToString & _
                "' AND ClientCode='" & stTER.ClientCode & "' AND Status='Sent to Broker'"

            drCurOrder = dt.Select(sFilter)

            ' GetUpperBound(0) is -1 for an empty result, so this test means at least one row
            ' matched.
            If drCurOrder.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drCurOrder(0)
                ' BeginEdit holds back row events and validation until EndEdit, so the status and
                ' userdata changes are applied as a single edit.
                drCurOrder(0).BeginEdit()
                stOrdReq = CType(drCurOrder(0)("userdata"), GalneVex.Custom.TradeRequest)

                drCurOrder(0)("Status") = "Failed to Send to Broker"
                stOrdReq.Status = "Failed to Send to Broker"
                ' Assigning the request back keeps userdata up to date even if CType returned a
                ' copy, as it does for a structure.
                drCurOrder(0)("userdata") = stOrdReq

                drCurOrder(0).EndEdit()
                dt.AcceptChanges()

                m_bInProcess = False
                Return CreateMsgStr(stTER)
            End If

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        Finally

        End Try
        ' Reached both when nothing matched and after an exception; resetting the flag here covers
        ' both paths.
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Moves a Sent to Broker row to Received by Broker and records the broker's trade ID and time
    ''' on both the row and its request. dr1 is set only when a row matches; otherwise the caller's
    ''' value is kept.
    ''' </summary>
    Public Function UpdateRecdByBroker(ByVal stRecd As TradeReqConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Dim sFilter As String, drCurOrder() As DataRow
        Dim stOrdReq As GalneVex.Custom.TradeRequest
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            sFilter = "LocaltradeID='" & stRecd.LocalTradeID.ToString & _
                "' AND ClientCode='" & stRecd.ClientCode & "' AND Status='Sent to Broker'"

            drCurOrder = dt.Select(sFilter)

            If drCurOrder.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drCurOrder(0)
                dr1 = drCurOrder(0)
                drCurOrder(0).BeginEdit()
                stOrdReq = CType(drCurOrder(0)("userdata"), GalneVex.Custom.TradeRequest)

                ' UpdateTradeError, UpdateRecdByExch and UpdateConfByExch look rows up by
                ' BrokerTradeID, so writing the broker's value here lets their replies find this
                ' row.
                drCurOrder(0)("BrokerTradeId") = stRecd.BrokerTradeID
                drCurOrder(0)("BrokerTradeTime") = stRecd.BrokerTradeTime
                drCurOrder(0)("Status") = "Received by Broker"

                stOrdReq.BrokerTradeID = stRecd.BrokerTradeID
                stOrdReq.BrokerTradeTime = stRecd.BrokerTradeTime
                stOrdReq.Status = "Received by Broker"
                drCurOrder(0)("userdata") = stOrdReq

                drCurOrder(0).EndEdit()
                dt.AcceptChanges()

                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd)
            End If

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        Finally

        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Handles a broker error for a request that has not yet reached the exchange, searching among
    ''' the three pre-exchange statuses. Returns "Order Error." when no row matches and an empty
    ''' string after an exception.
    ''' </summary>
    Public Function UpdateTradeError(ByVal stRecd As TradeReqConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        'No update status is done when order is added.
        Dim sFilter As String, drCurOrder() As DataRow
        Dim stOrdReq As GalneVex.Custom.TradeRequest
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            sFilter = "BrokerTradeId='" & stRecd.BrokerTradeID.ToString & _
                "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Sent to ExchConn' OR Status='Received by Broker')"

            drCurOrder = dt.Select(sFilter)
            ' If the broker trade ID finds nothing, the same statuses are searched by
            ' LocalTradeID, so the row is found whether or not its BrokerTradeId already holds the
            ' broker's value.
            If IsNothing(drCurOrder) OrElse drCurOrder.Length = 0 Then
                sFilter = "LocalTradeID='" & stRecd.LocalTradeID.ToString & _
                "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Sent to ExchConn' OR Status='Received by Broker')"
                drCurOrder = dt.Select(sFilter)
            End If

            If drCurOrder.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drCurOrder(0)
                dr1 = drCurOrder(0)
                stOrdReq = CType(drCurOrder(0)("userdata"), GalneVex.Custom.TradeRequest)

                drCurOrder(0).BeginEdit()
                ' A failed modify or cancel is not marked rejected. The status, quantity and
                ' broker ID saved by UpdateBeforeModifyCancel are restored, so the order shows its
                ' state from before the change. Place and any other request type take the Else
                ' branch.
                If stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel Then
                    GetBackEarlierTradeValues(drCurOrder(0), stOrdReq)
                Else
                    drCurOrder(0)("Status") = "Rejected by Broker"
                    drCurOrder(0)("Reason") = stRecd.Msg

                    stOrdReq.Status = "Rejected by Broker"
                    stOrdReq.Msg = stRecd.Msg
                End If
                drCurOrder(0)("userdata") = stOrdReq

                drCurOrder(0).EndEdit()
                dt.AcceptChanges()

                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd)
            End If

            m_bInProcess = False
            ' With no matching row this fixed text is returned; an exception instead falls through
            ' to the empty string at the end.
            Return "Order Error."

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        Finally

        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Restores Status and TradedQty from the Old columns, and BrokerTradeId as well unless bChgBOI
    ''' is False, then copies status, quantity, Rate and broker ID into the request. Rate has no
    ''' saved copy, so the request gets the row's current Rate. For example, OldTrdStatus Placed
    ''' with OldTrdQty 100 gives Status Placed, TradedQty 100 and TrdReq.Qty 100. It runs inside the
    ''' caller's edit and takes no lock.
    ''' </summary>
    Public Sub GetBackEarlierTradeValues(ByRef dr As DataRow, ByRef TrdReq As GalneVex.Custom.TradeRequest, Optional ByVal bChgBOI As Boolean = True)
        Try
            With dr
                .Item("Status") = .Item("OldtrdStatus")
                .Item("TradedQty") = .Item("OldTrdQty")

                If bChgBOI Then .Item("BrokerTradeId") = .Item("OldBrokerTradeId")
                TrdReq.Status = .Item("Status").ToString
                ' CInt and CULng throw on a DBNull value; the Catch logs the error, and the
                ' request keeps the fields already copied.
                TrdReq.Qty = CInt(.Item("tradedQty"))
                TrdReq.TrdPrice = CSng(.Item("Rate"))
                TrdReq.BrokerTradeID = CULng(.Item("BrokerTradeID"))

            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the RMS check result to a row that is Sent to Broker or Received by Broker. Status 0
    ''' moves it to Sent to ExchConn; status 1 records only the broker ID and time; any other value
    ''' rejects it. Returns CreateMsgStr's text on a match, otherwise an empty string.
    ''' </summary>
    Public Function UpdateChkdByRMS(ByVal stRecd As TradeReqConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Dim sFilter As String, drCurOrder() As DataRow
        Dim stOrdReq As GalneVex.Custom.TradeRequest
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            sFilter = "LocalTradeID='" & stRecd.LocalTradeID.ToString & _
                "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Received by Broker')"

            drCurOrder = dt.Select(sFilter)

            If drCurOrder.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drCurOrder(0)
                dr1 = drCurOrder(0)

                drCurOrder(0).BeginEdit()
                stOrdReq = CType(drCurOrder(0)("userdata"), GalneVex.Custom.TradeRequest)

                drCurOrder(0)("BrokerTradeId") = stRecd.BrokerTradeID
                drCurOrder(0)("BrokerTradeTime") = stRecd.BrokerTradeTime

                stOrdReq.BrokerTradeID = stRecd.BrokerTradeID
                stOrdReq.BrokerTradeTime = stRecd.BrokerTradeTime

                If stRecd.Status = 0 Then
                    drCurOrder(0)("Status") = "Sent to ExchConn"
                    stOrdReq.Status = "Sent to ExchConn"
                ElseIf stRecd.Status = 1 Then

                Else
                    ' Any value other than 0 or 1, for example 2, rejects the request. For a
                    ' modify or cancel, the restore that follows replaces the rejected status with
                    ' the earlier one, leaving Reason and the request's Msg as the only record of
                    ' the rejection.
                    drCurOrder(0)("Status") = "Rejected by Broker"
                    drCurOrder(0)("Reason") = stRecd.Msg

                    stOrdReq.Status = "Rejected by Broker"
                    stOrdReq.Msg = stRecd.Msg

                    If stRecd.ReqType <> eRequestType.Place Then
                        GetBackEarlierTradeValues(drCurOrder(0), stOrdReq)
                    End If
                End If
                drCurOrder(0)("userdata") = stOrdReq

                drCurOrder(0).EndEdit()
                dt.AcceptChanges()

                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd)
            End If

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        Finally

        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Marks the row Received by Exchange once the exchange acknowledges it, matching on
    ''' BrokerTradeID and ClientCode among the in-flight statuses. For a cancel, Fully Executed and
    ''' Partly Executed rows also match, so a cancel acknowledged on a Partly Executed row moves it
    ''' to Received by Exchange.
    ''' </summary>
    Public Function UpdateRecdByExch(ByVal stRecd As TradeReqConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Dim sFilter As String, drCurOrder() As DataRow
        Dim stOrdReq As GalneVex.Custom.TradeRequest
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            sFilter = "BrokerTradeID='" & stRecd.BrokerTradeID.ToString & _
            "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to ExchConn' OR Status='Sent to Exchange'" & _
            " OR Status='Frozen' OR Status='Sent to Broker' OR Status='Placed' OR Status = 'Modified' OR Status='StopLoss Triggered'"

            If stRecd.ReqType = eRequestType.Cancel Then
                sFilter &= " OR Status='Fully Executed' OR Status='Partly Executed'"
            End If
            ' The closing parenthesis is added only after the optional executed statuses, so the
            ' whole OR list stays in one group that is ANDed with the ID and client checks.
            sFilter &= ")"

            drCurOrder = dt.Select(sFilter)

            If drCurOrder.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drCurOrder(0)
                dr1 = drCurOrder(0)

                drCurOrder(0).BeginEdit()
                stOrdReq = CType(drCurOrder(0)("userdata"), GalneVex.Custom.TradeRequest)

                drCurOrder(0)("BrokerTradeId") = stRecd.BrokerTradeID
                drCurOrder(0)("BrokerTradeTime") = stRecd.BrokerTradeTime
                drCurOrder(0)("Status") = "Received by Exchange"

                stOrdReq.BrokerTradeID = stRecd.BrokerTradeID
                stOrdReq.BrokerTradeTime = stRecd.BrokerTradeTime
                stOrdReq.Status = "Received by Exchange"

                drCurOrder(0)("userdata") = stOrdReq

                drCurOrder(0).EndEdit()
                dt.AcceptChanges()

                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd)
            End If

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        Finally

        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies the exchange's final reply. MsgMsgReplyConf sets Placed, Modified or Cancelled
    ''' according to the request type. MsgMsgReplyFailure sets Rejected By Exchange and rolls back a
    ''' modify or cancel. MsgMsgReplyNotConf returns the row to Received by Exchange. It also
    ''' records quantity, price, time and, on first confirmation, the BrokerOrderId.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As TrdExchConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        'No update status is done when order is added.
        Dim sFilter As String, drCurOrder() As DataRow, iOldQty As Int32
        Dim stOrdReq As GalneVex.Custom.TradeRequest
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            ' Unlike UpdateRecdByExch, this filter also accepts Received by Exchange, so a
            ' confirmation can follow that acknowledgement.
            sFilter = "BrokerTradeID='" & stRecd.BrokerTradeID.ToString & _
                "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to ExchConn' OR Status='Sent to Exchange'" & _
                " OR Status='Frozen' OR Status='Sent to Broker' OR Status='Placed' OR Status = 'Modified' OR Status='StopLoss Triggered' OR Status = 'Received by Exchange' "

            If stRecd.ReqType = eRequestType.Cancel Then
                sFilter = sFilter & " OR Status='Fully Executed' OR Status='Partly Executed'"
            End If
            sFilter &= ")"

            drCurOrder = dt.Select(sFilter)

            If drCurOrder.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drCurOrder(0)
                dr1 = drCurOrder(0)
                stOrdReq = CType(drCurOrder(0)("userdata"), GalneVex.Custom.TradeRequest)

                drCurOrder(0).BeginEdit()

                ' A zero quantity in the reply keeps the current TradedQty: a row at 100 with a
                ' reply of 0 stores 100, while a reply of 60 stores 60. The adjusted stRecd.Qty
                ' also goes into the returned message.
                iOldQty = CInt(drCurOrder(0).Item("TradedQty"))
                If stRecd.Qty = 0 Then stRecd.Qty = iOldQty
                drCurOrder(0)("TradedQty") = stRecd.Qty
                stOrdReq.TrdPrice = stRecd.Price
                stOrdReq.Qty = stRecd.Qty
                drCurOrder(0)("Rate") = stRecd.Price

                Select Case MsgCd
                    Case MessageCodes.MsgMsgReplyConf
                        If stRecd.ReqType = eRequestType.Place Then
                            drCurOrder(0)("Status") = "Placed"
                        ElseIf stRecd.ReqType = eRequestType.Modify Then
                            drCurOrder(0)("Status") = "Modified"
                        ElseIf stRecd.ReqType = eRequestType.Cancel Then
                            drCurOrder(0)("Status") = "Cancelled"
                            ' Only a confirmed cancel clears the pending quantity on the row; the
                            ' other branches clear it only on the request.
                            drCurOrder(0)("PendQty") = 0
                            stOrdReq.PendQty = 0
                        End If
                    Case MessageCodes.MsgMsgReplyFailure
                        ' Unless a modify or cancel restore follows, a row left at Rejected By
                        ' Exchange matches none of the status filters in this class, so later
                        ' replies for it are ignored.
                        drCurOrder(0)("Status") = "Rejected By Exchange"
                        stOrdReq.PendQty = 0
                        If stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel Then
                            ' The third argument keeps the current broker ID for the three cash
                            ' segments and restores OldBrokerTradeId for all other segments.
                            GetBackEarlierTradeValues(drCurOrder(0), stOrdReq, (stOrdReq.Segment = NSECash OrElse stOrdReq.Segment = BSECash OrElse stOrdReq.Segment = MCXSXCASH))
                        End If
                    Case MessageCodes.MsgMsgReplyNotConf 'Click thru message back 
                        drCurOrder(0)("Status") = "Received by Exchange"
                        stOrdReq.PendQty = 0
                End Select
                ' The request's status is read from the row after the Select. If MsgCd is none of
                ' the three codes, or a Conf reply carries another request type, both keep the
                ' earlier status.
                stOrdReq.Status = drCurOrder(0)("Status").ToString

                If MsgCd = MessageCodes.MsgMsgReplyFailure AndAlso _
                    (stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel) Then
                    'modification/cancellation rejected in NSECM therefore give back same in pkt.
                    stRecd.BrokerTradeID = stOrdReq.OldBrokerTradeID
                Else
                    ' Exchange trade ID, reply code and Reason are overwritten only outside the
                    ' rejected modify or cancel case, so a rollback keeps the earlier values.
                    drCurOrder(0)("ExchTradeId") = stRecd.ExchTradeID
                    stOrdReq.ExchTradeID = Conv2Int(stRecd.ExchTradeID)
                    drCurOrder(0)("ExchReplyCode") = stRecd.ExchReplyCode
                    drCurOrder(0)("Reason") = stRecd.Msg
                    stOrdReq.Msg = stRecd.Msg
                End If

                drCurOrder(0)("LastExchTime") = stRecd.ExchTradeTime
                stOrdReq.ExchTradeTime = stRecd.ExchTradeTime
                stOrdReq.LastModifiedTime = stRecd.ExchTradeTime
                'to give same order no's to all strategy group trades.
                If Conv2ULng(drCurOrder(0)("BrokerOrderID")) = 0 Then
                    ' Zero means the order ID is unset, so the first confirmation stores its
                    ' broker trade ID as the order ID, and later modify replies keep it.
                    drCurOrder(0)("BrokerOrderId") = stRecd.BrokerTradeID
                    stOrdReq.BrokerOrderID = stRecd.BrokerTradeID
                End If
                drCurOrder(0)("userdata") = stOrdReq

                drCurOrder(0).EndEdit()
                dt.AcceptChanges()

                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd)
            Else
                'Probably this is confirmation of squared off position, so dont do anything.
                m_bInProcess = False
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        Finally

        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
End Class
