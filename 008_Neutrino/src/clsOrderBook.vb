Imports System.Threading
Imports System.Text
Imports [Shared]
Imports ClassLibrary
Imports GalneVex
Imports GalneVex.Custom
Imports Microsoft.Office.Interop
''' <summary>
''' The book's DataTable dt comes from clsReports, as do the base CreateMsgStr overloads that the
''' messages here are built by; the constructor passes OrderBook.dat to it.
''' </summary>
Public Class clsOrderBook : Inherits clsReports
    Private m_sUserID As String
    ''' <summary>
    ''' Holds the row that the latest add or update found or created. UpdateTradeConf has no ByRef
    ''' row argument, so the LastUpdatedRow property is the way to reach the row it changed.
    ''' </summary>
    Private m_LastUpdatedRow As DataRow
    ''' <summary>
    ''' Busy flag handed to EnterProcess together with m_oProcessLock. The methods that call
    ''' EnterProcess set it back to False on their return and catch paths; a path that returned
    ''' without doing so would leave it True for the next EnterProcess call.
    ''' </summary>
    Private m_bInProcess As Boolean = False

    Private ReadOnly m_oProcessLock As New Object

    ''' <summary>
    ''' An empty user id still builds the DataTable but skips the SQLite Orders table, which is only
    ''' created when gblVar.SQLite is also set.
    ''' </summary>
    Public Sub New(Optional ByVal sUserID As String = "")
        MyBase.New(sUserID, "OrderBook.dat")
        If sUserID <> String.Empty Then
            m_sUserID = sUserID
            If gblVar.SQLite Then CreateOrdersTable()
        End If
        CreateDt()
    End Sub

    Public ReadOnly Property LastUpdatedRow As DataRow
        Get
            Return m_LastUpdatedRow
        End Get
    End Property

    Dim m_iCnt As Integer
    ''' <summary>
    ''' Counts the rows in the four in-flight statuses of GetAllOrdersPendingConf; the count is
    ''' taken fresh on each read, not cached.
    ''' </summary>
    Public ReadOnly Property OrdersPendingConf() As Integer
        Get
            Return GetAllOrdersPendingConf.Length
        End Get
    End Property
    ''' <summary>
    ''' Gives callers a snapshot of the whole book that they can read without holding dt.
    ''' EnterProcess is called here with True, unlike the writers, and on any error Nothing is
    ''' returned rather than a partial table.
    ''' </summary>
    Public ReadOnly Property dtCopy() As DataTable
        Get
            Try
                EnterProcess(m_bInProcess, m_oProcessLock, True)
                Dim dtTemp As DataTable = dt.Copy
                m_bInProcess = False
                Return dtTemp
            Catch ex As Exception
                m_bInProcess = False
                Return Nothing
            End Try
        End Get
    End Property

    Public Function Add(ByVal stOrderPacket As OrderPacket, ByVal OrdReq As Custom.OrderRequest) As DataRow
        ' Orders are added from pool threads (strategies place at once): one at a time, and not
        ' while GetAllOrders or GetOrdReq read the table.
        SyncLock dt
            Return AddOrder(stOrderPacket, OrdReq)
        End SyncLock
    End Function

    ''' <summary>
    ''' Handles two kinds of request. A Place adds a new row, filled from the request with status
    ''' Sent to Broker, nothing traded and the whole quantity pending. Any other request type looks
    ''' up the row whose BrokerOrderID equals the packet's OldBrokerOrderID and rewrites it in
    ''' place. Returns the row, or Nothing when that earlier order is not in the book or when an
    ''' error has been logged.
    ''' </summary>
    Private Function AddOrder(ByVal stOrderPacket As OrderPacket, ByVal OrdReq As Custom.OrderRequest) As DataRow
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim Date1Secs As Date = GetDate()
            If OrdReq.ReqType = eRequestType.Place Then
                Dim dr As DataRow = dt.Rows.Add
                m_LastUpdatedRow = dr
                dr.Item("ClientCode") = OrdReq.ClientCode

                ' ClientName is only filled for clients present in g_htClients; for any other
                ' client the column stays null.
                If g_htClients.ContainsKey(OrdReq.ClientCode) Then dr("ClientName") = g_htClients(OrdReq.ClientCode)

                dr.Item("Exch") = GetExch(OrdReq.Segment)
                dr.Item("ExchType") = GetExchType(OrdReq.Segment)
                dr.Item("ScripCode") = OrdReq.Token
                ' For the NCDEXComm, MCXComm and MCXSXCASH segments the name is the request's
                ' SecID, upper-cased and trimmed; for every other segment it comes from the scrip
                ' master by token.
                If OrdReq.Segment = ExchSegment.NCDEXComm OrElse OrdReq.Segment = ExchSegment.MCXComm OrElse OrdReq.Segment = ExchSegment.MCXSXCASH Then
                    dr.Item("Name") = Trim(OrdReq.SecID.ToUpper)
                Else
                    dr.Item("Name") = g_objScripMaster.GetSymbol(OrdReq.Token, "L")
                End If
                ' Only the first letter of the order-type text is kept, which gives the
                ' one-character BS column.
                dr.Item("BS") = GetOrderType(OrdReq.OrderType).Substring(0, 1)
                dr.Item("OrderQty") = OrdReq.Qty
                dr.Item("Rate") = OrdReq.LimitPrice
                If OrdReq.AtMarket Then
                    dr.Item("AtMkt") = "Y"
                Else
                    dr.Item("AtMkt") = "N"
                End If
                If OrdReq.StopLoss Then
                    dr.Item("WithSL") = "Y"
                Else
                    dr.Item("WithSL") = "N"
                End If
                dr.Item("TriggerRate") = OrdReq.TriggerPrice
                ' A new order starts with its stop loss untriggered, nothing traded and the full
                ' quantity pending; UpdateTradeConf later moves TradedQty and PendQty as trades
                ' arrive.
                dr("SLTrgrd") = "N"
                dr.Item("TradedQty") = 0
                dr.Item("AvgTrdRate") = 0
                dr.Item("Status") = "Sent to Broker"
                dr.Item("PendQty") = OrdReq.Qty
                dr.Item("DiscQty") = OrdReq.DiscQty
                dr.Item("BrokerOrderId") = OrdReq.BrokerOrderID
                dr.Item("OrderReqCode") = OrdReq.OrderRequesterCode
                dr.Item("Owner") = OrdReq.Owner
                dr.Item("LocalOrderId") = OrdReq.LocalOrderID
                dr.Item("LocalOrderTime") = OrdReq.LocalOrderTime
                dr.Item("LocalStratID") = OrdReq.LocalStratID
                dr.Item("StratID") = OrdReq.StratID
                dr.Item("RequestType") = OrdReq.ReqType
                ' The exchange reply codes start at zero and the after-hours flags at N;
                ' UpdateConfByExch later writes ExchReplyCode.
                dr.Item("OldOrderQty") = 0
                dr.Item("Reason") = ""
                dr.Item("ExchReplyCode") = 0
                dr.Item("ExchErrorCode") = 0
                dr.Item("ExchReasonCode") = 0
                dr.Item("AfterHours") = "N"
                dr.Item("AHProcess") = "N"
                dr.Item("ProdType") = OrdReq.ProdType
                If OrdReq.PreOpen Then
                    dr.Item("PreOpen") = "Y"
                Else
                    dr.Item("PreOpen") = "N"
                End If
                dr.Item("TimeInForce") = OrdReq.TimeInForce
                dr.Item("ValidityDate") = OrdReq.ValidityDate
                dr.Item("NNFField") = OrdReq.NNFField
                dr.Item("ECIP") = OrdReq.ECIP
                dr.Item("AppID") = OrdReq.AppID
                ' The request itself is kept in the row, so that later replies can update it
                ' alongside the columns and GetOrdReq can return it.
                dr.Item("userdata") = OrdReq
                ' AcceptChanges commits the new row so that the table holds no pending edits; most
                ' of the updates below end the same way after changing a row.
                dt.AcceptChanges()
                m_bInProcess = False
                Return dr
            Else
                Dim sFilter As String
                ' A modify or cancel packet names the order it replaces by OldBrokerOrderID, and
                ' that row is reused rather than a second row being added.
                sFilter = "BrokerOrderID ='" & stOrderPacket.OldBrokerOrderID & "'"
                Dim dr1() As DataRow
                dr1 = dt.Select(sFilter)
                If dr1.Length > 0 Then
                    Dim dr As DataRow = dr1(0)
                    m_LastUpdatedRow = dr
                    ' OrderQty becomes the new quantity plus what the earlier order had already
                    ' traded, while PendQty is just the new quantity. For example, a packet for 60
                    ' with OldTradedQty 40 leaves OrderQty 100 and PendQty 60.
                    dr.Item("OrderQty") = stOrderPacket.OrderQty + stOrderPacket.OldTradedQty
                    dr.Item("PendQty") = stOrderPacket.OrderQty
                    dr.Item("Rate") = stOrderPacket.OrderPrice
                    If stOrderPacket.AtMarket Then
                        dr.Item("AtMkt") = "Y"
                    Else
                        dr.Item("AtMkt") = "N"
                    End If
                    If stOrderPacket.StopLoss Then
                        dr.Item("WithSL") = "Y"
                    Else
                        dr.Item("WithSL") = "N"
                    End If
                    dr.Item("TriggerRate") = stOrderPacket.TriggerPrice
                    dr.Item("Status") = "Sent to Broker"
                    ' The broker order id, strategy, request type, validity and exchange fields
                    ' come from the request, while quantities and prices come from the packet.
                    dr.Item("BrokerOrderId") = OrdReq.BrokerOrderID
                    dr.Item("OrderReqCode") = stOrderPacket.OrderPlacedBy
                    dr.Item("Owner") = stOrderPacket.Owner
                    dr.Item("LocalOrderId") = stOrderPacket.LocalOrderID
                    dr.Item("LocalOrderTime") = stOrderPacket.LocalOrderTime
                    dr.Item("LocalStratID") = stOrderPacket.LocalStratID
                    dr.Item("StratID") = OrdReq.StratID
                    dr.Item("RequestType") = OrdReq.ReqType
                    dr.Item("TimeInForce") = OrdReq.TimeInForce
                    dr.Item("ValidityDate") = OrdReq.ValidityDate
                    dr.Item("DiscQty") = stOrderPacket.DiscQty
                    dr.Item("NNFField") = OrdReq.NNFField
                    dr.Item("ECIP") = OrdReq.ECIP
                    dr.Item("AppID") = OrdReq.AppID
                    dr.Item("userdata") = OrdReq
                    dt.AcceptChanges()
                    m_bInProcess = False
                    Return dr
                Else
                    ' No row carries the old broker order id, so nothing is added and Nothing is
                    ' returned.
                    m_bInProcess = False
                    Return Nothing
                End If
            End If

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return Nothing
        End Try

    End Function
    Public Function Add(ByVal sClCd As String, ByVal stOrdPktDet As OrderRequest) As DataRow
        ' Downloads and confirmations come from pool threads: not while GetAllOrders or GetOrdReq
        ' read the table.
        SyncLock dt
            Return AddOrderReq(sClCd, stOrdPktDet)
        End SyncLock
    End Function

    ''' <summary>
    ''' Inserts or updates one downloaded or confirmed order. The row is found by BrokerOrderID,
    ''' then by ExchOrderid when there is none and the exchange order id is non-zero, and otherwise
    ''' a new row is appended. All columns are then overwritten from the request, so a repeated
    ''' download of the same order updates its row instead of duplicating it. Unlike AddOrder, it
    ''' leaves the changes unaccepted.
    ''' </summary>
    Private Function AddOrderReq(ByVal sClCd As String, ByVal stOrdPktDet As OrderRequest) As DataRow
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim bExists As Boolean
            Dim dr1 As DataRow()
            ' BrokerOrderID is compared as a number here, without quotes, against the ULong
            ' column.
            dr1 = dt.Select("BrokerOrderID=" & stOrdPktDet.BrokerOrderID)
            ' An exchange order id of zero means the order carries no exchange number, so in that
            ' case it is not used as a second key.
            If (dr1.Length = 0 AndAlso (CDec(stOrdPktDet.ExchOrderID) <> CDec(0))) Then
                dr1 = dt.Select("ExchOrderid='" & stOrdPktDet.ExchOrderID & "'")
            End If
            If dr1.Length > 0 Then
                bExists = True
            End If
            ' bExists picks the existing row; otherwise dt.Rows.Add appends an empty row for the
            ' assignments below to fill.
            Dim dr As DataRow = If(bExists, dr1(0), dt.Rows.Add)
            m_LastUpdatedRow = dr
            dr.Item("ClientCode") = sClCd

            If g_htClients.ContainsKey(sClCd) Then dr("ClientName") = g_htClients(sClCd)

            dr.Item("Exch") = GetExch(stOrdPktDet.Segment)
            dr.Item("ExchType") = GetExchType(stOrdPktDet.Segment)
            dr.Item("ScripCode") = stOrdPktDet.Token
            If (stOrdPktDet.Segment = ExchSegment.NCDEXComm) OrElse (stOrdPktDet.Segment = ExchSegment.MCXComm) OrElse (stOrdPktDet.Segment = ExchSegment.MCXSXCASH) Then
                dr.Item("Name") = Trim(stOrdPktDet.SecID.ToUpper)
            Else
                ' For other segments the name is only looked up when the request has no ScripName.
                ' When the request has one, the column keeps its prior value, which for a new row
                ' stays empty until UpdateScripName fills it.
                If stOrdPktDet.ScripName = "" Then
                    dr.Item("Name") = g_objScripMaster.GetSymbol(stOrdPktDet.Token, "L")
                End If
            End If
            ' Indexes into the two-letter string by OrderType, so 0 gives B and 1 gives S. Any
            ' other value makes Substring throw, and the catch logs it and returns Nothing.
            dr.Item("BS") = "BS".Substring(stOrdPktDet.OrderType, 1)
            dr.Item("OrderQty") = stOrdPktDet.Qty
            dr.Item("Rate") = stOrdPktDet.LimitPrice
            dr.Item("PendQty") = stOrdPktDet.PendQty
            If stOrdPktDet.AtMarket Then
                dr.Item("AtMkt") = "Y"
            Else
                dr.Item("AtMkt") = "N"
            End If
            If stOrdPktDet.StopLoss Then
                dr.Item("WithSL") = "Y"
            Else
                dr.Item("WithSL") = "N"
            End If
            dr.Item("TriggerRate") = stOrdPktDet.TriggerPrice
            dr.Item("SLTrgrd") = IIf(stOrdPktDet.SLTriggered, "Y", "N")
            dr.Item("TradedQty") = stOrdPktDet.TrdQty
            ' A Placed status from the source is stored as Pending. The change is made on the
            ' request, and that request is also saved in userdata below.
            If stOrdPktDet.Status = "Placed" Then
                stOrdPktDet.Status = "Pending"
            End If
            dr.Item("Status") = stOrdPktDet.Status
            dr.Item("Reason") = stOrdPktDet.Msg
            dr.Item("AvgTrdRate") = 0
            dr.Item("PendQty") = stOrdPktDet.PendQty
            dr.Item("DiscQty") = stOrdPktDet.DiscQty
            dr.Item("BrokerOrderId") = stOrdPktDet.BrokerOrderID
            dr.Item("BrokerOrderTime") = stOrdPktDet.BrokerOrderTime
            ' Commodity segments keep their IMOrderID in the ExchOrderId column, so lookups by
            ' exchange order id for them pass IMOrderID.
            If stOrdPktDet.Segment = ExchSegment.NCDEXComm OrElse stOrdPktDet.Segment = ExchSegment.MCXComm OrElse stOrdPktDet.Segment = ExchSegment.MCXSXCASH Then
                dr.Item("ExchOrderId") = stOrdPktDet.IMOrderID
            Else
                dr.Item("ExchOrderId") = stOrdPktDet.ExchOrderID
            End If
            dr.Item("LastExchTime") = stOrdPktDet.ExchOrderTime
            dr.Item("OrderReqCode") = stOrdPktDet.OrderRequesterCode
            dr.Item("Owner") = stOrdPktDet.Owner
            dr.Item("LocalOrderId") = stOrdPktDet.LocalOrderID
            dr.Item("LocalOrderTime") = stOrdPktDet.LocalOrderTime
            dr.Item("LocalStratID") = stOrdPktDet.LocalStratID
            dr.Item("StratID") = stOrdPktDet.StratID
            dr.Item("RequestType") = stOrdPktDet.ReqType
            dr.Item("OldOrderQty") = stOrdPktDet.OldQty
            dr.Item("Reason") = stOrdPktDet.Msg
            dr.Item("ExchReplyCode") = 0
            dr.Item("ExchErrorCode") = 0
            dr.Item("ExchReasonCode") = 0
            dr.Item("AfterHours") = "N"
            dr.Item("AHProcess") = "N"
            dr.Item("ProdType") = stOrdPktDet.ProdType
            If stOrdPktDet.PreOpen Then
                dr.Item("PreOpen") = "Y"
            Else
                dr.Item("PreOpen") = "N"
            End If
            dr.Item("TerminalID") = stOrdPktDet.TerminalID
            dr.Item("TimeInForce") = stOrdPktDet.TimeInForce
            ' ValidityDate is only written for good-till-date orders with a non-zero raw date; all
            ' other orders keep whatever the row already held.
            If stOrdPktDet._ValidityDate <> 0 AndAlso stOrdPktDet.TimeInForce = eTimeInForce.GTD Then
                dr.Item("ValidityDate") = stOrdPktDet.ValidityDate
            End If
            dr.Item("NNFField") = stOrdPktDet.NNFField
            dr.Item("ECIP") = stOrdPktDet.ECIP
            dr.Item("AppID") = stOrdPktDet.AppID
            dr.Item("userdata") = stOrdPktDet
            m_bInProcess = False
            Return dr
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' First step of a full reload. Each order's columns are turned into a dictionary by
    ''' OrdReq2Dict and handed to SQLite.PrepareBulkInsert. Nothing reaches the Orders table or dt
    ''' until FinishBulkAdd runs, so BulkAdd is called for every order before it.
    ''' </summary>
    Public Sub BulkAdd(ByVal sClCd As String, ByVal OrdReq As Custom.OrderRequest)
        Try

            Dim sqlVals As Dictionary(Of String, Object) = OrdReq2Dict(sClCd, OrdReq)
            SQLite.PrepareBulkInsert(sqlVals)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Ends a bulk load in four steps. The Orders table is emptied, the values gathered by BulkAdd
    ''' are inserted, blank names are filled from the scrip master, and dt is rebuilt from the
    ''' table. Deleting first means the table holds only this load and no earlier rows.
    ''' </summary>
    Public Sub FinishBulkAdd()
        Try
            SQLite.ExecuteNonQuery("DELETE FROM Orders")
            SQLite.BulkInsert("Orders")
            UpdateScripName()
            CreateLocalDT()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the column-to-value map for one SQLite Orders row, following AddOrderReq but in
    ''' SQLite's forms: times are the request's raw underscore fields rather than dates, the scrip
    ''' code is text, and the request is serialized to bytes. If a step throws, the error is logged
    ''' and the dictionary is returned holding only the keys added before it.
    ''' </summary>
    Private Function OrdReq2Dict(ByVal sClCd As String, ByVal OrdReq As OrderRequest) As Dictionary(Of String, Object)
        Dim dict As New Dictionary(Of String, Object)
        Try
            dict.Add("ClientCode", sClCd)
            ' For unknown clients the ClientName key is left out of the dictionary rather than set
            ' to an empty value.
            If g_htClients.ContainsKey(sClCd) Then dict.Add("ClientName", g_htClients(sClCd))
            dict.Add("Exch", GetExch(OrdReq.Segment))
            dict.Add("ExchType", GetExchType(OrdReq.Segment))
            dict.Add("ScripCode", OrdReq.Token.ToString)
            If OrdReq.Segment = ExchSegment.NCDEXComm OrElse OrdReq.Segment = ExchSegment.MCXComm OrElse OrdReq.Segment = ExchSegment.MCXSXCASH Then
                ' Names pass through SQLite.Escape before insertion. When the request already has
                ' a ScripName, that name is used in place of a scrip master lookup.
                dict.Add("Name", SQLite.Escape(Trim(OrdReq.SecID.ToUpper)))
            Else
                If OrdReq.ScripName = "" Then
                    dict.Add("Name", SQLite.Escape(g_objScripMaster.GetSymbol(OrdReq.Token, "L")))
                Else
                    dict.Add("Name", SQLite.Escape(OrdReq.ScripName))
                End If
            End If
            ' As in AddOrderReq, OrderType 0 gives B and 1 gives S.
            dict.Add("BS", "BS".Substring(OrdReq.OrderType, 1))
            dict.Add("OrderQty", OrdReq.Qty)
            dict.Add("Rate", OrdReq.LimitPrice)
            If OrdReq.AtMarket Then
                dict.Add("AtMkt", "Y")
            Else
                dict.Add("AtMkt", "N")
            End If
            If OrdReq.StopLoss Then
                dict.Add("WithSL", "Y")
            Else
                dict.Add("WithSL", "N")
            End If
            ' IOC is only stored in SQLite. The DataTable has no IOC column, so UpdateConfByExch
            ' reads it from the request in userdata instead.
            If OrdReq.IOC Then
                dict.Add("IOC", "Y")
            Else
                dict.Add("IOC", "N")
            End If
            dict.Add("TriggerRate", OrdReq.TriggerPrice)
            dict.Add("SLTrgrd", IIf(OrdReq.SLTriggered, "Y", "N").ToString)
            dict.Add("TradedQty", OrdReq.TrdQty)
            If OrdReq.Status = "Placed" Then
                OrdReq.Status = "Pending"
            End If
            dict.Add("Status", OrdReq.Status)
            dict.Add("AvgTrdRate", 0)
            dict.Add("PendQty", OrdReq.PendQty)
            dict.Add("DiscQty", OrdReq.DiscQty)
            dict.Add("BrokerOrderId", OrdReq.BrokerOrderID)
            ' The underscore fields hold the raw time values that CreateLocalDT turns back into
            ' dates with secs2dt.
            dict.Add("BrokerOrderTime", OrdReq._BrokerOrderTime)
            If OrdReq.Segment = ExchSegment.NCDEXComm OrElse OrdReq.Segment = ExchSegment.MCXComm OrElse OrdReq.Segment = ExchSegment.MCXSXCASH Then
                dict.Add("ExchOrderId", OrdReq.IMOrderID)
            Else
                dict.Add("ExchOrderId", OrdReq.ExchOrderID.ToString)
            End If
            dict.Add("LastExchTime", OrdReq._ExchOrderTime)
            dict.Add("OrderReqCode", OrdReq.OrderRequesterCode)
            dict.Add("Owner", OrdReq.Owner)
            dict.Add("LocalOrderId", OrdReq.LocalOrderID)
            dict.Add("LocalOrderTime", OrdReq._LocalOrderTime)
            dict.Add("LocalStratID", OrdReq.LocalStratID)
            dict.Add("StratID", OrdReq.StratID)
            dict.Add("RequestType", OrdReq.ReqType)
            dict.Add("OldOrderQty", OrdReq.OldQty)
            dict.Add("Reason", OrdReq.Msg)
            dict.Add("ExchReplyCode", 0)
            dict.Add("ExchErrorCode", 0)
            dict.Add("ExchReasonCode", 0)
            dict.Add("AfterHours", "N")
            dict.Add("AHProcess", "N")
            dict.Add("ProdType", OrdReq.ProdType)
            If OrdReq.PreOpen Then
                dict.Add("PreOpen", "Y")
            Else
                dict.Add("PreOpen", "N")
            End If
            dict.Add("TerminalID", OrdReq.TerminalID)
            dict.Add("TimeInForce", OrdReq.TimeInForce)
            ' Only good-till-date orders with a non-zero raw validity date get a ValidityDate key;
            ' for all others the column stays null.
            If OrdReq._ValidityDate <> 0 AndAlso OrdReq.TimeInForce = eTimeInForce.GTD Then
                dict.Add("ValidityDate", OrdReq._ValidityDate)
            End If
            dict.Add("NNFField", OrdReq.NNFField)
            dict.Add("ECIP", OrdReq.ECIP)
            dict.Add("AppID", OrdReq.AppID)
            ' The whole request is stored as bytes, so that CreateLocalDT can rebuild it with
            ' Bytes2Struct into the userdata column.
            dict.Add("UserData", ClientServer.mdlCommon.Struct2Bytes(OrdReq))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dict
    End Function

    ''' <summary>
    ''' Marks an order that never reached the broker. Only a row still in Sent to Broker with the
    ''' same local order id and client is changed, and it becomes Failed to Send to Broker in both
    ''' the column and the stored request. Returns the message for the request, or an empty string
    ''' when no such row exists.
    ''' </summary>
    Public Function FailedToSendToBroker(ByVal stOER As OrderRequest, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim sFilter As String
            sFilter = "LocalOrderID='" & stOER.LocalOrderID.ToString & "' AND ClientCode='" & _
                stOER.ClientCode & "' AND Status='Sent to Broker'"

            Dim dr() As DataRow
            dr = dt.Select(sFilter)
            ' GetUpperBound(0) is -1 for an empty result, so this branch is the found case.
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                Dim stECReq As New OrderRequest
                dr(0).BeginEdit()
                ' The stored request is read out, changed and written back, so that the userdata
                ' copy shows the same status as the column.
                stECReq = CType(dr(0).Item("userdata"), OrderRequest)
                dr(0).Item("Status") = "Failed to Send to Broker"
                stECReq.Status = "Failed to Send to Broker"
                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stOER)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
    ''' <summary>
    ''' Does the same as the OrderRequest overload, but for an SPDOrderRequest. The row's stored
    ''' request is still read as an OrderRequest; only the returned message is built from the SPD
    ''' request.
    ''' </summary>
    Public Function FailedToSendToBroker(ByVal stOER As Custom.SPDOrderRequest, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim sFilter As String
            sFilter = "LocalOrderID='" & stOER.LocalOrderID.ToString & "' AND ClientCode='" & _
                stOER.ClientCode & "' AND Status='Sent to Broker'"

            Dim dr() As DataRow
            dr = dt.Select(sFilter)
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                Dim stECReq As New OrderRequest
                dr(0).BeginEdit()
                stECReq = CType(dr(0).Item("userdata"), OrderRequest)
                dr(0).Item("Status") = "Failed to Send to Broker"
                stECReq.Status = "Failed to Send to Broker"
                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stOER)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
    ''' <summary>
    ''' Applies an error reply for an order that is still in flight or cancelled. The row is sought
    ''' among those statuses first by broker order id and client, then by local order id and client.
    ''' For a modify or cancel, the message is built and the row and request are restored from the
    ''' Old columns; for a place, both become Rejected by Broker with the reply's text. Returns
    ''' Order Error. when no row matches.
    ''' </summary>
    Public Function UpdateOrderError(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim sFilter As String
            sFilter = "BrokerOrderId='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & _
                stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Sent to ExchConn' OR Status='Received by Broker' OR Status='Sent to Exchange' OR Status='Unconfirmed' OR Status='Cancelled')"
            Dim dr() As DataRow
            dr = dt.Select(sFilter)
            ' The second lookup covers replies whose broker order id matches no row in these
            ' statuses.
            If IsNothing(dr) OrElse dr.Length = 0 Then
                sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" &
                    stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Sent to ExchConn' OR Status='Received by Broker' OR Status='Sent to Exchange' OR Status='Unconfirmed' OR Status='Cancelled')"
                dr = dt.Select(sFilter)
            End If
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                Dim stECReq As OrderRequest = CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), OrderRequest)
                dr(0).BeginEdit()
                Dim sMsgStr As String = String.Empty
                If stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel Then
                    ' The message is made before GetBackEarlierOrderValues runs, so it is built
                    ' from the row as it stood when the error came, not from the restored values.
                    sMsgStr = CreateMsgStr(stRecd, MsgCd, stECReq.TimeInForce, dr(0))
                    GetBackEarlierOrderValues(dr(0), stECReq)
                Else
                    dr(0).Item("Status") = "Rejected by Broker"
                    dr(0).Item("Reason") = stRecd.Msg
                    stECReq.Status = "Rejected by Broker"
                    stECReq.Msg = stRecd.Msg
                    sMsgStr = CreateMsgStr(stRecd, MsgCd, stECReq.TimeInForce, dr(0))
                End If
                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return sMsgStr
            End If

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return String.Empty
        End Try
        m_bInProcess = False
        Return "Order Error."
    End Function
    ''' <summary>
    ''' Records the broker's acknowledgement. A row still in Sent to Broker with the same local
    ''' order id and client takes the broker order id, its time and the strategy id, and moves to
    ''' Received by Broker. A row already past that status is left alone, and an empty string is
    ''' returned.
    ''' </summary>
    Public Function UpdateRecdByBroker(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim sFilter As String
            sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" & _
                stRecd.ClientCode & "' AND Status='Sent to Broker'"
            Dim dr() As DataRow
            dr = dt.Select(sFilter)
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                Dim stECReq As New OrderRequest
                dr(0).BeginEdit()
                stECReq = CType(dr(0).Item("userdata"), OrderRequest)
                dr(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                dr(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                dr(0).Item("StratID") = stRecd.StratID
                dr(0).Item("Status") = "Received by Broker"

                stECReq.BrokerOrderID = stRecd.BrokerOrderID
                stECReq.BrokerOrderTime = stRecd.BrokerOrderTime
                stECReq.StratID = stRecd.StratID
                stECReq.Status = "Received by Broker"
                dr(0).Item("userdata") = stECReq


                dr(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, stECReq.TimeInForce, dr(0))
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return String.Empty
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
    ''' <summary>
    ''' Applies the risk-check reply to a row in Sent to Broker or Received by Broker, matched by
    ''' local order id and client, after first copying the broker order id, its time and the
    ''' strategy id. The reply's Status picks the outcome: 0 accepts, 1 keeps the row's status, and
    ''' any other value rejects.
    ''' </summary>
    Public Function UpdateChkdByRMS(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim sFilter As String
            sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" &
                stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Received by Broker')"
            Dim dr() As DataRow
            dr = dt.Select(sFilter)
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                Dim stECReq As New OrderRequest
                dr(0).BeginEdit()
                stECReq = CType(dr(0).Item("userdata"), OrderRequest)
                dr(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                dr(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                dr(0).Item("StratID") = stRecd.StratID
                stECReq.BrokerOrderID = stRecd.BrokerOrderID
                stECReq.BrokerOrderTime = stRecd.BrokerOrderTime
                stECReq.StratID = stRecd.StratID
                stECReq.PreMarket = stRecd.PreMarket
                ' On acceptance, a non-pre-market order goes to Sent to ExchConn. A pre-market
                ' cancel of an order with no exchange order id of either kind is Cancelled at
                ' once, and any other pre-market request is Unconfirmed.
                If stRecd.Status = 0 Then
                    If stECReq.PreMarket Then
                        If stECReq.ReqType = eRequestType.Cancel Then
                            If CDec(stECReq.ExchOrderID) = 0 AndAlso stECReq.IMOrderID = "" Then
                                dr(0).Item("Status") = "Cancelled"
                                stECReq.Status = "Cancelled"
                            Else
                                dr(0).Item("Status") = "Unconfirmed"
                                stECReq.Status = "Unconfirmed"
                            End If
                        Else
                            dr(0).Item("Status") = "Unconfirmed"
                            stECReq.Status = "Unconfirmed"
                        End If
                    Else
                        dr(0).Item("Status") = "Sent to ExchConn"
                        stECReq.Status = "Sent to ExchConn"
                    End If
                Else
                    ' Status 1 skips every status change, so only the ids and the PreMarket flag
                    ' copied above are saved with the request.
                    If stRecd.Status = 1 Then

                        GoTo Edn
                    Else
                        dr(0).Item("Status") = "Rejected by Broker"
                        dr(0).Item("Reason") = stRecd.Msg
                        stECReq.Status = "Rejected by Broker"
                        stECReq.Msg = stRecd.Msg
                        ' A rejected modify or cancel restores the earlier order values from the
                        ' Old columns; a rejected place has no earlier values to restore.
                        If stRecd.ReqType <> eRequestType.Place Then GetBackEarlierOrderValues(dr(0), stECReq)
                    End If
                End If

' Every path that found a row ends here, storing the request back and committing before the
' message is built.
Edn:
                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                g_oTest.Add("Updated ChkdByRMS:," & Conv2Str(dr(0).Item("OrderQty")) & "," & Conv2Str(dr(0).Item("TradedQty")) & "," & Conv2Str(dr(0).Item("PendQty")))
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, stECReq.TimeInForce, dr(0))
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return String.Empty
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
    ''' <summary>
    ''' Marks an order as sent to the exchange in one of three ways. A row in Sent to ExchConn, Sent
    ''' to Broker or Unconfirmed with a matching broker order id and client is updated directly.
    ''' Failing that, a row with the same local order id is updated if its status allows it. Failing
    ''' both, a row is built from the confirmation itself and the order packet is requested.
    ''' </summary>
    Public Function UpdateSentToExch(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim sFilter As String
            sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & _
                stRecd.ClientCode & "' AND (Status='Sent to ExchConn' OR Status='Sent to Broker' OR Status='Unconfirmed')"
            Dim dr() As DataRow
            dr = dt.Select(sFilter)
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                Dim stECReq As OrderRequest = CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), OrderRequest)
                dr(0).BeginEdit()
                '--------- CASE 1-
                dr(0).Item("Status") = "Sent to Exchange"
                stECReq.Status = "Sent to Exchange"
                ' In this case only TerminalID and NNFField are taken from the confirmation, since
                ' the row was matched by its broker order id.
                dr(0).Item("TerminalID") = stRecd.TerminalID
                dr(0).Item("NNFField") = stRecd.NNFField
                stECReq.NNFField = stRecd.NNFField
                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                g_oTest.Add("Updated S2E:," & Conv2Str(dr(0).Item("OrderQty")) & "," & Conv2Str(dr(0).Item("TradedQty")) & "," & Conv2Str(dr(0).Item("PendQty")))
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, stECReq.TimeInForce, dr(0))
            End If
            ' Second case: the broker id did not match, so the row is looked up by local order id.
            ' It is updated only if it has not yet reached an exchange-acknowledged or final
            ' status. Otherwise only a message, made from the confirmation, is returned.
            sFilter = "LocalOrderID=" & CUInt(stRecd.LocalOrderID)
            dr = dt.Select(sFilter)
            If dr.GetUpperBound(0) >= 0 Then
                Dim sStatus As String = dr(0).Item("Status").ToString
                If (sStatus = "Placed" OrElse sStatus = "Frozen" OrElse sStatus = "Rejected By Exchange" OrElse _
                    sStatus = "Modified" OrElse sStatus = "Partly Executed" OrElse sStatus = "Fully Executed" OrElse _
                    sStatus = "Cancelled" OrElse sStatus = "Killed by Exchange" OrElse sStatus = "StopLoss Triggered") = False Then
                    m_LastUpdatedRow = dr(0)
                    dr1 = dr(0)
                    Dim stECReq As OrderRequest = CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), OrderRequest)
                    dr(0).BeginEdit()


                    '--------- CASE 2-
                    dr(0).Item("BrokerOrderID") = stRecd.BrokerOrderID
                    dr(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                    dr(0).Item("StratID") = stRecd.StratID
                    dr(0).Item("Status") = "Sent to Exchange"
                    dr(0).Item("TerminalID") = stRecd.TerminalID
                    stECReq.BrokerOrderID = stRecd.BrokerOrderID
                    stECReq.BrokerOrderTime = stRecd.BrokerOrderTime
                    stECReq.StratID = stRecd.StratID
                    stECReq.Status = "Sent to Exchange"

                    dr(0).Item("userdata") = stECReq
                    dr(0).EndEdit()
                    dt.AcceptChanges()
                    g_oTest.Add("Updated S2E with LOI:," & Conv2Str(dr(0).Item("OrderQty")) & "," & Conv2Str(dr(0).Item("TradedQty")) & "," & Conv2Str(dr(0).Item("PendQty")))
                    m_bInProcess = False
                    Return CreateMsgStr(stRecd, MsgCd, stECReq.TimeInForce, dr(0))
                Else
                    ' The row is left as it is; the message tells of the order the confirmation
                    ' carries (a cancel the broker sent, as for a bracket leg, may share the row's
                    ' local order id of 0).
                    m_bInProcess = False
                    Return CreateMsgStr(stRecd, MsgCd)
                End If
            End If

            '--------- CASE 3-
            Dim stECReq1 As OrderRequest = OrdConf2OrdReq(stRecd)
            stECReq1.Status = "Sent to Exchange"
            ' m_bInProcess is cleared before Add, because Add reaches EnterProcess again through
            ' AddOrderReq.
            m_bInProcess = False
            Add(stRecd.ClientCode, stECReq1)
            ' RequestOrdPkt is asked for the order by broker order id; this case returns an empty
            ' string rather than a message.
            RequestOrdPkt(stRecd.BrokerOrderID)
            g_oTest.Add("Requsted OrdPkt from S2E")
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return String.Empty
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies an exchange confirmation, rejection, freeze or kill to the matching row. The row is
    ''' sought among the live statuses by broker order id (when non-zero) and client, with executed
    ''' rows included for a modify or cancel, and then through segment-specific fallbacks.
    ''' Quantities, rate, validity, exchange ids and status are written to both the row and the
    ''' stored request, and the message is returned. When no row matches, the message is built from
    ''' the confirmation alone.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As ExchConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            Dim bFrozen As Boolean = False

            ' The client code *OWN* is rewritten to OWN before any filter is built.
            If stRecd.ClientCode = "*OWN*" Then stRecd.ClientCode = "OWN"

            Dim dr As DataRow()
            Dim sFilter As String = String.Empty

            ' With a zero broker order id, the filter rests on client and status alone.
            If CDec(stRecd.BrokerOrderID) <> CDec(0) Then
                sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "' AND "
            End If

            sFilter = sFilter & " ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to ExchConn' OR Status='Sent to Exchange' OR Status='Frozen' OR Status='Sent to Broker' OR Status='Placed' OR Status='Modified' OR Status='StopLoss Triggered' OR Status='Unconfirmed' OR Status='Xmitted'"

            ' For a modify or cancel, rows already Partly or Fully Executed also match.
            If stRecd.ReqType = eRequestType.Modify Then
                sFilter = sFilter & " OR Status='Fully Executed' OR Status='Partly Executed'"
            ElseIf stRecd.ReqType = eRequestType.Cancel Then
                sFilter = sFilter & " OR Status='Fully Executed' OR Status='Partly Executed'"
            End If
            sFilter = sFilter & ")"
            dr = dt.Select(sFilter)
            g_oTest.Add(sFilter)
            ' These fallbacks run when nothing matched. NCDEXComm, MCXComm and MCXSXCASH look up
            ' ExchOrderID by IMOrderID, and NCCD retries broker order id and client without the
            ' status list. Other segments use the exchange order id for a cancel or modify, while
            ' a place with no row ends here with a message built from the confirmation alone.
            If dr.Length = 0 Then
                g_oTest.Add("datarow length was 0 on 1st attempt")
                If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.MCXSXCASH Then
                    sFilter = "ExchOrderID='" & stRecd.IMOrderID & "'"
                    dr = dt.Select(sFilter)
                ElseIf stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.NCCD Then
                    sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & _
                           "' AND ClientCode='" & stRecd.ClientCode & "'"
                    dr = dt.Select(sFilter)
                Else
                    If stRecd.ReqType = eRequestType.Cancel Then 'here exchOrderid was CType(stRecd.IMOrderID... corrected 20Sep2012
                        sFilter = "ClientCode='" & stRecd.ClientCode & "' AND ExchOrderId ='" & stRecd.ExchOrderID & "'"
                        ' Rows are sorted by BrokerOrderid in descending order, so dr(0) is the
                        ' row with the highest broker order id that shares this exchange order id.
                        dr = dt.Select(sFilter, "BrokerOrderid desc")
                    ElseIf stRecd.ReqType = eRequestType.Modify Then 'here exchOrderid was CType(stRecd.IMOrderID... corrected 20Sep2012
                        sFilter = "ClientCode='" & stRecd.ClientCode & "' AND ExchOrderId ='" & stRecd.ExchOrderID & "'"
                        dr = dt.Select(sFilter)
                        ' bFrozen is set only on this modify fallback. A reject found this way
                        ' leaves the status and pending quantity alone in the Select Case below,
                        ' though the other fields are still written.
                        bFrozen = (MsgCd = MessageCodes.RMSRCON_ORDER_REJECT)
                    Else
                        m_bInProcess = False
                        Return CreateMsgStr(stRecd, MsgCd)
                    End If
                End If
                g_oTest.Add(sFilter)

            End If
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                g_oTest.Add("datatable:," & Conv2Str(dr1.Item("OrderQty")) & "," & Conv2Str(dr1.Item("TradedQty")) & "," & Conv2Str(dr1.Item("PendQty")))
                Dim stECReq As OrderRequest = CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), OrderRequest)
                Dim iOrdQty As Integer
                Dim iPendQty As Integer
                ' IOC lives only on the stored request. An IOC order keeps IOC as its time in
                ' force whatever the exchange reports, and for a cancel the flag is passed on to
                ' the message.
                Dim bIOC As Boolean = stECReq.IOC
                If bIOC Then
                    stECReq.TimeInForce = eTimeInForce.IOC
                Else
                    stECReq.TimeInForce = stRecd.TimeInForce
                End If
                dr(0).BeginEdit()
                ' iOrdQty holds the row's quantity from before this confirmation, and both
                ' branches below compare against it.
                iOrdQty = dr(0).Item("OrderQty")
                ' For a kill that reports no trade but more quantity than is pending, the
                ' difference is taken as traded: Qty 50 with 30 pending gives TradedQty 20.
                ' Otherwise, TradedQty only rises to a larger reported value. PendQty then drops
                ' by the reported quantity but never below zero, so 30 pending less 50 gives 0.
                If MsgCd = MessageCodes.RMSRCON_ORDER_KILLED Then
                    iPendQty = dr(0).Item("PendQty")
                    If stRecd.TrdQty = 0 AndAlso stRecd.Qty - iPendQty > 0 Then
                        stRecd.TrdQty = stRecd.Qty - iPendQty
                        dr(0).Item("TradedQty") = stRecd.TrdQty
                    ElseIf Conv2Int(dr(0).Item("TradedQty")) < stRecd.TrdQty Then
                        dr(0).Item("TradedQty") = stRecd.TrdQty
                    End If
                    dr(0).Item("PendQty") = Math.Max(iPendQty - stRecd.Qty, 0)
                    g_oTest.Add("updated dt:," & Conv2Str(dr(0).Item("OrderQty")) & "," & Conv2Str(dr(0).Item("TradedQty")) & "," & Conv2Str(dr(0).Item("PendQty")))
                    g_oTest.Add("strecd:," & CType(stRecd.Qty, String) & "," & CType(stRecd.TrdQty, String) & ",?")
                Else
                    ' Otherwise, the confirmed quantity replaces OrderQty and PendQty moves by the
                    ' same difference: OrderQty 100 with 40 pending, confirmed at 150, gives
                    ' PendQty 90. A confirmed quantity of 0 is read as no change.
                    If stRecd.Qty = 0 Then stRecd.Qty = iOrdQty
                    dr(0).Item("OrderQty") = stRecd.Qty
                    dr(0).Item("PendQty") = CInt(dr(0).Item("PendQty")) + (stRecd.Qty - iOrdQty)
                    stECReq.Qty = stRecd.Qty
                End If
                ' The TimeInForce and ValidityDate columns take the exchange's values, while the
                ' stored request's TimeInForce was set above and may stay IOC.
                dr(0).Item("TimeInForce") = stRecd.TimeInForce
                dr(0).Item("ValidityDate") = stRecd.ValidityDate
                stECReq.LimitPrice = stRecd.Price


                ' The request's PendQty is read back from the row after the quantity work, so both
                ' hold the same value; the branches below may set both to 0 again.
                stECReq.PendQty = dr(0).Item("PendQty")
                stECReq.ValidityDate = stRecd.ValidityDate
                ' Any exchange reply ends the request's pre-market state.
                If stECReq.PreMarket Then stECReq.PreMarket = False
                dr(0).Item("Rate") = stRecd.Price
                ' The status follows the message code and request type. An accepted place becomes
                ' Placed, a modify Modified, and a cancel Cancelled with nothing pending. A reject
                ' sets Rejected By Exchange with zero pending, and for a modify, or for a cancel
                ' whose error code is not 17070, 17071 or 17080, the restore then replaces both
                ' with the earlier values. A freeze or kill only sets the status.
                Select Case MsgCd
                    Case MessageCodes.RMSRCON_ORDER_PLACED
                        If stRecd.ReqType = eRequestType.Place Then
                            dr(0).Item("Status") = "Placed"
                        ElseIf stRecd.ReqType = eRequestType.Modify Then
                            dr(0).Item("Status") = "Modified"
                        ElseIf stRecd.ReqType = eRequestType.Cancel Then
                            dr(0).Item("Status") = "Cancelled"
                            dr(0).Item("PendQty") = 0
                            stECReq.PendQty = 0
                        End If
                    Case MessageCodes.RMSRCON_ORDER_REJECT
                        If Not bFrozen Then
                            dr(0).Item("Status") = "Rejected By Exchange"
                            dr(0).Item("PendQty") = 0
                            stECReq.PendQty = 0
                            If stRecd.ReqType = eRequestType.Modify OrElse (stRecd.ReqType = eRequestType.Cancel AndAlso ((stRecd.ErrCode <> 17070) AndAlso (stRecd.ErrCode <> 17071) AndAlso (stRecd.ErrCode <> 17080))) Then
                                ' The broker order id is restored from the Old column only for
                                ' NCDEXComm, MCXComm and MCXSXCASH orders; other segments keep the
                                ' row's current broker order id.
                                GetBackEarlierOrderValues(dr(0), stECReq, stECReq.Segment = ExchSegment.NCDEXComm OrElse stECReq.Segment = ExchSegment.MCXComm OrElse stECReq.Segment = ExchSegment.MCXSXCASH)
                            End If
                        End If
                    Case MessageCodes.RMSRCON_ORDER_FROZEN
                        dr(0).Item("Status") = "Frozen"
                    Case MessageCodes.RMSRCON_ORDER_KILLED
                        dr(0).Item("Status") = "Killed by Exchange"
                End Select
                ' The request takes its status from the row after the Select Case, so it matches a
                ' status restored by GetBackEarlierOrderValues.
                stECReq.Status = dr(0).Item("Status").ToString
                ' A rejected modify or cancel does not store the exchange ids or the reply. Unless
                ' the reply carries one of the three listed error codes, the confirmation's broker
                ' order id is swapped for the earlier one, so the message built at the end names
                ' the earlier broker order id.
                If MsgCd = MessageCodes.RMSRCON_ORDER_REJECT AndAlso (stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel) Then
                    If stRecd.ErrCode <> 17070 AndAlso stRecd.ErrCode <> 17071 AndAlso stRecd.ErrCode <> 17080 Then
                        stRecd.BrokerOrderID = stECReq.OldBrokerOrderID
                    End If
                Else
                    ' All other replies, including rejected places, record the exchange's order id
                    ' (IMOrderID for the commodity segments), the reply code and the reply text.
                    If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.MCXSXCASH Then
                        dr(0).Item("ExchOrderId") = stRecd.IMOrderID
                        stECReq.IMOrderID = stRecd.IMOrderID
                    Else
                        dr(0).Item("ExchOrderId") = stRecd.ExchOrderID
                        stECReq.ExchOrderID = stRecd.ExchOrderID
                    End If
                    dr(0).Item("ExchReplyCode") = stRecd.ExchReplyCode
                    dr(0).Item("Reason") = stRecd.Msg
                    stECReq.Msg = stRecd.Msg
                End If
                dr(0).Item("LastExchTime") = stRecd.ExchOrderTime
                ' On a reject, AtMkt is made to agree with the rate already on the row. A non-zero
                ' rate not marked Y gives N, and a zero rate marked Y stays Y; other combinations
                ' are left as they are.
                If MsgCd = MessageCodes.RMSRCON_ORDER_REJECT Then
                    If Conv2Dbl(dr(0).Item("Rate")) <> 0 AndAlso Conv2Str(dr(0).Item("ATmkt")) <> "Y" Then
                        dr(0).Item("AtMkt") = "N"
                        stECReq.AtMarket = False
                    ElseIf Conv2Dbl(dr(0).Item("Rate")) = 0 AndAlso Conv2Str(dr(0).Item("ATmkt")) = "Y" Then
                        dr(0).Item("AtMkt") = "Y"
                        stECReq.AtMarket = True
                    End If
                Else
                    ' On any other reply, a non-zero exchange price clears the market flag, so a
                    ' market order confirmed at a price is shown as a limit order.
                    If stRecd.Price <> 0 AndAlso stECReq.AtMarket Then
                        dr(0).Item("AtMkt") = "N"
                        stECReq.AtMarket = False
                    End If
                End If
                stECReq.ExchOrderTime = stRecd.ExchOrderTime
                ' LastModifiedTime only moves for replies that are not rejects; a reject keeps the
                ' previous value.
                If MsgCd <> MessageCodes.RMSRCON_ORDER_REJECT Then stECReq.LastModifiedTime = stRecd.ExchOrderTime
                ' A row that has no broker order id yet takes the one from the confirmation; a row
                ' found by exchange order id can be such a row.
                If Conv2Int(dr(0).Item("BrokerOrderID")) = 0 Then
                    dr(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                    stECReq.BrokerOrderID = stRecd.BrokerOrderID
                End If

                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False


                ' The last argument is True only for a cancel of an IOC order.
                Return CreateMsgStr(stRecd, MsgCd, stECReq.TimeInForce, dr(0), bIOC AndAlso stRecd.ReqType = eRequestType.Cancel)

            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return String.Empty
        End Try
        m_bInProcess = False
        Return CreateMsgStr(stRecd, MsgCd)
    End Function
    ''' <summary>
    ''' Applies a market-to-limit conversion to a live row matched by broker order id and client. On
    ''' RMSRCON_ORDER_MKTLMTCONVERSION the status becomes Placed, the reason records the conversion,
    ''' and a non-zero traded price becomes the rate; the AtMkt column is not changed. With no row,
    ''' the order packet is requested and an empty string returned.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As MkttoLimit, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim dr As DataRow()
            Dim sFilter As String
            sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & _
                stRecd.ClientCode & "' AND (Status='Sent to ExchConn' OR Status='Sent to Exchange' OR Status='Frozen' OR Status='Sent to Broker' OR Status='Placed' OR Status = 'Modified' OR Status='Unconfirmed')"
            dr = dt.Select(sFilter)
            If dr.GetUpperBound(0) >= 0 Then
                Dim stECReq As OrderRequest = CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), OrderRequest)
                Dim bIOC As Boolean = stECReq.IOC
                dr(0).BeginEdit()
                If MsgCd = MessageCodes.RMSRCON_ORDER_MKTLMTCONVERSION Then
                    dr(0).Item("Status") = "Placed"
                End If

                ' For any other message code the status is left as it was, and the request takes
                ' whatever status the row holds.
                stECReq.Status = dr(0).Item("Status").ToString
                dr(0).Item("Reason") = "Mkt order converted to Limit order"
                stECReq.Msg = "Mkt order converted to Limit order"
                If stRecd.TrdPrice <> 0 Then
                    dr(0).Item("Rate") = stRecd.TrdPrice
                    stECReq.LimitPrice = stRecd.TrdPrice
                End If
                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                ' Here m_LastUpdatedRow and dr1 are set after the changes are committed, whereas
                ' the other updates set them before editing.
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, dr(0))
            Else
                m_bInProcess = False
                RequestOrdPkt(stRecd.BrokerOrderID)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return String.Empty
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
    ''' <summary>
    ''' Marks a stop-loss order as triggered. A row in Placed, Modified or Sent to Exchange with a
    ''' matching broker order id and client gets status StopLoss Triggered, SLTrgrd Y, WithSL N and
    ''' a zero trigger rate. The exchange order id and the trade time are recorded as well.
    ''' </summary>
    Public Function UpdateSLTriggered(ByVal stRecd As TradeConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim dr As DataRow()
            Dim sFilter As String
            sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & _
                stRecd.ClientCode & "' AND (Status='Placed' OR Status='Modified' OR Status='Sent to Exchange')"

            dr = dt.Select(sFilter)
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                dr1 = dr(0)
                Dim stECReq As OrderRequest = CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), OrderRequest)
                dr(0).BeginEdit()
                dr(0).Item("Status") = "StopLoss Triggered"
                ' Names such as SLtrgrd and withSL still reach the SLTrgrd and WithSL columns,
                ' because DataRow lookup by name falls back to a case-insensitive match.
                dr(0).Item("SLtrgrd") = "Y"
                dr(0).Item("withSL") = "N"
                dr(0).Item("TriggerRate") = 0
                dr(0).Item("LastExchTime") = stRecd.ExchTradeTime
                dr(0).Item("LastExchTime") = stRecd.ExchTradeTime
                If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.MCXSXCASH Then
                    dr(0).Item("ExchOrderId") = stRecd.IMOrderID
                    stECReq.IMOrderID = stRecd.IMOrderID
                Else
                    dr(0).Item("ExchOrderId") = stRecd.ExchOrderID
                    stECReq.ExchOrderID = stRecd.ExchOrderID
                End If
                stECReq.Status = "StopLoss Triggered"
                stECReq.SLTriggered = True
                stECReq.StopLoss = False
                stECReq.TriggerPrice = 0
                stECReq.LastModifiedTime = stRecd.ExchTradeTime
                stECReq.ExchOrderTime = stRecd.ExchTradeTime
                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, dr(0))
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return String.Empty
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
    ''' <summary>
    ''' Adds one trade to its order. The row is found by exchange order id, using IMOrderID when the
    ''' numeric ExchOrderID is zero, and then by broker order id when that is non-zero. TradedQty
    ''' grows and PendQty shrinks by the trade quantity, frmReport.GetAvgTrdRate reworks the average
    ''' rate, and the status follows what is left pending. With no row, the message is built from
    ''' the trade alone.
    ''' </summary>
    Public Function UpdateTradeConf(ByVal stRecd As TradeConf, ByVal MsgCd As MessageCodes) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim dr As DataRow()
            Dim sFilter As String
            Dim stECReq As OrderRequest
            If CDec(stRecd.ExchOrderID) = 0 Then
                sFilter = "ExchOrderID='" & stRecd.IMOrderID & "'"
            Else
                sFilter = "ExchOrderID='" & stRecd.ExchOrderID.ToString & "'"
            End If
            dr = dt.Select(sFilter)
            If dr.Length = 0 AndAlso CDec(stRecd.BrokerOrderID) <> CDec(0) Then
                sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "'"
                dr = dt.Select(sFilter)
            End If

            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                stECReq = CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), OrderRequest)
                dr(0).BeginEdit()
                If CDec(stRecd.ExchOrderID) = 0 Then
                    dr(0).Item("ExchOrderID") = stRecd.IMOrderID
                    stECReq.IMOrderID = stRecd.IMOrderID
                Else
                    dr(0).Item("ExchOrderID") = stRecd.ExchOrderID
                    stECReq.ExchOrderID = stRecd.ExchOrderID
                End If

                dr(0).Item("LastExchTime") = stRecd.ExchTradeTime
                ' The average is worked out before TradedQty is raised, so GetAvgTrdRate receives
                ' the quantity traded before this trade, the old average, and this trade's
                ' quantity and price.
                dr(0).Item("AvgTrdRate") = frmReport.GetAvgTrdRate(Conv2Int(dr(0).Item("TradedQty")), Conv2Sng(dr(0).Item("AvgTrdRate")), stRecd.TrdQty, stRecd.TrdPrice)
                dr(0).Item("TradedQty") = Conv2Int(dr(0).Item("TradedQty")) + stRecd.TrdQty
                ' A market order's Rate and LimitPrice take the latest trade price.
                If stECReq.AtMarket Then
                    stECReq.LimitPrice = stRecd.TrdPrice
                    dr(0).Item("Rate") = stRecd.TrdPrice
                End If
                ' For example, with OrderQty 100 and nothing traded, a trade of 40 leaves PendQty
                ' 60 and the row Partly Executed; a second trade of 60 leaves 0 and Fully
                ' Executed.
                dr(0).Item("PendQty") = Conv2Int(dr(0).Item("PendQty")) - stRecd.TrdQty
                If MsgCd <> MessageCodes.RMSRCON_TRADE_STOPLOSS_TRIGGERED Then
                    ' A trade that arrives after a cancel or kill leaves that status in place,
                    ' though the quantities are still updated.
                    If Conv2Str(dr(0).Item("Status")) <> "Cancelled" AndAlso Conv2Str(dr(0).Item("Status")) <> "Killed by Exchange" Then
                        If Conv2Int(dr(0).Item("PendQty")) = 0 Then
                            dr(0).Item("Status") = "Fully Executed"

                        Else
                            dr(0).Item("Status") = "Partly Executed"

                        End If
                    End If
                Else
                    ' A stop-loss trigger message sets StopLoss Triggered whatever is pending, and
                    ' the next block clears WithSL.
                    dr(0).Item("Status") = "StopLoss Triggered"
                End If
                If MsgCd = MessageCodes.RMSRCON_TRADE_STOPLOSS_TRIGGERED Then
                    dr(0).Item("withSL") = "N"
                End If
                ' The request copies TradedQty, PendQty and Status from the row after all the
                ' changes, so the two agree.
                stECReq.LastTradedTime = stRecd.ExchTradeTime
                stECReq.LastModifiedTime = stRecd.ExchTradeTime
                stECReq.TrdQty = Conv2Int(dr(0).Item("TradedQty"))
                stECReq.PendQty = Conv2Int(dr(0).Item("PendQty"))
                stECReq.Status = dr(0).Item("Status").ToString
                dr(0).Item("userdata") = stECReq
                dr(0).EndEdit()
                dt.AcceptChanges()
                g_oTest.Add("Updated Trade:," & Conv2Str(dr(0).Item("OrderQty")) & "," & Conv2Str(dr(0).Item("TradedQty")) & "," & Conv2Str(dr(0).Item("PendQty")))
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, dr(0))
            Else
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return String.Empty
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
    ''' <summary>
    ''' The order report carries no average: once the trades are downloaded each traded order takes
    ''' the average rate of its trades, as UpdateTradeConf builds it trade by trade.
    ''' </summary>
    Public Sub SetAvgTrdRates(ByVal drTrades() As DataRow)
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            ' Only orders with a traded quantity are visited, and each is matched to its trades by
            ' the ExchOrderID text; an order with no matching trade keeps its AvgTrdRate. For
            ' example, trades of 10 at 100 and 30 at 104 give (1000 + 3120) / 40 = 103.
            For Each dr As DataRow In dt.Select("TradedQty>0")
                Dim iQty As Integer = 0, dblVal As Double = 0
                For Each drTrd As DataRow In drTrades
                    If Conv2Str(drTrd("ExchOrderID")) = Conv2Str(dr("ExchOrderID")) Then
                        iQty += Conv2Int(drTrd("TradedQty"))
                        dblVal += Conv2Int(drTrd("TradedQty")) * Conv2Dbl(drTrd("Rate"))
                    End If
                Next
                If iQty > 0 Then dr("AvgTrdRate") = dblVal / iQty
            Next
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the order about to be modified or cancelled into the Old columns, which
    ''' GetBackEarlierOrderValues reads back when that request is rejected. It has to run before the
    ''' modify or cancel is answered, or the Old columns hold null or an older snapshot. A broker
    ''' order id with no row leaves the book unchanged.
    ''' </summary>
    Public Sub UpdateBeforeModifyCancel(ByVal lBOI As ULong)
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim dr1() As DataRow
            Dim sFilter As String
            sFilter = "BrokerOrderID=" & lBOI
            dr1 = dt.Select(sFilter)
            If dr1.Length > 0 Then
                With dr1(0)
                    .Item("OldOrderStatus") = .Item("Status")
                    .Item("OldOrderQty") = .Item("OrderQty")
                    .Item("OldDiscQty") = .Item("DiscQty")
                    .Item("OldRate") = .Item("Rate")
                    .Item("OldPendQty") = .Item("PendQty")
                    .Item("OldWithSL") = .Item("WithSL")
                    .Item("OldTriggerRate") = .Item("TriggerRate")
                    .Item("OldBrokerOrderId") = .Item("BrokerOrderId")
                    .Item("OldTIF") = .Item("TimeInForce")
                    .Item("OldVD") = .Item("ValidityDate")
                    .Item("OldAtMKT") = .Item("AtMKT")
                    ' OldOrder holds a reference to the row itself, not a copy of its values.
                    .Item("OldOrder") = dr1(0)
                End With
            End If
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Changes an order's product type, matching the row on broker order id alone.
    ''' clsMsgs.MsgStr4ProdType builds the message from the row before the change, and then the
    ''' column and the stored request take the new type.
    ''' </summary>
    Public Function UpdateProdType(ByVal stRecd As ChgProdTypeConf, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim dr As DataRow()
            Dim sFilter As String
            sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "'"
            dr = dt.Select(sFilter)
            If dr.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = dr(0)
                Dim stECReq As OrderRequest = CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), OrderRequest)
                dr(0).BeginEdit()
                Dim oMsg As New clsMsgs
                Dim sMsgStr As String = oMsg.MsgStr4ProdType(dr(0), stRecd)
                dr(0).Item("ProdType") = stRecd.ProdType
                stECReq.ProdType = stRecd.ProdType
                dr(0).Item("userdata") = stECReq
                dr1 = dr(0)
                dt.AcceptChanges()
                m_bInProcess = False
                Return sMsgStr
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
    ''' <summary>
    ''' Fills Name from the scrip master, keyed by ScripCode, for every row whose name is blank
    ''' after trimming; rows that already have a name keep it.
    ''' </summary>
    Public Sub UpdateScripName()
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            For Each dr As DataRow In dt.Rows
                If dr("name").ToString.Trim = "" Then
                    dr("Name") = g_objScripMaster.GetSymbol(Conv2UInt(dr("scripcode")), "L")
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
    ''' Returns every row as an array taken under the dt lock, so the set of rows is fixed at the
    ''' time of the call while the DataRow objects in it are still the book's own.
    ''' </summary>
    Public Function GetAllOrders() As DataRow()
        Try
            Dim dr() As DataRow
            SyncLock dt
                dr = dt.Select()
            End SyncLock
            Return dr
        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try
    End Function
    ''' <summary>
    ''' Reads an order's broker order id, market and stop-loss flags and status into the ByRef
    ''' arguments, by exchange order id. When no row matches, those arguments keep the values the
    ''' caller passed in.
    ''' </summary>
    Public Sub GetOrderDet(ByVal sExchOrdID As String, ByRef lBOI As ULong, ByRef bAtMkt As Boolean, ByRef bWithSL As Boolean, Optional ByRef sCurrStatus As String = "")
        Try
            Dim dr() As DataRow
            Dim sFilter As String

            sFilter = "ExchOrderID='" & sExchOrdID & "'"
            dr = dt.Select(sFilter)
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                lBOI = Conv2ULng(dr(0).Item("BrokerOrderID"))
                bAtMkt = (dr(0).Item("AtMkt").ToString = "Y")
                bWithSL = (dr(0).Item("WithSL").ToString = "Y")
                sCurrStatus = dr(0).Item("Status").ToString
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the rows still open at the exchange: placed, modified, partly executed, stop-loss
    ''' triggered or sent to the exchange.
    ''' </summary>
    Public Function GetAllPendingOrders() As DataRow()
        Try
            Dim sFilter As String
            sFilter = "Status='Placed' OR Status='Partly Executed' OR Status='Modified' OR Status='Placed' OR Status='StopLoss Triggered' OR Status='Sent to Exchange'"
            Return dt.Select(sFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try
    End Function
    ''' <summary>
    ''' Returns the in-flight rows, from Sent to Broker through Sent to Exchange, that
    ''' OrdersPendingConf counts.
    ''' </summary>
    Public Function GetAllOrdersPendingConf() As DataRow()
        Try
            Dim sFilter As String = "Status='Sent to Broker' OR Status='Received by Broker' OR Status='Sent to ExchConn' OR Status='Sent to Exchange'"
            Return dt.Select(sFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try
    End Function
    ''' <summary>
    ''' Returns the ScripCode of the order with this broker order id as a UInteger. When no row
    ''' matches or the conversion throws, the function ends without a Return and so gives 0.
    ''' </summary>
    Public Function GetTokenNo(ByVal lBOI As Long) As UInteger
        Try
            Dim dr() As DataRow
            Dim sFilter As String
            sFilter = "BrokerOrderID='" & lBOI & "'"
            dr = dt.Select(sFilter)
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                Return CUInt(dr(0).Item("ScripCode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the local order id for a broker order id, or 0 when no row matches or the conversion
    ''' throws.
    ''' </summary>
    Public Function GetLocalOrderID(ByVal lBOI As Long) As Integer
        Try
            Dim dr() As DataRow
            Dim sFilter As String
            sFilter = "BrokerOrderID='" & lBOI & "'"
            dr = dt.Select(sFilter)
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                Return CInt(dr(0).Item("LocalOrderID"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns live rows at exactly this rate. The rate is written with the invariant culture, so
    ''' the filter uses a dot as the decimal separator, as DataTable expressions need, whatever the
    ''' machine's locale.
    ''' </summary>
    Public Function GetPendingOrdersByPrice(ByVal sngRate As Single) As DataRow()
        Try
            Dim sFilter As String
            sFilter = "(Status='Placed' OR Status='Partly Executed' OR Status='Modified' OR Status='Placed' OR Status='StopLoss Triggered') and Rate=" & sngRate.ToString(Globalization.CultureInfo.InvariantCulture)
            Return dt.Select(sFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try
    End Function
    ''' <summary>
    ''' Fetches the stored request for a broker order id under the dt lock, or Nothing when no row
    ''' matches.
    ''' </summary>
    Public Function GetOrdReq(ByVal lBOI As ULong) As OrderRequest
        Try
            Dim dr() As DataRow
            Dim sFilter As String
            ' The id is unquoted, so it is compared as a number against the ULong column.
            sFilter = "BrokerOrderID=" & lBOI
            SyncLock dt
                dr = dt.Select(sFilter)
            End SyncLock
            If dr.Length > 0 Then
                Return CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), Custom.OrderRequest)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the stored request of the first live order on this side at exactly this rate, or
    ''' Nothing. The side letter is derived as in AddOrder, and the rate is formatted with the
    ''' invariant culture.
    ''' </summary>
    Public Function GetOrdReq(ByVal OrdTyp As eOrderType, ByVal sngOrdPrice As Single) As OrderRequest
        Try
            Dim dr() As DataRow
            Dim sFilter, sBS As String
            sBS = GetOrderType(OrdTyp).Substring(0, 1)
            sFilter = "BS='" & sBS & "' AND Rate=" & sngOrdPrice.ToString(Globalization.CultureInfo.InvariantCulture) & " AND (Status='Placed' or Status='Modified' or Status='Partly Executed') "
            dr = dt.Select(sFilter)
            If (dr.Length > 0 AndAlso Not dr(0) Is Nothing) Then
                Return CType(IIf(dr(0).Item("userdata") Is Nothing, Nothing, dr(0).Item("userdata")), Custom.OrderRequest)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the rate of the order with this exchange order id, or 0 when none matches.
    ''' </summary>
    Public Function GetOrderPrice(ByVal sIMOrdID As String) As Single
        Try
            Dim dr() As DataRow
            Dim sFilter As String
            sFilter = "ExchOrderId='" & sIMOrdID & "'"
            dr = dt.Select(sFilter)
            If dr.Length > 0 Then
                Return CType(dr(0).Item("Rate"), Single)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the status of the order with this exchange order id, or an empty string when none
    ''' matches.
    ''' </summary>
    Public Function GetOrderStatus(ByVal sIMOrdID As String) As String
        Try
            Dim dr() As DataRow
            Dim sFilter As String
            sFilter = "ExchOrderId='" & sIMOrdID & "'"
            dr = dt.Select(sFilter)
            If dr.Length > 0 Then
                Return dr(0).Item("Status").ToString
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function
    ''' <summary>
    ''' Takes the latest BrokerOrderTime and the latest LastExchTime in the book, turns each into
    ''' seconds with SecondsFrom1980, and returns the smaller of the two. On an error it returns 0.
    ''' </summary>
    Public Function GetMaxBOEOTime() As Integer
        Try
            Dim iBOT, iEOT As Integer
            Dim Date1Secs As Date = Conv2Date(dt.Compute("Max(BrokerOrderTime)", String.Empty))
            iBOT = SecondsFrom1980(Date1Secs)
            Dim Date2Secs As Date = Conv2Date(dt.Compute("Max(LastExchTime)", String.Empty))
            iEOT = SecondsFrom1980(Date2Secs)
            Return Math.Min(iBOT, iEOT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the NNFField of the order with this exchange order id, or 0 when none matches.
    ''' </summary>
    Public Function GetNNFField(ByVal sEOI As String) As Long
        Try
            Dim dr() As DataRow
            Dim sFilter As String
            sFilter = "ExchOrderId='" & sEOI & "'"
            dr = dt.Select(sFilter)
            If dr.Length > 0 Then
                Return CLng(dr(0).Item("NNFField"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the row for a broker order id, or Nothing; changes made to that row go straight into
    ''' the book.
    ''' </summary>
    Public Function GetOrderRow(ByVal lBOI As ULong) As DataRow
        Try
            Dim dr() As DataRow
            Dim sFilter As String
            sFilter = "BrokerOrderID=" & lBOI
            dr = dt.Select(sFilter)
            If dr.Length > 0 Then
                Return dr(0)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' These CreateMsgStr overrides pass straight through to clsReports, and the update methods
    ''' pick among them by the type of reply they hold.
    ''' </summary>
    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByVal TIF As eTimeInForce, ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr)
    End Function
    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As ExchConf, ByVal MsgCd As MessageCodes, ByVal TIF As eTimeInForce, ByVal dr As DataRow, Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr, bIOC)
    End Function
    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As MkttoLimit, ByVal MsgCd As MessageCodes, ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function
    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As TradeConf, ByVal MsgCd As MessageCodes, ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function
    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As MsgDetail, ByVal MsgCd As MessageCodes) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd)
    End Function

    ''' <summary>
    ''' Builds the book's columns from a table of name, type and size. The size is only applied as
    ''' MaxLength on string columns and is ignored for the others. UserData and OldOrder are Object
    ''' columns, holding the request and a row respectively.
    ''' </summary>
    Public Sub CreateDt()
        Try
            If dt Is Nothing Then dt = New DataTable("OrderBook")
            ' This column is named TimeinForce but reached elsewhere as TimeInForce, which works
            ' through the case-insensitive fallback of DataRow lookup by name.
            Dim arrFlds(,) As Object = {{"ClientCode", GetType(String), 10}, {"ClientName", GetType(String), 50}, {"Exch", GetType(String), 1}, {"ExchType", GetType(String), 1}, {"ScripCode", GetType(Double), 10}, {"Name", GetType(String), 50}, {"BS", GetType(String), 1}, {"OrderQty", GetType(Integer), 4}, {"Rate", GetType(Single), 4}, {"AtMkt", GetType(String), 1}, {"WithSL", GetType(String), 1}, {"TriggerRate", GetType(Single), 4}, {"SLTrgrd", GetType(String), 1}, {"TradedQty", GetType(Integer), 4}, {"AvgTrdRate", GetType(Single), 4}, {"Status", GetType(String), 35}, {"PendQty", GetType(Integer), 4}, {"DiscQty", GetType(Integer), 4}, {"BrokerOrderID", GetType(ULong), 4}, {"BrokerOrderTime", GetType(Date), 8}, {"ExchOrderID", GetType(String), 20}, {"LastExchTime", GetType(Date), 8}, {"OrderReqCode", GetType(String), 10}, {"Owner", GetType(String), 10}, {"LocalOrderID", GetType(Integer), 4}, {"LocalOrderTime", GetType(Date), 8}, {"RequestType", GetType(Integer), 4}, {"Reason", GetType(String), 100}, {"ExchReplyCode", GetType(Integer), 4}, {"ExchErrorCode", GetType(Integer), 4}, {"ExchReasonCode", GetType(Integer), 4}, {"AfterHours", GetType(String), 1}, {"AHProcess", GetType(String), 1}, {"OldOrderStatus", GetType(String), 35}, {"OldOrderQty", GetType(Integer), 4}, {"OldDiscQty", GetType(Integer), 4}, {"OldRate", GetType(Single), 4}, {"OldPendQty", GetType(Integer), 4}, {"OldWithSL", GetType(String), 1}, {"OldTriggerRate", GetType(Single), 4}, {"OldBrokerOrderID", GetType(ULong), 8}, {"LocalStratID", GetType(Integer), 4}, {"StratID", GetType(Integer), 4}, {"ProdType", GetType(Integer), 4}, {"PreOpen", GetType(String), 1}, {"UserData", GetType(Object), 0}, {"TerminalID", GetType(String), 10}, {"TimeinForce", GetType(Int16), 2}, {"ValidityDate", GetType(Date), 8}, {"OldTIF", GetType(Int16), 2}, {"OldVD", GetType(Date), 8}, {"NNFField", GetType(Long), 8}, {"ECIP", GetType(String), 8}, {"OldOrder", GetType(Object), 0}, {"OldAtMKT", GetType(String), 2}, {"AppID", GetType(Integer), 4}}
            For i As Integer = 0 To arrFlds.GetUpperBound(0)
                Dim dc As New DataColumn
                dc.ColumnName = arrFlds(i, 0).ToString
                dc.DataType = arrFlds(i, 1)
                If dc.DataType Is GetType(String) Then
                    dc.MaxLength = Conv2Int(arrFlds(i, 2))
                End If
                dt.Columns.Add(dc)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the SQLite Orders table once, when it does not exist yet. Its columns follow the
    ''' DataTable's in SQLite types: times are Integer seconds, broker order ids and NNFField are
    ''' Text, and UserData and OldOrder are Blobs. It also has IOC and LastModifiedTime columns that
    ''' the DataTable lacks.
    ''' </summary>
    Public Sub CreateOrdersTable()
        Try
            If Not SQLite.TableExists("Orders") Then
                Dim arrFlds(,) As Object = {{"ClientCode", "Text"}, {"ClientName", "Text"}, {"Exch", "Text"}, {"ExchType", "Text"}, {"ScripCode", "Real"}, {"Name", "Text"}, {"BS", "Text"}, {"OrderQty", "Integer"}, {"Rate", "Real"}, {"AtMkt", "Text"}, {"WithSL", "Text"}, {"TriggerRate", "Real"}, {"SLTrgrd", "Text"}, {"TradedQty", "Integer"}, {"AvgTrdRate", "Real"}, {"Status", "Text"}, {"PendQty", "Integer"}, {"DiscQty", "Integer"}, {"BrokerOrderID", "Text"}, {"BrokerOrderTime", "Integer"}, {"ExchOrderID", "Text"}, {"LastExchTime", "Integer"}, {"LastModifiedTime", "Integer"}, {"OrderReqCode", "Text"}, {"Owner", "Text"}, {"IOC", "Text"}, {"LocalOrderID", "Integer"}, {"LocalOrderTime", "Integer"}, {"RequestType", "Integer"}, {"Reason", "Text"}, {"ExchReplyCode", "Integer"}, {"ExchErrorCode", "Integer"}, {"ExchReasonCode", "Integer"}, {"AfterHours", "Text"}, {"AHProcess", "Text"}, {"OldOrderStatus", "Text"}, {"OldOrderQty", "Integer"}, {"OldDiscQty", "Integer"}, {"OldRate", "Real"}, {"OldPendQty", "Integer"}, {"OldWithSL", "Text"}, {"OldTriggerRate", "Real"}, {"OldBrokerOrderID", "Text"}, {"LocalStratID", "Integer"}, {"StratID", "Integer"}, {"ProdType", "Integer"}, {"PreOpen", "Text"}, {"TerminalID", "Text"}, {"TimeinForce", "Integer"}, {"ValidityDate", "Integer"}, {"OldTIF", "Integer"}, {"OldVD", "Integer"}, {"NNFField", "Text"}, {"ECIP", "Text"}, {"OldOrder", "Blob"}, {"OldAtMKT", "Text"}, {"AppID", "Integer"}, {"UserData", "Blob"}}
                Dim sbFlds As New System.Text.StringBuilder
                For i As Integer = 0 To arrFlds.GetUpperBound(0)
                    sbFlds.Append(String.Format("[{0}] {1},", arrFlds(i, 0), arrFlds(i, 1)))
                Next
                Dim sFlds As String = sbFlds.ToString
                ' Each column was appended with a trailing comma, so the last character is cut
                ' before the list goes into CREATE TABLE.
                sFlds = sFlds.Substring(0, sFlds.Length - 1)
                Dim sCreate As String = "CREATE TABLE Orders (" & sFlds & ")"
                SQLite.ExecuteNonQuery(sCreate)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the book from the SQLite Orders table. A clone of dt's schema is filled row by row,
    ''' turning stored seconds back into dates, text ids into numbers and the UserData bytes back
    ''' into an OrderRequest; only then is dt swapped for the new table. An empty result or an error
    ''' leaves dt as it was.
    ''' </summary>
    Private Sub CreateLocalDT()
        Try
            ' DISTINCT drops rows that are identical in every column, UserData included.
            Dim dtTemp As DataTable = SQLite.GetDataTable("SELECT DISTINCT * FROM Orders")
            If Not dtTemp Is Nothing AndAlso dtTemp.Rows.Count > 0 Then
                Dim dtTemp2 As New DataTable
                SyncLock (dt)
                    ' Clone copies the columns but not the rows, and is taken under the same lock
                    ' that Add and GetAllOrders use.
                    dtTemp2 = dt.Clone
                End SyncLock
                For Each dr As DataRow In dtTemp.Rows
                    Dim dr2 As DataRow = dtTemp2.Rows.Add
                    dr2("ClientCode") = dr("ClientCode")
                    dr2("ClientName") = dr("ClientName")
                    dr2("Exch") = dr("Exch")
                    dr2("ExchType") = dr("ExchType")
                    dr2("ScripCode") = dr("ScripCode")
                    dr2("Name") = dr("Name")
                    dr2("BS") = dr("BS")
                    dr2("OrderQty") = dr("OrderQty")
                    dr2("Rate") = dr("Rate")
                    dr2("AtMkt") = dr("AtMkt")
                    dr2("WithSL") = dr("WithSL")
                    dr2("TriggerRate") = dr("TriggerRate")
                    dr2("SLTrgrd") = dr("SLTrgrd")
                    dr2("TradedQty") = dr("TradedQty")
                    dr2("AvgTrdRate") = dr("AvgTrdRate")
                    dr2("Status") = dr("Status")
                    dr2("PendQty") = dr("PendQty")
                    dr2("DiscQty") = dr("DiscQty")
                    ' BrokerOrderID and NNFField are stored as text in SQLite and are converted
                    ' back to ULong and Int64 for the DataTable's columns.
                    dr2("BrokerOrderID") = Conv2ULng(dr("BrokerOrderID"))
                    ' secs2dt turns the stored integer seconds back into the Date columns;
                    ' ValidityDate is converted the same way below.
                    dr2("BrokerOrderTime") = secs2dt(Conv2Int(dr("BrokerOrderTime")))
                    dr2("ExchOrderID") = dr("ExchOrderID")
                    dr2("LastExchTime") = secs2dt(Conv2Int(dr("LastExchTime")))
                    dr2("OrderReqCode") = dr("OrderReqCode")
                    dr2("Owner") = dr("Owner")
                    dr2("LocalOrderID") = dr("LocalOrderID")
                    dr2("LocalOrderTime") = secs2dt(Conv2Int(dr("LocalOrderTime")))
                    dr2("RequestType") = dr("RequestType")
                    dr2("Reason") = dr("Reason")
                    dr2("ExchReplyCode") = dr("ExchReplyCode")
                    dr2("ExchErrorCode") = dr("ExchErrorCode")
                    dr2("ExchReasonCode") = dr("ExchReasonCode")
                    dr2("AfterHours") = dr("AfterHours")
                    dr2("AHProcess") = dr("AHProcess")
                    dr2("LocalStratID") = dr("LocalStratID")
                    dr2("StratID") = dr("StratID")
                    dr2("ProdType") = dr("ProdType")
                    dr2("PreOpen") = dr("PreOpen")
                    dr2("TerminalID") = dr("TerminalID")
                    dr2("TimeInForce") = dr("TimeInForce")
                    dr2("ValidityDate") = secs2dt(Conv2Int(dr("ValidityDate")))
                    dr2("NNFField") = Conv2Int64(dr("NNFField"))
                    dr2("ECIP") = dr("ECIP")
                    dr2("AppID") = dr("AppID")

                    Dim stECReq As New OrderRequest
                    Dim bytes As Byte()
                    bytes = CType(dr("UserData"), Byte())
                    ' The request is rebuilt from the bytes that Struct2Bytes wrote in
                    ' OrdReq2Dict.
                    dr2.Item("UserData") = CType(ClientServer.mdlCommon.Bytes2Struct(bytes, stECReq.GetType()), OrderRequest)
                Next
                SyncLock (dt)
                    ' dt is replaced by the new table as a whole, in one assignment made under the
                    ' lock of the table being replaced.
                    dt = dtTemp2
                End SyncLock
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Removes all rows but keeps the columns, under the same lock that Add uses.
    ''' </summary>
    Public Sub ClearDT()
        Try
            SyncLock dt
                dt.Clear()
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Undoes a rejected modify or cancel from the Old columns filled by UpdateBeforeModifyCancel,
    ''' changing both the row and the request passed in. PendQty is not taken from OldPendQty but
    ''' recomputed as OrderQty minus TradedQty, so trades booked since the snapshot still count: a
    ''' restored 100 with 30 traded gives 70. bChgBOI decides whether the broker order id is
    ''' restored too.
    ''' </summary>
    Private Sub GetBackEarlierOrderValues(ByRef dr As DataRow, ByRef OrdReq As OrderRequest, Optional ByVal bChgBOI As Boolean = True)
        Try
            With dr
                .Item("Status") = .Item("OldOrderStatus")
                .Item("OrderQty") = .Item("OldOrderQty")
                .Item("DiscQty") = .Item("OldDiscQty")
                .Item("Rate") = .Item("OldRate")
                .Item("PendQty") = Conv2Int(.Item("OrderQty")) - Conv2Int(.Item("TradedQty"))
                .Item("WithSL") = .Item("OldWithSL")
                .Item("TriggerRate") = .Item("OldTriggerRate")
                .Item("TimeInForce") = .Item("OldTIF")
                .Item("ValidityDate") = .Item("OldVD")
                .Item("atMkt") = .Item("OldAtMkt")
                If bChgBOI Then .Item("BrokerOrderId") = .Item("OldBrokerOrderId")
                OrdReq.Status = .Item("Status").ToString
                OrdReq.Qty = Conv2Int(.Item("OrderQty"))
                OrdReq.DiscQty = Conv2Int(.Item("DiscQty"))
                OrdReq.LimitPrice = Conv2Sng(.Item("Rate"))
                OrdReq.PendQty = Conv2Int(.Item("PendQty"))
                OrdReq.StopLoss = .Item("WithSL").ToString = "Y"
                OrdReq.TriggerPrice = Conv2Sng(.Item("TriggerRate"))
                OrdReq.BrokerOrderID = Conv2ULng(.Item("BrokerOrderID"))
                ' The request's TimeInForce, ValidityDate and AtMarket are read from the Old
                ' columns directly, which hold the same values the row has just been given.
                OrdReq.TimeInForce = Conv2Int(.Item("OldTIF"))
                OrdReq.ValidityDate = Conv2Date(.Item("OldVD"))
                OrdReq.AtMarket = .Item("OldAtMkt").ToString = "Y"
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a request from a confirmation for an order the book did not have. A price of 0 is
    ''' taken as a market order, and PendQty is the quantity not yet traded, so Qty 100 with 25
    ''' traded gives 75. Fields the confirmation does not carry keep their defaults, and on an error
    ''' the partly filled request is still returned.
    ''' </summary>
    Private Function OrdConf2OrdReq(ByVal OrdConf As OrderConf) As Custom.OrderRequest
        Dim stOrdReq As New Custom.OrderRequest
        Try
            stOrdReq.ReqType = OrdConf.ReqType
            stOrdReq.Segment = OrdConf.Segment
            stOrdReq.OrderType = OrdConf.OrderType
            stOrdReq.Token = OrdConf.Token
            stOrdReq.QtyType = OrdConf.QtyType
            stOrdReq.Qty = OrdConf.Qty
            stOrdReq.LimitPrice = OrdConf.Price
            stOrdReq.AtMarket = (OrdConf.Price = 0)
            stOrdReq.ProdType = OrdConf.ProdType
            stOrdReq.ClientCode = OrdConf.ClientCode
            stOrdReq.OrderRequesterCode = OrdConf.OrderRequesterCode
            stOrdReq.BrokerOrderID = OrdConf.BrokerOrderID
            stOrdReq.BrokerOrderTime = OrdConf.BrokerOrderTime
            stOrdReq.StratID = OrdConf.StratID
            stOrdReq.Msg = OrdConf.Msg
            stOrdReq.TrdQty = OrdConf.TrdQty
            stOrdReq.PendQty = OrdConf.Qty - OrdConf.TrdQty
            stOrdReq.NNFField = OrdConf.NNFField
            stOrdReq.ExPL = OrdConf.ExPL
            stOrdReq.ExerciseOrd = OrdConf.ExerciseOrd
            stOrdReq.SecID = OrdConf.SecID
            stOrdReq.MarketLot = OrdConf.MarketLot
            stOrdReq.ECIP = OrdConf.ECIP
            stOrdReq.TerminalID = OrdConf.TerminalID
            stOrdReq.ClientType = OrdConf.ClientType
            stOrdReq.PreMarket = OrdConf.PreMarket
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stOrdReq
    End Function
End Class
