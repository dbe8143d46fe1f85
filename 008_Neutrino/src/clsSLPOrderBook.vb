Option Explicit On

Imports System.Data
Imports ClassLibrary.mdlCommon
Imports Neutrino.mdlCommon1
Imports System.Threading

''' <summary>
''' The table dt and the base CreateMsgStr come from clsReports; this class defines the order-book
''' columns and the status transitions applied to them.
''' </summary>
Public Class clsSLPOrderBook
    Inherits clsReports

    ''' <summary>
    ''' Row touched by the most recent Add or confirmation handler, including a row found for a
    ''' modify. UpdateBeforeModifyCancel and the Get methods leave it unchanged, and a failed lookup
    ''' does not clear it, so after a handler returns an empty string it still points at the
    ''' previous row.
    ''' </summary>
    Private m_LastUpdatedRow As DataRow

    ''' <summary>
    ''' Busy flag handed to EnterProcess together with m_oBusyLock. Every writing method sets it
    ''' back to False before each return and in each Catch, so an exception does not leave it set.
    ''' </summary>
    Private m_bInProcess As Boolean = False

    ''' <summary>
    ''' Lock object shared by all writing methods of this instance; ReadOnly so the reference passed
    ''' to EnterProcess stays the same for the object's lifetime.
    ''' </summary>
    Private ReadOnly m_oBusyLock As New Object

    ''' <summary>
    ''' Passes the user ID and the file name SlpOrderBook.dat to the base, then builds the columns;
    ''' the columns must exist before any Add, since every Add writes them by name.
    ''' </summary>
    Sub New(ByVal sUserID As String)
        MyBase.New(sUserID, "SlpOrderBook.dat")
        CreateDt()
    End Sub

    ''' <summary>
    ''' Gives callers of Add, which return only the row, and of the handlers, which return message
    ''' text, a way to reach the row that was just changed.
    ''' </summary>
    ReadOnly Property LastUpdatedRow() As DataRow
        Get
            Return m_LastUpdatedRow
        End Get
    End Property

    ''' <summary>
    ''' Records an order the application is sending. A Place request appends a new row; any other
    ''' request type is treated as a modify or cancel of an existing row found by the packet's
    ''' OldBrokerOrderID. Returns the row, or Nothing if no row has that ID or an error is logged.
    ''' </summary>
    Overloads Function Add(ByVal stOrderPacket As OrderPacket, _
        ByVal OrdReq As GalneVex.Custom.OrderRequest) As DataRow
        Try
            EnterProcess(m_bInProcess, m_oBusyLock)

            Dim dtm As DateTime = GetDate()
            If stOrderPacket.ReqType = GalneVex.Custom.eRequestType.Place Then

                Dim row As DataRow
                ' Rows.Add() with no values appends the row at once, so any column not set below
                ' stays DBNull; the Old* snapshot columns other than OldOrderQty are among them
                ' until UpdateBeforeModifyCancel fills them.
                row = dt.Rows.Add()
                m_LastUpdatedRow = row

                row.Item("ClientCode") = stOrderPacket.OrderPlacedFor
                row.Item("Exch") = GalneVex.Custom.GetExch(stOrderPacket.Segment)
                row.Item("ExchType") = GalneVex.Custom.GetExchType(stOrderPacket.Segment)
                row.Item("ScripCode") = stOrderPacket.Token
                ' MCX commodity orders take their display name from the request's SecID; all other
                ' segments use the packet's symbol. Both are upper-cased and trimmed.
                If OrdReq.Segment = GalneVex.Custom.ExchSegment.MCXComm _
                Or OrdReq.Segment = GalneVex.Custom.ExchSegment.MCXComm Then
                    row.Item("Name") = Trim(OrdReq.SecID.ToUpper)
                Else
                    row.Item("Name") = Trim(stOrderPacket.Symbol.ToUpper)
                End If

                ' The first character of the order-type text returned by GetOrderType becomes the
                ' buy/sell flag.
                row.Item("BS") = GalneVex.Custom.GetOrderType(stOrderPacket.OrderType).Substring(0, 1)
                row.Item("OrderQty") = stOrderPacket.OrderQty
                row.Item("Rate") = stOrderPacket.OrderPrice
                If stOrderPacket.AtMarket Then
                    row.Item("AtMkt") = "Y"
                Else
                    row.Item("AtMkt") = "N"
                End If
                If stOrderPacket.StopLoss Then
                    row.Item("WithSL") = "Y"
                Else
                    row.Item("WithSL") = "N"
                End If
                row.Item("TriggerRate") = stOrderPacket.TriggerPrice
                row.Item("SLTrgrd") = "N"
                ' A new order starts with nothing traded, so PendQty is set equal to OrderQty
                ' below; UpdateTradeConf later subtracts each fill from it.
                row.Item("TradedQty") = 0
                row.Item("AvgTrdRate") = 0
                row.Item("Status") = "Sent to Broker"
                row.Item("PendQty") = stOrderPacket.OrderQty
                row.Item("DiscQty") = stOrderPacket.DiscQty
                row.Item("BrokerOrderId") = OrdReq.BrokerOrderID
                row.Item("OrderReqCode") = stOrderPacket.OrderPlacedBy
                row.Item("LocalOrderId") = stOrderPacket.LocalOrderID
                row.Item("LocalOrderTime") = stOrderPacket.LocalOrderTime
                row.Item("LocalStratID") = stOrderPacket.LocalStratID
                row.Item("StratID") = OrdReq.StratID
                row.Item("RequestType") = stOrderPacket.ReqType
                row.Item("OldOrderQty") = 0
                row.Item("Reason") = ""
                row.Item("ExchReplyCode") = 0
                row.Item("ExchErrorCode") = 0
                row.Item("ExchReasonCode") = 0
                row.Item("AfterHours") = "N"
                row.Item("AHProcess") = "N"
                ' The whole request is kept on the row; the handlers read it back from here and
                ' update it alongside the columns.
                row.Item("userdata") = OrdReq
                ' AcceptChanges commits the new row so the table holds no pending edits between
                ' messages.
                dt.AcceptChanges()
                m_bInProcess = False
                Return row
            Else
                Dim sTemp As String
                ' The packet carries the ID the order had before this modify or cancel; the row is
                ' found by that ID and its BrokerOrderId is then replaced with the request's new
                ' ID. UpdateBeforeModifyCancel must already have run for the old ID, or the
                ' earlier values are lost once this branch overwrites them.
                sTemp = "BrokerOrderID ='" & stOrderPacket.OldBrokerOrderID & "'"
                Dim rowSearches As DataRow() = dt.Select(sTemp)
                If rowSearches.Length > 0 Then
                    Dim row As DataRow = rowSearches(0)
                    m_LastUpdatedRow = row

                    ' Fields not set on this path keep their values. PendQty takes the new
                    ' quantity, which on a modify is the quantity still pending. TradedQty and
                    ' the Old* columns are kept.
                    row.Item("OrderQty") = stOrderPacket.OrderQty
                    row.Item("PendQty") = stOrderPacket.OrderQty
                    row.Item("Rate") = stOrderPacket.OrderPrice
                    If stOrderPacket.AtMarket Then
                        row.Item("AtMkt") = "Y"
                    Else
                        row.Item("AtMkt") = "N"
                    End If
                    If stOrderPacket.StopLoss Then
                        row.Item("WithSL") = "Y"
                    Else
                        row.Item("WithSL") = "N"
                    End If
                    row.Item("TriggerRate") = stOrderPacket.TriggerPrice
                    row.Item("Status") = "Sent to Broker"
                    row.Item("BrokerOrderId") = OrdReq.BrokerOrderID
                    row.Item("OrderReqCode") = stOrderPacket.OrderPlacedBy
                    row.Item("LocalOrderId") = stOrderPacket.LocalOrderID
                    row.Item("LocalOrderTime") = stOrderPacket.LocalOrderTime
                    row.Item("LocalStratID") = stOrderPacket.LocalStratID
                    row.Item("StratID") = OrdReq.StratID
                    row.Item("RequestType") = stOrderPacket.ReqType
                    row.Item("userdata") = OrdReq
                    dt.AcceptChanges()
                    m_bInProcess = False
                    Return row
                End If
            End If
            ' Reached only when a modify or cancel finds no row with the old broker order ID.
            m_bInProcess = False
            Return Nothing
        Catch e As Exception
            ErrorLog(e)
            m_bInProcess = False
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Creates or refreshes a row from a complete order request. The row is matched on
    ''' BrokerOrderID alone; if none matches, a detached row is filled and only added at the end, so
    ''' an error while filling a new row leaves the table unchanged. An existing row keeps any edits
    ''' made before an error.
    ''' </summary>
    Overloads Function Add(ByVal sClCd As String, ByVal stOrdPktDet As GalneVex.Custom.OrderRequest) As DataRow
        Try
            EnterProcess(m_bInProcess, m_oBusyLock)

            ' BrokerOrderID is a ULong column, so the ID is compared as a number without quotes.
            Dim rowSearches As DataRow() = dt.Select("BrokerOrderID=" & stOrdPktDet.BrokerOrderID)
            Dim row As DataRow
            If rowSearches.Length > 0 Then
                row = rowSearches(0)
            Else
                row = dt.NewRow()
            End If
            m_LastUpdatedRow = row

            row.Item("ClientCode") = sClCd
            row.Item("Exch") = GalneVex.Custom.GetExch(stOrdPktDet.Segment)
            row.Item("ExchType") = GalneVex.Custom.GetExchType(stOrdPktDet.Segment)
            row.Item("ScripCode") = stOrdPktDet.Token
            ' As in the other Add, MCX orders are named from SecID; here other segments use the
            ' request's ScripName exactly as given.
            If stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.MCXComm _
            Or stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.MCXComm Then
                row.Item("Name") = Trim(stOrdPktDet.SecID.ToUpper)
            Else
                row.Item("Name") = stOrdPktDet.ScripName
            End If
            ' OrderType is used as an index into the literal "BS": 0 gives "B" and 1 gives "S".
            row.Item("BS") = "BS".Substring(stOrdPktDet.OrderType, 1)
            row.Item("OrderQty") = stOrdPktDet.Qty
            row.Item("Rate") = stOrdPktDet.LimitPrice
            If stOrdPktDet.AtMarket Then
                row.Item("AtMkt") = "Y"
            Else
                row.Item("AtMkt") = "N"
            End If
            If stOrdPktDet.StopLoss Then
                row.Item("WithSL") = "Y"
            Else
                row.Item("WithSL") = "N"
            End If
            row.Item("TriggerRate") = stOrdPktDet.TriggerPrice
            row.Item("SLTrgrd") = "N"
            ' Traded quantity, status and pending quantity are copied from the request rather than
            ' reset, since it may describe an order that already has fills; AvgTrdRate is still
            ' set to 0.
            row.Item("TradedQty") = stOrdPktDet.TrdQty
            row.Item("Status") = stOrdPktDet.Status
            row.Item("AvgTrdRate") = 0
            row.Item("PendQty") = stOrdPktDet.PendQty
            row.Item("DiscQty") = stOrdPktDet.DiscQty
            row.Item("BrokerOrderId") = stOrdPktDet.BrokerOrderID
            row.Item("BrokerOrderTime") = stOrdPktDet.BrokerOrderTime
            ' MCX orders store the request's IMOrderID in ExchOrderId, others its ExchOrderID;
            ' UpdateConfByExch and UpdateTradeConf look rows up by this column, and GetOrderDet
            ' looks orders up by it.
            If stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.MCXComm _
            Or stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.MCXComm Then
                row.Item("ExchOrderId") = stOrdPktDet.IMOrderID
            Else
                row.Item("ExchOrderId") = stOrdPktDet.ExchOrderID
            End If
            row.Item("LastExchTime") = stOrdPktDet.ExchOrderTime
            row.Item("OrderReqCode") = stOrdPktDet.OrderRequesterCode
            row.Item("LocalOrderId") = stOrdPktDet.LocalOrderID
            row.Item("LocalOrderTime") = stOrdPktDet.LocalOrderTime
            row.Item("LocalStratID") = stOrdPktDet.LocalStratID
            row.Item("StratID") = stOrdPktDet.StratID
            row.Item("RequestType") = stOrdPktDet.ReqType
            row.Item("OldOrderQty") = stOrdPktDet.OldQty
            row.Item("Reason") = stOrdPktDet.Msg
            row.Item("ExchReplyCode") = 0
            row.Item("ExchErrorCode") = 0
            row.Item("ExchReasonCode") = 0
            row.Item("AfterHours") = "N"
            row.Item("AHProcess") = "N"
            row.Item("userdata") = stOrdPktDet
            ' Only a row created by NewRow is still Detached; a matched row is already in the
            ' table, and adding it again would throw.
            If row.RowState = DataRowState.Detached Then dt.Rows.Add(row)
            dt.AcceptChanges()
            m_bInProcess = False
            Return row
        Catch e As Exception
            m_bInProcess = False
            ErrorLog(e)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Handles an error reply for a request still at the broker or the exchange connector. For a
    ''' Place the row becomes "Rejected by Broker"; for a modify or cancel the snapshot values, the
    ''' old BrokerOrderId included, are restored instead, so the order returns to its state before
    ''' the request. dr1 receives the matched row.
    ''' </summary>
    Public Function UpdateOrderError(ByVal stRecd As GalneVex.Custom.OrderConf, _
        ByVal MsgCd As GalneVex.Custom.MessageCodes, _
        ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oBusyLock)
            ' The filter is assembled from pieces whose closing quote opens the next piece; unused
            ' array slots are Nothing and String.Concat treats them as empty. For LocalOrderID 17
            ' and ClientCode C1 it reads LocalOrderID='17' AND ClientCode='C1' AND (Status='Sent
            ' to Broker' OR Status='Sent to ExchConn').
            Dim sSearch(4) As String
            sSearch(0) = "LocalOrderID='" & stRecd.LocalOrderID.ToString
            sSearch(1) = "' AND ClientCode='" & stRecd.ClientCode
            sSearch(2) = "' AND (Status='Sent to Broker' OR Status='Sent to ExchConn')"
            Dim sTemp As String
            sTemp = String.Concat(sSearch)

            Dim rowSearches As DataRow() = dt.Select(sTemp)
            ' GetUpperBound(0) is -1 for an empty result, so this tests for at least one match;
            ' when several rows match, only the first is changed.
            If rowSearches.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = rowSearches(0)
                dr1 = rowSearches(0)
                Dim OrdReq As GalneVex.Custom.OrderRequest = CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
                rowSearches(0).BeginEdit()
                If stRecd.ReqType = GalneVex.Custom.eRequestType.Modify _
                Or stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                    GetBackEarlierOrderValues(rowSearches(0), OrdReq)
                Else
                    rowSearches(0).Item("Status") = "Rejected by Broker"
                    OrdReq.Status = "Rejected by Broker"
                End If
                ' The edited request is written back into userdata so the stored request and the
                ' columns agree before AcceptChanges.
                rowSearches(0).Item("userdata") = OrdReq
                rowSearches(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                ' The reply text comes from the base CreateMsgStr, fed with the confirmation, the
                ' stored request's time-in-force and the updated row.
                Return CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce, rowSearches(0))
            End If
        Catch e As Exception
            m_bInProcess = False
            ErrorLog(e)
        End Try
        m_bInProcess = False
        ' An empty string means no row in an allowed status matched, or an error was logged.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Moves a row still in "Sent to Broker" to "Received by Broker" and stamps it with the
    ''' broker's order ID, time and StratID. From here on the order can be found by BrokerOrderID,
    ''' which UpdateSentToExch and UpdateConfByExch try first.
    ''' </summary>
    Public Function UpdateRecdByBroker(ByVal stRecd As GalneVex.Custom.OrderConf, _
        ByVal MsgCd As GalneVex.Custom.MessageCodes, _
        ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oBusyLock)
            Dim sSearch(4) As String
            sSearch(0) = "LocalOrderID='" & stRecd.LocalOrderID.ToString
            sSearch(1) = "' AND ClientCode='" & stRecd.ClientCode
            sSearch(2) = "' AND Status='Sent to Broker'"
            Dim sTemp As String
            sTemp = String.Concat(sSearch)
            Dim rowSearches As DataRow() = dt.Select(sTemp)
            If rowSearches.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = rowSearches(0)
                dr1 = rowSearches(0)
                rowSearches(0).BeginEdit()
                rowSearches(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                rowSearches(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                rowSearches(0).Item("StratID") = stRecd.StratID
                rowSearches(0).Item("Status") = "Received by Broker"
                rowSearches(0).EndEdit()
                dt.AcceptChanges()
                ' The request is read after the column edits are accepted and given the same ID,
                ' time, StratID and status, so both copies match before the second AcceptChanges.
                Dim OrdReq As GalneVex.Custom.OrderRequest = CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
                OrdReq.BrokerOrderID = stRecd.BrokerOrderID
                OrdReq.BrokerOrderTime = stRecd.BrokerOrderTime
                OrdReq.StratID = stRecd.StratID
                OrdReq.Status = "Received by Broker"
                rowSearches(0).Item("userdata") = OrdReq
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce, rowSearches(0))
            End If
        Catch e As Exception
            m_bInProcess = False
            ErrorLog(e)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies the broker's risk-check result to a row in "Sent to Broker" or "Received by Broker".
    ''' The broker order ID, time and StratID are copied whatever the result; the status then
    ''' depends on the result code.
    ''' </summary>
    Public Function UpdateChkdByRMS(ByVal stRecd As GalneVex.Custom.OrderConf, _
ByVal MsgCd As GalneVex.Custom.MessageCodes, _
ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oBusyLock)
            Dim sSearch(4) As String
            sSearch(0) = "LocalOrderID='" & stRecd.LocalOrderID.ToString
            sSearch(1) = "' AND ClientCode='" & stRecd.ClientCode
            sSearch(2) = "' AND (Status='Sent to Broker' OR Status='Received by Broker')"
            Dim sTemp1 As String
            sTemp1 = String.Concat(sSearch)
            Dim rowSearches As DataRow() = dt.Select(sTemp1)
            If rowSearches.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = rowSearches(0)
                dr1 = rowSearches(0)
                rowSearches(0).BeginEdit()
                Dim ordreq As GalneVex.Custom.OrderRequest = CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
                rowSearches(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                rowSearches(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                rowSearches(0).Item("StratID") = stRecd.StratID
                ordreq.BrokerOrderID = stRecd.BrokerOrderID
                ordreq.BrokerOrderTime = stRecd.BrokerOrderTime
                ordreq.StratID = stRecd.StratID
                ' Accepted moves the order on to "Sent to ExchConn"; OrderRecd leaves the status
                ' as it is, with only the broker fields updated; any other code is handled as a
                ' rejection with the broker's message stored in Reason.
                If stRecd.Status = GalneVex.Custom.BCastOReqStatus.Accepted Then
                    rowSearches(0).Item("Status") = "Sent to ExchConn"
                    ordreq.Status = "Sent to ExchConn"
                Else
                    If stRecd.Status = GalneVex.Custom.BCastOReqStatus.OrderRecd Then

                    Else
                        rowSearches(0).Item("Status") = "Rejected by Broker"
                        rowSearches(0).Item("Reason") = stRecd.Msg
                        ordreq.Status = "Rejected by Broker"
                        ordreq.Msg = stRecd.Msg
                        ' For a rejected modify or cancel the snapshot is restored, which also
                        ' sets Status back to OldOrderStatus. For example, a modify rejected while
                        ' the order was "Placed" ends as "Placed" again, with the broker's message
                        ' kept in Reason and in the request's Msg.
                        If stRecd.ReqType <> GalneVex.Custom.eRequestType.Place Then
                            GetBackEarlierOrderValues(rowSearches(0), ordreq)
                        End If
                    End If
                End If
                rowSearches(0).Item("userdata") = ordreq
                rowSearches(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, ordreq.TimeInForce, rowSearches(0))
            End If
        Catch e As Exception
            m_bInProcess = False
            ErrorLog(e)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Marks the order "Sent to Exchange". It first looks for the broker order ID on a row in "Sent
    ''' to ExchConn", then falls back to the local order ID; if neither finds a row, the broker
    ''' order ID is passed to RequestOrdPkt and an empty string is returned.
    ''' </summary>
    Public Function UpdateSentToExch(ByVal stRecd As GalneVex.Custom.OrderConf, _
        ByVal MsgCd As GalneVex.Custom.MessageCodes, _
        ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oBusyLock)
            Dim sSearch(4) As String
            sSearch(0) = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString
            sSearch(1) = "' AND ClientCode='" & stRecd.ClientCode
            sSearch(2) = "' AND Status='Sent to ExchConn'"
            Dim sTemp As String
            sTemp = String.Concat(sSearch)
            Dim rowSearches As DataRow() = dt.Select(sTemp)
            If rowSearches.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = rowSearches(0)
                dr1 = rowSearches(0)
                Dim ordreq As GalneVex.Custom.OrderRequest = CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
                rowSearches(0).BeginEdit()
                rowSearches(0).Item("Status") = "Sent to Exchange"
                ordreq.Status = "Sent to Exchange"
                rowSearches(0).Item("userdata") = ordreq
                rowSearches(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, ordreq.TimeInForce, rowSearches(0))
            Else
                ' The fallback matches on LocalOrderID and ClientCode, for rows not yet past
                ' the exchange connector. The first such row is marked "Sent to Exchange".
                sTemp = "LocalOrderID=" & stRecd.LocalOrderID & " AND ClientCode='" & stRecd.ClientCode & _
                    "' AND (Status='Sent to Broker' OR Status='Received by Broker' OR Status='Sent to ExchConn')"
                rowSearches = dt.Select(sTemp)
                If rowSearches.GetUpperBound(0) >= 0 Then
                    m_LastUpdatedRow = rowSearches(0)
                    dr1 = rowSearches(0)
                    Dim ordreq As GalneVex.Custom.OrderRequest = CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
                    rowSearches(0).BeginEdit()
                    rowSearches(0).Item("Status") = "Sent to Exchange"
                    ordreq.Status = "Sent to Exchange"
                    rowSearches(0).Item("userdata") = ordreq
                    rowSearches(0).EndEdit()
                    dt.AcceptChanges()
                    m_bInProcess = False
                    Return CreateMsgStr(stRecd, MsgCd, ordreq.TimeInForce, rowSearches(0))
                End If
            End If
            ' Reached only when both lookups miss; the busy flag is cleared before RequestOrdPkt
            ' is called, and the method still returns an empty string.
            m_bInProcess = False
            RequestOrdPkt(stRecd.BrokerOrderID)
        Catch e As Exception
            m_bInProcess = False
            ErrorLog(e)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies an exchange response to an order in flight or Frozen. The message code picks the new
    ''' status; a rejected modify or cancel restores the snapshot, while other responses record the
    ''' exchange order ID, reply code and message on both the row and the request.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As GalneVex.Custom.ExchConf, _
        ByVal MsgCd As GalneVex.Custom.MessageCodes, _
        ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oBusyLock)
            Dim sSearch(4) As String
            sSearch(0) = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString
            sSearch(1) = "' AND ClientCode='" & stRecd.ClientCode
            sSearch(2) = "' AND (Status='Sent to ExchConn' OR Status='Sent to Exchange' OR Status='Frozen' OR Status='Sent to Broker')"
            Dim sTemp As String
            sTemp = String.Concat(sSearch)
            Dim rowSearches As DataRow() = dt.Select(sTemp)
            ' For MCX, an order no longer in those states can still be found through its IMOrderID
            ' in the ExchOrderID column, with no status condition.
            If rowSearches.Length = 0 And (stRecd.Segment = GalneVex.Custom.ExchSegment.MCXComm _
            Or stRecd.Segment = GalneVex.Custom.ExchSegment.MCXComm) Then
                sTemp = "ExchOrderID='" & stRecd.IMOrderID & "'"
                rowSearches = dt.Select(sTemp)
            End If
            If rowSearches.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = rowSearches(0)
                dr1 = rowSearches(0)
                Dim ordreq As GalneVex.Custom.OrderRequest = CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
                rowSearches(0).BeginEdit()
                ' Codes not listed leave Status unchanged, and so does an OrderConf whose ReqType
                ' is none of Place, Modify or Cancel.
                Select Case MsgCd
                    Case GalneVex.Custom.MessageCodes.OrderConf
                        If stRecd.ReqType = GalneVex.Custom.eRequestType.Place Then
                            rowSearches(0).Item("Status") = "Placed"
                        Else
                            If stRecd.ReqType = GalneVex.Custom.eRequestType.Modify Then
                                rowSearches(0).Item("Status") = "Modified"
                            Else
                                If stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                                    rowSearches(0).Item("Status") = "Cancelled"
                                End If
                            End If
                        End If
                    Case GalneVex.Custom.MessageCodes.OrderRejConf
                        rowSearches(0).Item("Status") = "Rejected By Exchange"
                        If stRecd.ReqType = GalneVex.Custom.eRequestType.Modify _
                        Or stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                            ' False keeps the current BrokerOrderId, the ID of the rejected
                            ' request, while every other snapshot value, Status included, is
                            ' restored; the row therefore ends with its earlier status rather than
                            ' "Rejected By Exchange".
                            GetBackEarlierOrderValues(rowSearches(0), ordreq, False)
                        End If
                    Case GalneVex.Custom.MessageCodes.OrderFrozenConf
                        rowSearches(0).Item("Status") = "Frozen"
                    Case GalneVex.Custom.MessageCodes.OrderKillConf
                        rowSearches(0).Item("Status") = "Killed by Exchange"
                End Select
                ' The request takes whatever status the row ended with, including a restored one.
                ordreq.Status = rowSearches(0).Item("Status").ToString
                ' For a rejected modify or cancel, the confirmation's BrokerOrderID is swapped for
                ' the request's OldBrokerOrderID before the message is built, and the row's
                ' exchange order ID, reply code and reason are left alone.
                If MsgCd = GalneVex.Custom.MessageCodes.OrderRejConf AndAlso (stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel _
                Or stRecd.ReqType = GalneVex.Custom.eRequestType.Modify) Then
                    stRecd.BrokerOrderID = ordreq.OldBrokerOrderID
                Else
                    If stRecd.Segment = GalneVex.Custom.ExchSegment.MCXComm _
                    Or stRecd.Segment = GalneVex.Custom.ExchSegment.MCXComm Then
                        rowSearches(0).Item("ExchOrderId") = stRecd.IMOrderID
                        ordreq.IMOrderID = stRecd.IMOrderID
                    Else
                        rowSearches(0).Item("ExchOrderId") = stRecd.ExchOrderID
                        ordreq.ExchOrderID = stRecd.ExchOrderID
                    End If
                    rowSearches(0).Item("ExchReplyCode") = stRecd.ExchReplyCode
                    rowSearches(0).Item("Reason") = stRecd.Msg
                    ordreq.Msg = stRecd.Msg
                End If
                rowSearches(0).Item("LastExchTime") = stRecd.ExchOrderTime
                ' A non-zero confirmed price on a market order becomes its Rate and LimitPrice;
                ' MCX orders are also turned into limit orders by clearing AtMkt. Example: a
                ' market order confirmed at 101.5 shows Rate 101.5, and on MCX AtMkt becomes N as
                ' well.
                If stRecd.Price <> 0.0 AndAlso ordreq.AtMarket Then
                    rowSearches(0).Item("Rate") = stRecd.Price
                    ordreq.LimitPrice = stRecd.Price
                    If ordreq.Segment = GalneVex.Custom.ExchSegment.MCXComm _
                    Or ordreq.Segment = GalneVex.Custom.ExchSegment.MCXComm Then
                        rowSearches(0).Item("AtMkt") = "N"
                        ordreq.AtMarket = False
                    End If
                End If
                ordreq.ExchOrderTime = stRecd.ExchOrderTime
                rowSearches(0).Item("userdata") = ordreq
                rowSearches(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, ordreq.TimeInForce, rowSearches(0))
            End If
        Catch e As Exception
            m_bInProcess = False
            ErrorLog(e)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Marks the order with this exchange order ID and client code as "StopLoss Triggered". No
    ''' status condition is applied, so a row with that exchange ID matches in any state.
    ''' </summary>
    Public Function UpdateSLTriggered(ByVal stRecd As GalneVex.Custom.ExchConf, _
ByVal MsgCd As GalneVex.Custom.MessageCodes, _
ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oBusyLock)
            Dim sSearch(4) As String
            sSearch(0) = "ExchOrderID='" & stRecd.ExchOrderID.ToString
            sSearch(1) = "' AND ClientCode='" & stRecd.ClientCode
            sSearch(2) = "'"
            Dim sTemp As String
            sTemp = String.Concat(sSearch)
            Dim rowSearches As DataRow() = dt.Select(sTemp)
            If rowSearches.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = rowSearches(0)
                dr1 = rowSearches(0)
                Dim ordreq As GalneVex.Custom.OrderRequest = CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
                rowSearches(0).BeginEdit()
                rowSearches(0).Item("Status") = "StopLoss Triggered"
                rowSearches(0).Item("SLTrgrd") = "Y"
                ordreq.Status = "StopLoss Triggered"
                ordreq.SLTriggered = True
                rowSearches(0).Item("userdata") = ordreq
                rowSearches(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, ordreq.TimeInForce, rowSearches(0))
            End If
        Catch e As Exception
            m_bInProcess = False
            ErrorLog(e)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies one fill. The row is found by exchange order ID, or by IMOrderID when ExchOrderID is
    ''' zero, then by BrokerOrderID if that finds nothing. The fill is added to TradedQty and taken
    ''' from PendQty, and the status follows from what remains. There is no dr1 output;
    ''' LastUpdatedRow gives the row.
    ''' </summary>
    Public Function UpdateTradeConf(ByVal stRecd As GalneVex.Custom.TradeConf, _
        ByVal MsgCd As GalneVex.Custom.MessageCodes) As String
        Try
            Dim sTemp As String
            EnterProcess(m_bInProcess, m_oBusyLock)
            ' When ExchOrderID is zero, the IMOrderID is used as the key instead, matching how MCX
            ' rows store their exchange-side ID in the ExchOrderID column.
            If stRecd.ExchOrderID = 0.0 Then
                sTemp = "ExchOrderID='" & stRecd.IMOrderID & "'"
            Else
                sTemp = "ExchOrderID='" & stRecd.ExchOrderID.ToString & "'"
            End If
            Dim rowSearches As DataRow() = dt.Select(sTemp)
            If rowSearches.Length = 0 Then
                sTemp = "BrokerOrderID='" & stRecd.BrokerOrderID & "'"
                rowSearches = dt.Select(sTemp)
            End If
            If rowSearches.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = rowSearches(0)
                Dim ordreq As GalneVex.Custom.OrderRequest = CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
                rowSearches(0).BeginEdit()
                If stRecd.ExchOrderID = 0.0 Then
                    rowSearches(0).Item("ExchOrderID") = stRecd.IMOrderID
                    ordreq.IMOrderID = stRecd.IMOrderID
                Else
                    rowSearches(0).Item("ExchOrderID") = stRecd.ExchOrderID
                    ordreq.ExchOrderID = stRecd.ExchOrderID
                End If
                rowSearches(0).Item("LastExchTime") = stRecd.ExchTradeTime
                ' Example: OrderQty 100 with PendQty 100; a fill of 40 gives TradedQty 40, PendQty
                ' 60 and "Partly Executed"; a further fill of 60 gives TradedQty 100, PendQty 0
                ' and "Fully Executed".
                rowSearches(0).Item("TradedQty") = Conv2Int(rowSearches(0).Item("TradedQty")) + stRecd.TrdQty
                ' For market orders, Rate and LimitPrice hold the price of the latest fill,
                ' replaced on each trade rather than averaged.
                If ordreq.AtMarket Then
                    ordreq.LimitPrice = stRecd.TrdPrice
                    rowSearches(0).Item("Rate") = stRecd.TrdPrice ' This is for Market orders
                End If
                rowSearches(0).Item("PendQty") = Conv2Int(rowSearches(0).Item("PendQty")) - stRecd.TrdQty
                If Conv2Int(rowSearches(0).Item("PendQty")) = 0 Then
                    rowSearches(0).Item("Status") = "Fully Executed"
                Else
                    rowSearches(0).Item("Status") = "Partly Executed"
                End If
                ' SLTrgrd is set to Y on every fill, whether or not the order carried a stop loss.
                rowSearches(0).Item("SLTrgrd") = "Y"
                ordreq.LastTradedTime = stRecd.ExchTradeTime
                ' The request's quantities and status are taken from the row after the arithmetic,
                ' so both copies agree.
                ordreq.TrdQty = Conv2Int(rowSearches(0).Item("TradedQty"))
                ordreq.PendQty = Conv2Int(rowSearches(0).Item("PendQty"))
                ordreq.Status = rowSearches(0).Item("Status").ToString
                rowSearches(0).Item("userdata") = ordreq
                rowSearches(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, rowSearches(0))
            End If
        Catch e As Exception
            m_bInProcess = False
            ErrorLog(e)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Copies the live values of the row with this broker order ID into the Old* columns before a
    ''' modify or cancel is sent. GetBackEarlierOrderValues copies them back on rejection, so this
    ''' must run before Add overwrites the row. The edit is not accepted here; the next
    ''' AcceptChanges on the table commits it, and LastUpdatedRow is left unchanged.
    ''' </summary>
    Public Sub UpdateBeforeModifyCancel(ByVal lBOI As ULong)
        Try
            Dim sTemp As String
            EnterProcess(m_bInProcess, m_oBusyLock)

            ' BrokerOrderID is compared as a number; an ID with no row leaves the table as it is.
            sTemp = "BrokerOrderID=" & lBOI
            Dim rowSearches() As DataRow = dt.Select(sTemp)
            If rowSearches.Length > 0 Then
                With rowSearches(0)
                    .Item("OldOrderStatus") = .Item("Status")
                    .Item("OldOrderQty") = .Item("OrderQty")
                    .Item("OldDiscQty") = .Item("DiscQty")
                    .Item("OldRate") = .Item("Rate")
                    .Item("OldPendQty") = .Item("PendQty")
                    .Item("OldWithSL") = .Item("WithSL")
                    .Item("OldTriggerRate") = .Item("TriggerRate")
                    .Item("OldBrokerOrderId") = .Item("BrokerOrderId")
                End With
            End If
            m_bInProcess = False
        Catch E As Exception
            m_bInProcess = False
            ErrorLog(E)
        End Try
    End Sub

    Public Function GetAllOrders() As DataRow()
        Try
            ' Select with no filter returns every current row; on error the Catch returns an empty
            ' array rather than Nothing.
            GetAllOrders = dt.Select
        Catch e As Exception
            ErrorLog(e)
            ReDim GetAllOrders(-1)
        End Try
    End Function

    ''' <summary>
    ''' Looks up an order by exchange order ID and reports its broker order ID and whether it is a
    ''' market order and whether it carries a stop loss. When no row matches, the ByRef outputs keep
    ''' the values the caller passed in.
    ''' </summary>
    Public Sub GetOrderDet(ByVal sExchOrdID As String, _
        ByRef lBOI As Long, _
        ByRef bAtMkt As Boolean, _
        ByRef bWithSL As Boolean)
        Try
            Dim sTemp As String
            sTemp = "ExchOrderID='" & sExchOrdID & "'"
            Dim dr() As DataRow = dt.Select(sTemp)
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                lBOI = Conv2Lng(dr(0).Item("BrokerOrderID"))
                bAtMkt = dr(0).Item("AtMkt").ToString = "Y"
                bWithSL = dr(0).Item("WithSL").ToString = "Y"
            End If
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

    Public Function GetAllPendingOrders() As DataRow()
        Try
            Dim sTemp As String
            ' Pending here means an order live at or sent to the exchange: Placed, Partly
            ' Executed, Modified, StopLoss Triggered or Sent to Exchange.
            sTemp = "Status='Placed' OR Status='Partly Executed' OR " & _
                    "Status='Modified' OR Status='Placed' OR " & _
                    "Status='StopLoss Triggered' OR Status='Sent to Exchange'"
            Dim rowSearches As DataRow() = dt.Select(sTemp)
            GetAllPendingOrders = rowSearches
        Catch e As Exception
            ErrorLog(e)
            ReDim GetAllPendingOrders(-1)
        End Try
    End Function

    ''' <summary>
    ''' Returns the ScripCode of the order with this broker order ID, converted from the Double
    ''' column to UInteger. If no row matches or an error is logged, control reaches the end of the
    ''' function and it returns 0.
    ''' </summary>
    Public Function GetTokenNo(ByVal lBOI As Long) As UInteger
        Try
            Dim sTemp As String
            sTemp = "BrokerOrderID='" & lBOI & "'"
            Dim dr() As DataRow = dt.Select(sTemp)
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                Return dr(0).Item("ScripCode")
            End If
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Function

    ''' <summary>
    ''' Uses the statuses of GetAllPendingOrders except Sent to Exchange, restricted to rows whose
    ''' Rate equals the given price exactly.
    ''' </summary>
    Public Function GetPendingOrdersByPrice(ByVal sngRate As Single) As DataRow()
        Try
            Dim sTemp As String
            sTemp = "(Status='Placed' OR Status='Partly Executed' OR " & _
                    "Status='Modified' OR Status='Placed' OR " & _
                    "Status='StopLoss Triggered') and Rate=" & sngRate
            Dim rowSearches As DataRow() = dt.Select(sTemp)
            GetPendingOrdersByPrice = rowSearches
        Catch e As Exception
            ErrorLog(e)
            ReDim GetPendingOrdersByPrice(-1)
        End Try
    End Function

    ''' <summary>
    ''' Returns the request stored on the row with this broker order ID, or Nothing when no row
    ''' matches or an error is logged; it is the object the handlers keep in step with the columns.
    ''' </summary>
    Public Function GetOrdReq(ByVal lBOI As Long) As GalneVex.Custom.OrderRequest
        Try
            Dim sTemp As String
            sTemp = "BrokerOrderID=" & lBOI
            Dim rowSearches() As DataRow = dt.Select(sTemp)
            If rowSearches.Length > 0 Then
                Return CType(rowSearches(0).Item("userdata"), GalneVex.Custom.OrderRequest)
            End If
            Return Nothing
        Catch e As Exception
            ErrorLog(e)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The three overrides forward to clsReports unchanged; overload resolution picks the one
    ''' matching the confirmation type.
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.OrderConf, _
            ByVal MsgCd As GalneVex.Custom.MessageCodes, _
            ByVal TIF As GalneVex.Custom.eTimeInForce, _
            ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.ExchConf, _
            ByVal MsgCd As GalneVex.Custom.MessageCodes, _
            ByVal TIF As GalneVex.Custom.eTimeInForce, _
            ByVal dr As DataRow, _
            Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr, bIOC)
    End Function

    ''' <summary>
    ''' Used by UpdateTradeConf, which passes no time-in-force.
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.TradeConf, _
            ByVal MsgCd As GalneVex.Custom.MessageCodes, _
            ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function

    ''' <summary>
    ''' Builds the order-book columns from a table of name, type and width entries. The DataTable
    ''' named OrderBook is created only when the base has not already supplied one; the columns are
    ''' then appended to it.
    ''' </summary>
    Public Sub CreateDt()
        Try
            Dim i As Integer
            Dim Columns(,) As Object
            If dt Is Nothing Then dt = New DataTable("OrderBook")

            ' ReDim Columns(41, 2) gives 42 definitions of three entries each: index 0 the column
            ' name, 1 the type and 2 a width.
            ReDim Columns(41, 2)
            Columns(0, 0) = "ClientCode"
            Columns(0, 1) = GetType(String)
            Columns(0, 2) = 10
            Columns(1, 0) = "Exch"
            Columns(1, 1) = GetType(String)
            Columns(1, 2) = 1
            Columns(2, 0) = "ExchType"
            Columns(2, 1) = GetType(String)
            Columns(2, 2) = 1
            Columns(3, 0) = "ScripCode"
            Columns(3, 1) = GetType(Double)
            Columns(3, 2) = 10
            Columns(4, 0) = "Name"
            Columns(4, 1) = GetType(String)
            Columns(4, 2) = 50
            Columns(5, 0) = "BS"
            Columns(5, 1) = GetType(String)
            Columns(5, 2) = 1
            Columns(6, 0) = "OrderQty"
            Columns(6, 1) = GetType(Int32)
            Columns(6, 2) = 4
            Columns(7, 0) = "Rate"
            Columns(7, 1) = GetType(Single)
            Columns(7, 2) = 4
            Columns(8, 0) = "AtMkt"
            Columns(8, 1) = GetType(String)
            Columns(8, 2) = 1
            Columns(9, 0) = "WithSL"
            Columns(9, 1) = GetType(String)
            Columns(9, 2) = 1
            Columns(10, 0) = "TriggerRate"
            Columns(10, 1) = GetType(Single)
            Columns(10, 2) = 4
            Columns(11, 0) = "SLTrgrd"
            Columns(11, 1) = GetType(String)
            Columns(11, 2) = 1
            Columns(12, 0) = "TradedQty"
            Columns(12, 1) = GetType(Int32)
            Columns(12, 2) = 4
            Columns(13, 0) = "AvgTrdRate"
            Columns(13, 1) = GetType(Single)
            Columns(13, 2) = 4
            Columns(14, 0) = "Status"
            Columns(14, 1) = GetType(String)
            Columns(14, 2) = 35
            Columns(15, 0) = "PendQty"
            Columns(15, 1) = GetType(Int32)
            Columns(15, 2) = 4
            Columns(16, 0) = "DiscQty"
            Columns(16, 1) = GetType(Int32)
            Columns(16, 2) = 4
            Columns(17, 0) = "BrokerOrderID"
            Columns(17, 1) = GetType(ULong)
            Columns(17, 2) = 4
            Columns(18, 0) = "BrokerOrderTime"
            Columns(18, 1) = GetType(DateTime)
            Columns(18, 2) = 8
            Columns(19, 0) = "ExchOrderID"
            Columns(19, 1) = GetType(String)
            Columns(19, 2) = 20
            Columns(20, 0) = "LastExchTime"
            Columns(20, 1) = GetType(DateTime)
            Columns(20, 2) = 8
            Columns(21, 0) = "OrderReqCode"
            Columns(21, 1) = GetType(String)
            Columns(21, 2) = 10
            Columns(22, 0) = "LocalOrderID"
            Columns(22, 1) = GetType(Int32)
            Columns(22, 2) = 4
            Columns(23, 0) = "LocalOrderTime"
            Columns(23, 1) = GetType(DateTime)
            Columns(23, 2) = 8
            Columns(24, 0) = "RequestType"
            Columns(24, 1) = GetType(Int32)
            Columns(24, 2) = 4
            Columns(25, 0) = "Reason"
            Columns(25, 1) = GetType(String)
            Columns(25, 2) = 100
            Columns(26, 0) = "ExchReplyCode"
            Columns(26, 1) = GetType(Int32)
            Columns(26, 2) = 4
            Columns(27, 0) = "ExchErrorCode"
            Columns(27, 1) = GetType(Int32)
            Columns(27, 2) = 4
            Columns(28, 0) = "ExchReasonCode"
            Columns(28, 1) = GetType(Int32)
            Columns(28, 2) = 4
            Columns(29, 0) = "AfterHours"
            Columns(29, 1) = GetType(String)
            Columns(29, 2) = 1

            Columns(30, 0) = "AHProcess"
            Columns(30, 1) = GetType(String)
            Columns(30, 2) = 1
            Columns(31, 0) = "OldOrderStatus"
            Columns(31, 1) = GetType(String)
            Columns(31, 2) = 35
            Columns(32, 0) = "OldOrderQty"
            Columns(32, 1) = GetType(Int32)
            Columns(32, 2) = 4
            Columns(33, 0) = "OldDiscQty"
            Columns(33, 1) = GetType(Int32)
            Columns(33, 2) = 4
            Columns(34, 0) = "OldRate"
            Columns(34, 1) = GetType(Single)
            Columns(34, 2) = 4
            Columns(35, 0) = "OldPendQty"
            Columns(35, 1) = GetType(Int32)
            Columns(35, 2) = 4
            Columns(36, 0) = "OldWithSL"
            Columns(36, 1) = GetType(String)
            Columns(36, 2) = 1
            Columns(37, 0) = "OldTriggerRate"
            Columns(37, 1) = GetType(Single)
            Columns(37, 2) = 4
            Columns(38, 0) = "OldBrokerOrderID"
            Columns(38, 1) = GetType(ULong)
            Columns(38, 2) = 8
            Columns(39, 0) = "LocalStratID"
            Columns(39, 1) = GetType(Int32)
            Columns(39, 2) = 4
            Columns(40, 0) = "StratID"
            Columns(40, 1) = GetType(Int32)
            Columns(40, 2) = 4
            ' UserData holds the request object; lookups written as Item("userdata") still reach
            ' it because DataTable column names match regardless of case.
            Columns(41, 0) = "UserData"
            Columns(41, 1) = GetType(Object)
            Columns(41, 2) = 0

            Dim MyColDef As DataColumn
            ' The width is used only as MaxLength on string columns, so numeric widths have no
            ' effect. For example, ClientCode accepts at most 10 characters and Status 35; a
            ' longer value raises an error that the writing method's Catch logs.
            For i = 0 To Columns.GetUpperBound(0)
                MyColDef = New DataColumn
                MyColDef.ColumnName = Columns(i, 0).ToString
                MyColDef.DataType = CType(Columns(i, 1), Type)
                If MyColDef.DataType Is GetType(String) Then MyColDef.MaxLength = Conv2Int(Columns(i, 2))
                dt.Columns.Add(MyColDef)
            Next
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

    ''' <summary>
    ''' Removes all rows but keeps the columns, so rows can be added again without another CreateDt.
    ''' </summary>
    Public Sub ClearDT()
        Try
            dt.Clear()
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub


    ''' <summary>
    ''' Copies the Old* snapshot back into the live columns and into OrdReq. With bChgBOI True the
    ''' BrokerOrderId also reverts, so the row is found again by the ID it had before the modify or
    ''' cancel; UpdateConfByExch passes False to keep the current ID. OrdReq is ByRef, so callers
    ''' see the restored values and then write the request back into userdata.
    ''' </summary>
    Public Sub GetBackEarlierOrderValues(ByRef dr As DataRow, _
        ByRef OrdReq As GalneVex.Custom.OrderRequest, _
        Optional ByVal bChgBOI As Boolean = True)
        Try
            With dr
                ' The Old* columns are filled only by UpdateBeforeModifyCancel, which must have
                ' run for this row before any restore.
                .Item("Status") = .Item("OldOrderStatus")
                .Item("OrderQty") = .Item("OldOrderQty")
                .Item("DiscQty") = .Item("OldDiscQty")
                .Item("Rate") = .Item("OldRate")
                .Item("PendQty") = .Item("OldPendQty")
                .Item("WithSL") = .Item("OldWithSL")
                .Item("TriggerRate") = .Item("OldTriggerRate")
                If bChgBOI Then .Item("BrokerOrderId") = .Item("OldBrokerOrderId")
                ' The request is filled from the row after the copy, so it carries the restored
                ' values, including the BrokerOrderID left in place when bChgBOI is False.
                OrdReq.Status = .Item("Status").ToString
                OrdReq.Qty = CType(.Item("OrderQty"), Integer)
                OrdReq.DiscQty = CType(.Item("DiscQty"), Integer)
                OrdReq.LimitPrice = CType(.Item("Rate"), Single)
                OrdReq.PendQty = CType(.Item("PendQty"), Integer)
                OrdReq.StopLoss = .Item("WithSL").ToString = "Y"
                OrdReq.TriggerPrice = CType(.Item("TriggerRate"), Single)
                OrdReq.BrokerOrderID = CType(.Item("BrokerOrderID"), ULong)
            End With
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

End Class
