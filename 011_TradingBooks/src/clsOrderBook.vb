' Keeps an in-memory order book as a DataTable, one row per order, and moves each row through a
' status lifecycle as broker, RMS, exchange and trade confirmations arrive. The Add overloads
' create or overwrite rows. The Update* methods find a row by local order id, broker order id or
' exchange order id, rewrite its columns, mirror the changes into the OrderRequest stored in the
' UserData column, and commit with AcceptChanges. Before a modify or cancel,
' UpdateBeforeModifyCancel copies the live values into the Old* columns, so that a broker or
' exchange rejection can put them back through GetBackEarlierOrderValues. Add, the Update* methods
' and UpdateBeforeModifyCancel call EnterProcess with a shared flag and lock, and they clear the
' flag again on every exit path. Each Update* method returns a display message built by a
' CreateMsgStr overload, or an empty string when no row matches.
Option Strict On

#Region "Imports"
Imports System.Threading
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
#End Region

''' <summary>
''' clsOrderBook.vb
''' </summary>
Public Class clsOrderBook
    Inherits clsReports
    ''' <summary>
    ''' Add and every Update* method set this to the row they matched before they edit it. When
    ''' nothing matches it is left alone, so it can still point at a row from an earlier call.
    ''' ClearDT does not reset it.
    ''' </summary>
    Private m_LastUpdatedRow As DataRow

    ''' <summary>
    ''' Gets the Last updated row of Order Book
    ''' </summary>
    Public ReadOnly Property LastUpdatedRow() As DataRow
        Get
            Return m_LastUpdatedRow
        End Get
    End Property
    Public ReadOnly Property OrdersPendingConf() As Integer
        Get
            ' Recomputed on every read by running the pending-confirmation filter, so it counts
            ' rows currently in Sent to Broker, Received by Broker, Forwarded to Exchange
            ' Connector or Sent to Exchange.
            Return GetAllOrdersPendingConf.Length
        End Get
    End Property

    ''' <summary>
    ''' Passed ByRef to EnterProcess together with the lock object. Every method that calls
    ''' EnterProcess sets it back to False before each Return and in its Catch block, so any new
    ''' return path must do the same.
    ''' </summary>
    Private m_bInProcess As Boolean = False
    Private ReadOnly m_oInProcessLock As New Object

    ''' <summary>
    ''' Keeps the rows whose Rate equals the given rate.
    ''' </summary>
    Private Shared Function RowsAtRate(ByVal drs As DataRow(), ByVal sngRate As Single) As DataRow()
        ' Runs on rows already chosen by a status filter. The comparison is an exact Single
        ' equality, so a row matches only if its stored Rate converts to the very same Single as
        ' sngRate. Rows whose Rate is null are skipped rather than converted.
        Dim lst As New System.Collections.Generic.List(Of DataRow)
        For Each dr As DataRow In drs
            If Not dr.IsNull("Rate") AndAlso CSng(dr.Item("Rate")) = sngRate Then lst.Add(dr)
        Next
        Return lst.ToArray()
    End Function

    Public Sub New(ByVal sPath As String, ByVal sShortBrokerName As String)
        ' The base class receives the folder joined with "\OrderBook.dat". CreateDt runs
        ' afterwards, so dt has all its columns before any Add can write to them.
        MyBase.New(sPath + "\OrderBook.dat")
        g_sShortBrokerName = sShortBrokerName
        CreateDt()
    End Sub


    ''' <summary>
    ''' Adds a new Order or modifies the existing Order
    ''' </summary>
    Public Function Add(ByVal stOrderPacket As OrderPacket, _
                        ByVal OrdReq As OrderRequest, _
                        ByVal dtTime As Date) As DataRow
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            Dim dr As DataRow
            ' A Place packet always appends a new row. Any other request type edits the row found
            ' by the packet's old broker order id, and the method returns Nothing if no row has
            ' that id.
            If stOrderPacket.ReqType = eRequestType.Place Then
                ' Rows.Add with no values appends a default row to the table at once, and the
                ' column values are then filled in one by one.
                dr = dt.Rows.Add
                m_LastUpdatedRow = dr
                dr.Item("ClientCode") = stOrderPacket.OrderPlacedFor
                dr.Item("Exch") = GetExch(stOrderPacket.Segment)
                dr.Item("ExchType") = GetExchType(stOrderPacket.Segment)
                dr.Item("ScripCode") = stOrderPacket.Token
                ' NCDEX, MCX and MCXSX cash orders take their name from SecID; all others take it from the
                ' packet symbol.
                If OrdReq.Segment = ExchSegment.NCDEXComm OrElse OrdReq.Segment = ExchSegment.MCXComm OrElse OrdReq.Segment = ExchSegment.MCXSXCASH Then
                    dr.Item("Name") = Trim(OrdReq.SecID.ToUpper)
                Else
                    dr.Item("Name") = Trim(stOrderPacket.Symbol.ToUpper)
                End If

                ' BS keeps only the first character of the text GetOrderType returns for the
                ' packet's order type.
                dr.Item("BS") = GetOrderType(stOrderPacket.OrderType).Substring(0, 1)
                dr.Item("OrderQty") = stOrderPacket.OrderQty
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
                dr.Item("SLTrgrd") = "N"
                dr.Item("TradedQty") = 0
                dr.Item("AvgTrdRate") = 0
                dr.Item("Status") = "Sent to Broker"
                dr.Item("PendQty") = stOrderPacket.OrderQty
                dr.Item("DiscQty") = stOrderPacket.DiscQty
                dr.Item("BrokerOrderId") = OrdReq.BrokerOrderID
                dr.Item("OrderReqCode") = stOrderPacket.OrderPlacedBy
                dr.Item("LocalOrderId") = stOrderPacket.LocalOrderID
                dr.Item("LocalOrderTime") = stOrderPacket.LocalOrderTime
                dr.Item("LocalStratID") = stOrderPacket.LocalStratID
                dr.Item("StratID") = OrdReq.StratID
                dr.Item("RequestType") = stOrderPacket.ReqType
                dr.Item("OldOrderQty") = 0
                dr.Item("Reason") = ""
                dr.Item("ExchReplyCode") = 0
                dr.Item("ExchErrorCode") = 0
                dr.Item("ExchReasonCode") = 0
                dr.Item("AfterHours") = "N"
                dr.Item("AHProcess") = "N"
                ' The OrderRequest is kept with the row so that the Update* methods can read it
                ' back, change it alongside the columns and store it again. The column is declared
                ' as UserData, and the name lookup here ignores case.
                dr.Item("userdata") = OrdReq
                ' Commits the new row, so rows in the book stay in the Unchanged state between
                ' calls.
                dt.AcceptChanges()
                m_bInProcess = False
                Return dr
            Else
                Dim msgs As String = "BrokerOrderID ='" & stOrderPacket.OldBrokerOrderID & "'"
                Dim drs As DataRow()
                drs = dt.Select(msgs)
                If drs.Length > 0 Then
                    dr = drs(0)
                    m_LastUpdatedRow = dr
                    ' The packet carries only the quantity still to be worked, so the traded part
                    ' is added back into the total. For example, with OldTradedQty 30 and OrderQty
                    ' 70, the row gets OrderQty 100 and PendQty 70.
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
                    dr.Item("BrokerOrderId") = OrdReq.BrokerOrderID
                    dr.Item("OrderReqCode") = stOrderPacket.OrderPlacedBy
                    dr.Item("LocalOrderId") = stOrderPacket.LocalOrderID
                    dr.Item("LocalOrderTime") = stOrderPacket.LocalOrderTime
                    dr.Item("LocalStratID") = stOrderPacket.LocalStratID
                    dr.Item("StratID") = OrdReq.StratID
                    dr.Item("RequestType") = stOrderPacket.ReqType
                    dr.Item("userdata") = OrdReq
                    dt.AcceptChanges()
                    m_bInProcess = False
                    Return dr
                End If
            End If
            m_bInProcess = False
            ' Reached only when a modify or cancel packet finds no row with its old broker order
            ' id.
            Return Nothing
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Update the Order Book as soon as its send to the broker
    ''' </summary>
    ''' <param name="stOrdPktDet">Packet Detail</param>
    Public Function Add(ByVal sClCd As String, _
                        ByVal stOrdPktDet As OrderRequest) As DataRow
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            Dim dr As DataRow
            Dim drs As DataRow()
            ' Reuses the row that already has this broker order id, or appends one, so repeated
            ' calls for the same order keep a single row. Every column is then overwritten from
            ' the request.
            drs = dt.Select("BrokerOrderID=" & stOrdPktDet.BrokerOrderID)
            If drs.Length > 0 Then
                dr = drs(0)
            Else
                dr = dt.Rows.Add
            End If
            m_LastUpdatedRow = dr
            dr.Item("ClientCode") = sClCd
            dr.Item("Exch") = GetExch(stOrdPktDet.Segment)
            dr.Item("ExchType") = GetExchType(stOrdPktDet.Segment)
            dr.Item("ScripCode") = stOrdPktDet.Token
            If stOrdPktDet.Segment = ExchSegment.NCDEXComm OrElse stOrdPktDet.Segment = ExchSegment.MCXComm OrElse stOrdPktDet.Segment = ExchSegment.MCXSXCASH Then
                dr.Item("Name") = Trim(stOrdPktDet.SecID.ToUpper)
            Else
                dr.Item("Name") = stOrdPktDet.ScripName
            End If

            ' Uses the order type as an index into "BS": 0 gives "B" and 1 gives "S". Any other
            ' value makes Substring throw, and the Catch logs the error and returns Nothing.
            dr.Item("BS") = "BS".Substring(CInt(stOrdPktDet.OrderType), 1)
            dr.Item("OrderQty") = stOrdPktDet.Qty
            dr.Item("Rate") = stOrdPktDet.LimitPrice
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
            dr.Item("SLTrgrd") = "N"
            ' Unlike the packet overload, traded quantity, pending quantity, status and reason
            ' come from the request instead of starting at zero and Sent to Broker.
            dr.Item("TradedQty") = stOrdPktDet.TrdQty
            dr.Item("Status") = stOrdPktDet.Status
            dr.Item("AvgTrdRate") = 0
            dr.Item("PendQty") = stOrdPktDet.PendQty
            dr.Item("DiscQty") = stOrdPktDet.DiscQty
            dr.Item("BrokerOrderId") = stOrdPktDet.BrokerOrderID
            dr.Item("BrokerOrderTime") = stOrdPktDet.BrokerOrderTime


            ' For NCDEX, MCX and MCXSX cash orders the exchange order id column holds IMOrderID, which is the
            ' key UpdateTradeConf and UpdateConfByExch look up for them.
            If stOrdPktDet.Segment = ExchSegment.NCDEXComm OrElse stOrdPktDet.Segment = ExchSegment.MCXComm OrElse stOrdPktDet.Segment = ExchSegment.MCXSXCASH Then
                dr.Item("ExchOrderId") = stOrdPktDet.IMOrderID
            Else
                dr.Item("ExchOrderId") = stOrdPktDet.ExchOrderID
            End If
            dr.Item("LastExchTime") = stOrdPktDet.ExchOrderTime
            dr.Item("OrderReqCode") = stOrdPktDet.OrderRequesterCode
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
            dr.Item("userdata") = stOrdPktDet
            dt.AcceptChanges()
            m_bInProcess = False
            Return dr
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    Public Function UpdateOrderError(ByVal stRecd As OrderConf, _
                                     ByVal MsgCd As MessageCodes, _
                                     ByRef dr1 As DataRow, _
                                     ByVal sSymbol As String) As String
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            ' Matches by local order id and client only while the row is in one of the two states
            ' before the exchange, so an error that arrives after the order reached the exchange
            ' changes nothing.
            Dim sMsgStr As String = "LocalOrderID='" & stRecd.LocalOrderID.ToString & _
                                    "' AND ClientCode='" & stRecd.ClientCode & _
                                    "' AND (Status='Sent to Broker'" & _
                                     " OR Status='Forwarded to Exchange Connector')"
            Dim drs As DataRow()
            drs = dt.Select(sMsgStr)
            If drs.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drs(0)
                dr1 = drs(0)
                Dim OrdReq As OrderRequest = CType(drs(0).Item("userdata"), OrderRequest)
                drs(0).BeginEdit()
                ' A broker error on a modify or cancel restores the snapshot taken by
                ' UpdateBeforeModifyCancel, including the old broker order id. A failed place is
                ' simply marked Rejected by Broker.
                If stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel Then
                    GetBackEarlierOrderValues(drs(0), OrdReq, True)
                Else
                    drs(0).Item("Status") = "Rejected by Broker"
                    OrdReq.Status = "Rejected by Broker"
                End If
                drs(0).Item("userdata") = OrdReq
                drs(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Function UpdateRecdByBroker(ByVal stRecd As OrderConf, _
                                       ByVal MsgCd As MessageCodes, _
                                       ByRef dr1 As DataRow, _
                                       ByVal sSymbol As String) As String
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            ' Only rows still at Sent to Broker match. If a later-stage confirmation has already
            ' moved the row on, this acknowledgement finds nothing and returns an empty string.
            Dim sMsgStr As String = "LocalOrderID='" & stRecd.LocalOrderID.ToString & _
                                    "' AND ClientCode='" & stRecd.ClientCode & _
                                    "' AND Status='Sent to Broker'"
            Dim drs As DataRow()
            drs = dt.Select(sMsgStr)
            If drs.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drs(0)
                dr1 = drs(0)
                drs(0).BeginEdit()
                drs(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                drs(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                drs(0).Item("StratID") = stRecd.StratID
                drs(0).Item("Status") = "Received by Broker"
                drs(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Function UpdateChkdByRMS(ByVal stRecd As OrderConf, _
                                    ByVal MsgCd As MessageCodes, _
                                    ByRef dr1 As DataRow, _
                                    ByVal sSymbol As String) As String
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            Dim sMsgStr As String = "LocalOrderID='" & stRecd.LocalOrderID.ToString & _
                                    "' AND ClientCode='" & stRecd.ClientCode & _
                                    "' AND (Status='Sent to Broker'" & _
                                     " OR Status='Received by Broker')"
            Dim drs As DataRow()
            drs = dt.Select(sMsgStr)
            If drs.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drs(0)
                dr1 = drs(0)
                drs(0).BeginEdit()
                Dim OrdReq As OrderRequest = CType(drs(0).Item("userdata"), OrderRequest)
                drs(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                drs(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                drs(0).Item("StratID") = stRecd.StratID
                OrdReq.BrokerOrderID = stRecd.BrokerOrderID
                OrdReq.BrokerOrderTime = stRecd.BrokerOrderTime
                OrdReq.StratID = stRecd.StratID
                ' A status of 0 means the order was forwarded, and 1 leaves the status as it was.
                ' Any other value is a broker rejection that records the message as Reason. The
                ' broker ids and strategy id are copied in all three cases.
                If stRecd.Status = 0 Then
                    drs(0).Item("Status") = "Forwarded to Exchange Connector"
                    OrdReq.Status = "Forwarded to Exchange Connector"
                ElseIf stRecd.Status <> 1 Then
                    drs(0).Item("Status") = "Rejected by Broker"
                    drs(0).Item("Reason") = stRecd.Msg
                    OrdReq.Status = "Rejected by Broker"
                    OrdReq.Msg = stRecd.Msg
                    ' Only a modify or cancel has a snapshot to roll back to. A rejected place
                    ' keeps its rejected status and its quantities.
                    If stRecd.ReqType <> eRequestType.Place Then
                        GetBackEarlierOrderValues(drs(0), OrdReq, True)
                    End If
                End If
                drs(0).Item("userdata") = OrdReq
                drs(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Function UpdateSentToExch(ByVal stRecd As OrderConf, _
                                     ByVal MsgCd As MessageCodes, _
                                     ByRef dr1 As DataRow, _
                                     ByVal sSymbol As String) As String
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            ' The primary match needs the broker order id and the client, and the row must still
            ' be at Forwarded to Exchange Connector.
            Dim sMsgStr As String = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & _
                                    "' AND ClientCode='" & stRecd.ClientCode & _
                                    "' AND Status='Forwarded to Exchange Connector'"
            Dim drs As DataRow()
            drs = dt.Select(sMsgStr)
            If drs.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drs(0)
                dr1 = drs(0)
                Dim OrdReq As OrderRequest = CType(drs(0).Item("userdata"), OrderRequest)
                drs(0).BeginEdit()
                drs(0).Item("Status") = "Sent to Exchange"
                OrdReq.Status = "Sent to Exchange"
                drs(0).Item("userdata") = OrdReq
                drs(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            Else
                ' The fallback searches by local order id alone, as a numeric compare with no
                ' status or client filter. This catches a Sent to Exchange reply that arrives
                ' before the RMS check has moved the row forward.
                sMsgStr = "LocalOrderID=" & stRecd.LocalOrderID
                drs = dt.Select(sMsgStr)
                If drs.GetUpperBound(0) >= 0 Then
                    ' If the row already shows an exchange outcome, it is left untouched and an
                    ' empty string is returned, so a late reply cannot move the status backwards.
                    Dim sTmp As String
                    sTmp = drs(0).Item("Status").ToString()
                    ' These strings must match exactly, including case, what UpdateConfByExch,
                    ' UpdateSLTriggered and UpdateTradeConf write.
                    If sTmp = "Placed" OrElse sTmp = "Frozen" OrElse sTmp = "Rejected By Exchange" OrElse _
                          sTmp = "Partly Executed" OrElse sTmp = "Fully Executed" OrElse _
                          sTmp = "Cancelled" OrElse sTmp = "Modified" OrElse sTmp = "Killed" OrElse _
                          sTmp = "StopLoss Triggered" Then
                        'do nothing
                    Else
                        m_LastUpdatedRow = drs(0)
                        dr1 = drs(0)
                        Dim OrdReq As OrderRequest = CType(drs(0).Item("userdata"), OrderRequest)
                        drs(0).BeginEdit()
                        drs(0).Item("BrokerOrderID") = stRecd.BrokerOrderID
                        drs(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                        drs(0).Item("StratID") = stRecd.StratID
                        drs(0).Item("Status") = "Sent to Exchange"
                        OrdReq.BrokerOrderID = stRecd.BrokerOrderID
                        OrdReq.BrokerOrderTime = stRecd.BrokerOrderTime
                        OrdReq.StratID = stRecd.StratID
                        OrdReq.Status = "Sent to Exchange"
                        drs(0).Item("userdata") = OrdReq
                        drs(0).EndEdit()
                        dt.AcceptChanges()
                        m_bInProcess = False
                        Return CreateMsgStr(stRecd, MsgCd, sSymbol)
                    End If
                Else
                    ' No row has this local order id either, so the method falls through to the
                    ' empty return.
                    m_bInProcess = False
                End If
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Function UpdateConfByExch(ByVal stRecd As ExchConf, _
                                     ByVal MsgCd As MessageCodes, _
                                     ByRef dr1 As DataRow, _
                                     ByVal sSymbol As String) As String
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            Dim sMsgStr As String
            ' Placed and Modified are part of the filter so that later exchange replies for a live
            ' order, such as the result of a modify or cancel, still find its row.
            sMsgStr = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & _
                    "' AND ClientCode='" & stRecd.ClientCode & _
                    "' AND (Status='Forwarded to Exchange Connector'" & _
                    " OR Status='Sent to Exchange'" & _
                    " OR Status='Frozen'" & _
                    " OR Status='Sent to Broker'" & _
                    " OR Status='Placed'" & _
                    " OR Status = 'Modified')"

            Dim drs As DataRow()
            drs = dt.Select(sMsgStr)

            ' NCDEX, MCX and MCXSX cash confirmations can fail the broker-id match, so a second lookup uses
            ' IMOrderID against ExchOrderID, with no status or client filter.
            If drs.Length = 0 And (stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.MCXSXCASH) Then
                sMsgStr = "ExchOrderID='" & stRecd.IMOrderID & "'"
                drs = dt.Select(sMsgStr)
            End If


            If drs.GetUpperBound(0) >= 0 Then
                ' Recorded before the Select Case overwrites Status. It is passed on as the fourth
                ' CreateMsgStr argument, named bIOC.
                Dim bWasPlacedOrModified As Boolean
                bWasPlacedOrModified = (drs(0).Item("Status").ToString() = "Placed" _
                                    OrElse drs(0).Item("Status").ToString() = "Modified")
                m_LastUpdatedRow = drs(0)
                dr1 = drs(0)
                Dim OrdReq As OrderRequest = CType(drs(0).Item("userdata"), OrderRequest)
                drs(0).BeginEdit()
                ' A message code other than these four leaves Status unchanged, but the ids,
                ' exchange time and stored request are still updated below.
                Select Case MsgCd
                    Case MessageCodes.RMSRCON_ORDER_PLACED
                        If stRecd.ReqType = eRequestType.Place Then
                            drs(0).Item("Status") = "Placed"
                        ElseIf stRecd.ReqType = eRequestType.Modify Then
                            drs(0).Item("Status") = "Modified"
                        ElseIf stRecd.ReqType = eRequestType.Cancel Then
                            drs(0).Item("Status") = "Cancelled"
                        End If
                    Case MessageCodes.RMSRCON_ORDER_REJECT
                        drs(0).Item("Status") = "Rejected By Exchange"
                        If stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel Then
                            ' Passes False so the BrokerOrderId column keeps the id of the
                            ' rejected request, while the other Old* values are restored.
                            GetBackEarlierOrderValues(drs(0), OrdReq, False)
                        End If
                    Case MessageCodes.RMSRCON_ORDER_FROZEN
                        drs(0).Item("Status") = "Frozen"
                    Case MessageCodes.RMSRCON_ORDER_KILLED
                        drs(0).Item("Status") = "Killed"
                End Select
                OrdReq.Status = drs(0).Item("Status").ToString()
                ' For a rejected modify or cancel, the exchange ids, reply code and reason are not
                ' written. The stRecd value passed to CreateMsgStr carries the OldBrokerOrderID
                ' held in the stored request instead.
                If MsgCd = MessageCodes.RMSRCON_ORDER_REJECT AndAlso _
                    (stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel) Then
                    stRecd.BrokerOrderID = OrdReq.OldBrokerOrderID
                Else
                    If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.MCXSXCASH Then
                        drs(0).Item("ExchOrderId") = stRecd.IMOrderID
                        OrdReq.IMOrderID = stRecd.IMOrderID
                    Else
                        drs(0).Item("ExchOrderId") = stRecd.ExchOrderID
                        OrdReq.ExchOrderID = stRecd.ExchOrderID
                    End If
                    drs(0).Item("ExchReplyCode") = stRecd.ExchReplyCode
                    drs(0).Item("Reason") = stRecd.Msg

                    OrdReq.Msg = stRecd.Msg
                End If
                drs(0).Item("LastExchTime") = stRecd.ExchOrderTime
                ' For a market order the Rate column is replaced by the price the exchange
                ' reports. A zero price leaves the rate as it was.
                If stRecd.Price <> 0 AndAlso OrdReq.AtMarket Then
                    drs(0).Item("Rate") = stRecd.Price
                    OrdReq.LimitPrice = stRecd.Price
                End If
                OrdReq.ExchOrderTime = stRecd.ExchOrderTime
                drs(0).Item("userdata") = OrdReq
                drs(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol, bWasPlacedOrModified)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Function UpdateSLTriggered(ByVal stRecd As ExchConf, _
                                      ByVal MsgCd As MessageCodes, _
                                      ByRef dr1 As DataRow, _
                                      ByVal sSymbol As String) As String
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            ' A stop-loss trigger is matched by exchange order id and client only, whatever the
            ' row's current status.
            Dim sMsgStr As String = "ExchOrderID='" & stRecd.ExchOrderID.ToString & _
                                    "' AND ClientCode='" & stRecd.ClientCode & "'"
            Dim drs As DataRow()
            drs = dt.Select(sMsgStr)
            If drs.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drs(0)
                dr1 = drs(0)
                Dim OrdReq As OrderRequest = CType(drs(0).Item("userdata"), OrderRequest)
                drs(0).BeginEdit()
                drs(0).Item("Status") = "StopLoss Triggered"
                drs(0).Item("SLTrgrd") = "Y"
                OrdReq.Status = "StopLoss Triggered"
                OrdReq.SLTriggered = True
                drs(0).Item("userdata") = OrdReq
                drs(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Function UpdateTradeConf(ByVal stRecd As TradeConf, _
                                    ByVal MsgCd As MessageCodes, _
                                    ByVal sSymbol As String) As String
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            Dim sMsgStr As String
            Dim drs1 As DataRow()
            ' An exchange order id of 0 means the trade is keyed by IMOrderID. This is the value
            ' Add and UpdateConfByExch store in the ExchOrderID column for NCDEX, MCX and MCXSX
            ' cash orders.
            If stRecd.ExchOrderID = 0 Then
                sMsgStr = "ExchOrderID='" & stRecd.IMOrderID & "'"
            Else
                sMsgStr = "ExchOrderID='" & stRecd.ExchOrderID.ToString & "'"
            End If
            drs1 = dt.Select(sMsgStr)
            ' Falls back to the broker order id when no row has the exchange id and the trade
            ' carries a non-zero broker id.
            If drs1.Length = 0 AndAlso stRecd.BrokerOrderID <> 0 Then
                sMsgStr = "BrokerOrderID='" & CStr(stRecd.BrokerOrderID) & "'"
                drs1 = dt.Select(sMsgStr)
            End If

            If drs1.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drs1(0)
                With drs1(0)
                    Dim OrdReq As OrderRequest = CType(drs1(0).Item("userdata"), OrderRequest)
                    .BeginEdit()
                    If stRecd.ExchOrderID = 0 Then
                        .Item("ExchOrderID") = stRecd.IMOrderID
                        OrdReq.IMOrderID = stRecd.IMOrderID
                    Else
                        .Item("ExchOrderID") = stRecd.ExchOrderID
                        OrdReq.ExchOrderID = stRecd.ExchOrderID
                    End If
                    .Item("LastExchTime") = stRecd.ExchTradeTime
                    ' Trades add up across calls. For example, an order of 100 that fills 40 then
                    ' 60 goes to TradedQty 40 and PendQty 60, which is Partly Executed, and then
                    ' to 100 and 0, which is Fully Executed.
                    .Item("TradedQty") = Conv2Int(.Item("TradedQty")) + stRecd.TrdQty
                    If OrdReq.AtMarket Then
                        OrdReq.LimitPrice = stRecd.TrdPrice
                        .Item("Rate") = stRecd.TrdPrice
                    End If
                    .Item("PendQty") = Conv2Int(.Item("PendQty")) - stRecd.TrdQty
                    If Conv2Int(.Item("PendQty")) = 0 Then
                        .Item("Status") = "Fully Executed"
                    Else
                        .Item("Status") = "Partly Executed"
                    End If
                    ' Any trade sets SLTrgrd to Y, whether or not the order carried a stop loss.
                    .Item("SLTrgrd") = "Y"
                    OrdReq.LastTradedTime = stRecd.ExchTradeTime
                    OrdReq.TrdQty = Conv2Int(.Item("TradedQty"))
                    OrdReq.PendQty = Conv2Int(.Item("PendQty"))
                    OrdReq.Status = .Item("Status").ToString()
                    .Item("userdata") = OrdReq
                    .EndEdit()
                End With
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Sub UpdateBeforeModifyCancel(ByVal lBOI As ULong)
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)
            Dim drs As DataRow()
            ' Snapshots the current values into the Old* columns. This must run before a modify or
            ' cancel is sent, because GetBackEarlierOrderValues restores from these columns. The
            ' row is left with uncommitted changes until the next AcceptChanges.
            drs = dt.Select("BrokerOrderID=" & lBOI)
            If drs.Length > 0 Then
                With drs(0)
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
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub

    Public Function GetAllOrders() As DataRow()
        Try
            ' Select with no filter returns every row. On error the method returns an empty array
            ' rather than Nothing.
            Return dt.Select()
        Catch ex As Exception
            ErrorLog(ex)
            Return (New DataRow() {})
        End Try
    End Function

    ''' <summary>
    ''' Gets the Latest Order Details to recreate the GTC / After Open Order after 
    ''' reboot
    ''' </summary>
    Public Sub GetOrderDet(ByVal sExchOrdID As String, ByRef lBOI As Long, ByRef bAtMkt As Boolean, ByRef bWithSL As Boolean)
        Try
            Dim drs As DataRow()
            Dim msgs As String
            ' The ByRef outputs are written only when a row has this exchange order id. Otherwise
            ' the caller's values come back unchanged.
            msgs = "ExchOrderID='" & sExchOrdID & "'"
            drs = dt.Select(msgs)
            If Not drs Is Nothing AndAlso drs.Length > 0 Then
                lBOI = Conv2Lng(drs(0).Item("BrokerOrderID"))
                bAtMkt = (drs(0).Item("AtMkt").ToString() = "Y")
                bWithSL = (drs(0).Item("WithSL").ToString() = "Y")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function GetAllPendingOrders() As DataRow()
        Try
            Dim msgs As String
            ' Unlike GetPendingOrdersByPrice, this set includes Sent to Exchange. Rows still
            ' waiting on the broker or RMS are left out.
            msgs = "Status='Placed' OR Status='Partly Executed' OR Status='Modified'" & _
                   " OR Status='Placed' OR Status='StopLoss Triggered' OR Status='Sent to Exchange'"
            Return dt.Select(msgs)
        Catch ex As Exception
            ErrorLog(ex)
            Return (New DataRow() {})
        End Try
    End Function

    Public Function GetAllOrdersPendingConf() As DataRow()
        Try
            Dim msgs As String
            msgs = "Status='Sent to Broker'" & _
                   " OR Status='Received by Broker'" & _
                   " OR Status='Forwarded to Exchange Connector'" & _
                   " OR Status='Sent to Exchange'"
            Return dt.Select(msgs)
        Catch ex As Exception
            ErrorLog(ex)
            Return (New DataRow() {})
        End Try
    End Function

    Public Function GetTokenNo(ByVal lBOI As Long) As UInt32
        Try
            Dim drs As DataRow()
            Dim msgs As String
            msgs = "BrokerOrderID='" & lBOI & "'"
            drs = dt.Select(msgs)
            If Not drs Is Nothing AndAlso drs.Length > 0 Then
                ' ScripCode is stored as a Double and converted to UInt32 here. When no row
                ' matches, or the lookup fails, the function ends without a Return and so yields
                ' 0.
                Return CUInt(drs(0).Item("ScripCode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function GetPendingOrdersByPrice(ByVal sngRate As Single) As DataRow()
        Try
            Dim msgs As String
            msgs = "(Status='Placed' OR Status='Partly Executed' OR Status='Modified'" & _
                   " OR Status='Placed' OR Status='StopLoss Triggered')"
            Return RowsAtRate(dt.Select(msgs), sngRate)
        Catch ex As Exception
            ErrorLog(ex)
            Return (New DataRow() {})
        End Try
    End Function

    Public Function GetOrdReq(ByVal lBOI As Long) As OrderRequest
        Try
            Dim drs As DataRow()
            Dim msgs As String
            ' Returns the stored OrderRequest of the first row with this broker order id, or
            ' Nothing when none matches or the lookup fails.
            msgs = "BrokerOrderID=" & lBOI
            drs = dt.Select(msgs)
            If drs.Length > 0 Then
                Return CType(drs(0).Item("userdata"), OrderRequest)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function GetOrdReq(ByVal OrdTyp As eOrderType, ByVal sngOrdPrice As Single) As OrderRequest
        Try
            Dim drs As DataRow()
            Dim msgs As String
            ' Matches on the buy or sell letter and on a live status first, then keeps the rows at
            ' exactly this price. The first survivor's request is returned, or Nothing if there is
            ' none.
            msgs = "BS='" & GetOrderType(OrdTyp).Substring(0, 1) & "'" & _
                    " and (Status='Placed' or Status='Modified')"
            drs = RowsAtRate(dt.Select(msgs), sngOrdPrice)
            If drs.Length > 0 Then
                Return CType(drs(0).Item("userdata"), OrderRequest)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets the Message String to Display to USER from the recd ORDER CONFIRMATION
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As OrderConf, _
                                           ByVal MsgCd As MessageCodes, _
                                           ByVal sSymbol As String) As String
        ' These overrides pass their arguments straight to the base class, so message text is
        ' built in clsReports.
        Return MyBase.CreateMsgStr(stRecd, MsgCd, sSymbol)
    End Function


    ''' <summary>
    ''' Gets the Message String to Display to USER from the recd EXCHANGE CONFIRMATION
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As ExchConf, _
                                           ByVal MsgCd As MessageCodes, _
                                           ByVal sSymbol As String, _
                                           Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, sSymbol, bIOC)
    End Function

    ''' <summary>
    ''' Gets the message to display to users from the trade confirmation
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As TradeConf, _
                                           ByVal MsgCd As MessageCodes, _
                                           ByVal sSymbol As String) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, sSymbol)
    End Function


    ''' <summary>
    '''  Gets the message to display to users from the reject message
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As MsgDetail, _
                                           ByVal MsgCd As MessageCodes, _
                                           ByVal sSymbol As String) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, sSymbol)
    End Function

    ''' <summary>
    ''' Creates table to store outstanding orders in table format
    ''' </summary>
    ''' <remarks>
    ''' Called: Automatically when class object created
    ''' Writes to: dt containing columns & their defined length
    ''' </remarks>
    Public Sub CreateDt()
        Try
            Dim a(,) As Object
            Dim dc As DataColumn
            Dim i As Integer
            ' dt is created only if missing. A second call on the same table tries to add column
            ' names that already exist, and the resulting error is logged.
            If dt Is Nothing Then dt = New DataTable("OrderBook")
            ' Forty-two rows, numbered 0 to 41, each holding a column name, its .NET type and a
            ' length.
            ReDim a(41, 2)
            a(0, 0) = "ClientCode" : a(0, 1) = GetType(String) : a(0, 2) = 10
            a(1, 0) = "Exch" : a(1, 1) = GetType(String) : a(1, 2) = 1
            a(2, 0) = "ExchType" : a(2, 1) = GetType(String) : a(2, 2) = 1
            a(3, 0) = "ScripCode" : a(3, 1) = GetType(Double) : a(3, 2) = 10
            a(4, 0) = "Name" : a(4, 1) = GetType(String) : a(4, 2) = 50
            a(5, 0) = "BS" : a(5, 1) = GetType(String) : a(5, 2) = 1
            a(6, 0) = "OrderQty" : a(6, 1) = GetType(System.Int32) : a(6, 2) = 4
            a(7, 0) = "Rate" : a(7, 1) = GetType(System.Single) : a(7, 2) = 4
            a(8, 0) = "AtMkt" : a(8, 1) = GetType(String) : a(8, 2) = 1
            a(9, 0) = "WithSL" : a(9, 1) = GetType(String) : a(9, 2) = 1
            a(10, 0) = "TriggerRate" : a(10, 1) = GetType(System.Single) : a(10, 2) = 4
            a(11, 0) = "SLTrgrd" : a(11, 1) = GetType(String) : a(11, 2) = 1
            a(12, 0) = "TradedQty" : a(12, 1) = GetType(System.Int32) : a(12, 2) = 4
            a(13, 0) = "AvgTrdRate" : a(13, 1) = GetType(System.Single) : a(13, 2) = 4
            a(14, 0) = "Status" : a(14, 1) = GetType(String) : a(14, 2) = 35
            a(15, 0) = "PendQty" : a(15, 1) = GetType(System.Int32) : a(15, 2) = 4
            a(16, 0) = "DiscQty" : a(16, 1) = GetType(System.Int32) : a(16, 2) = 4
            a(17, 0) = "BrokerOrderID" : a(17, 1) = GetType(System.UInt64) : a(17, 2) = 4
            a(18, 0) = "BrokerOrderTime" : a(18, 1) = GetType(System.DateTime) : a(18, 2) = 8
            a(19, 0) = "ExchOrderID" : a(19, 1) = GetType(String) : a(19, 2) = 20
            a(20, 0) = "LastExchTime" : a(20, 1) = GetType(System.DateTime) : a(20, 2) = 8
            a(21, 0) = "OrderReqCode" : a(21, 1) = GetType(String) : a(21, 2) = 10
            a(22, 0) = "LocalOrderID" : a(22, 1) = GetType(System.Int32) : a(22, 2) = 4
            a(23, 0) = "LocalOrderTime" : a(23, 1) = GetType(System.DateTime) : a(23, 2) = 8
            a(24, 0) = "RequestType" : a(24, 1) = GetType(System.Int32) : a(24, 2) = 4
            a(25, 0) = "Reason" : a(25, 1) = GetType(String) : a(25, 2) = 100
            a(26, 0) = "ExchReplyCode" : a(26, 1) = GetType(System.Int32) : a(26, 2) = 4
            a(27, 0) = "ExchErrorCode" : a(27, 1) = GetType(System.Int32) : a(27, 2) = 4
            a(28, 0) = "ExchReasonCode" : a(28, 1) = GetType(System.Int32) : a(28, 2) = 4
            a(29, 0) = "AfterHours" : a(29, 1) = GetType(String) : a(29, 2) = 1
            a(30, 0) = "AHProcess" : a(30, 1) = GetType(String) : a(30, 2) = 1
            a(31, 0) = "OldOrderStatus" : a(31, 1) = GetType(System.String) : a(31, 2) = 35
            a(32, 0) = "OldOrderQty" : a(32, 1) = GetType(System.Int32) : a(32, 2) = 4
            a(33, 0) = "OldDiscQty" : a(33, 1) = GetType(System.Int32) : a(33, 2) = 4
            a(34, 0) = "OldRate" : a(34, 1) = GetType(System.Single) : a(34, 2) = 4
            a(35, 0) = "OldPendQty" : a(35, 1) = GetType(System.Int32) : a(35, 2) = 4
            a(36, 0) = "OldWithSL" : a(36, 1) = GetType(System.String) : a(36, 2) = 1
            a(37, 0) = "OldTriggerRate" : a(37, 1) = GetType(System.Single) : a(37, 2) = 4
            a(38, 0) = "OldBrokerOrderID" : a(38, 1) = GetType(System.UInt64) : a(38, 2) = 8
            a(39, 0) = "LocalStratID" : a(39, 1) = GetType(System.Int32) : a(39, 2) = 4
            a(40, 0) = "StratID" : a(40, 1) = GetType(System.Int32) : a(40, 2) = 4
            ' UserData holds the OrderRequest object. Its length of 0 is never used, because it is
            ' not a string column.
            a(41, 0) = "UserData" : a(41, 1) = GetType(System.Object) : a(41, 2) = 0

            For i = 0 To a.GetUpperBound(0)
                dc = New DataColumn
                dc.ColumnName = a(i, 0).ToString()
                dc.DataType = CType(a(i, 1), System.Type)
                ' The length is applied only to string columns, so values such as 4 or 8 for
                ' numeric or date columns have no effect.
                If dc.DataType Is GetType(String) Then
                    dc.MaxLength = Conv2Int(a(i, 2))
                End If
                dt.Columns.Add(dc)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clear the Data entire business day
    ''' </summary>
    Public Sub ClearDT()
        Try
            ' Removes all rows but keeps the column layout, so the book can be reused without
            ' calling CreateDt again.
            dt.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Get Back the Earlier Value of Order
    ''' </summary>
    Public Sub GetBackEarlierOrderValues(ByRef dr As DataRow, ByRef OrdReq As OrderRequest, Optional ByVal bChgBOI As Boolean = True)
        Try
            ' Copies each Old* column back into its live column and rebuilds the OrderRequest
            ' fields from the restored values. If UpdateBeforeModifyCancel never ran for this row,
            ' the Old* columns are null and one of the casts below throws. The Catch then logs it,
            ' leaving the row partly restored. For example, OldRate 101.5 and OldPendQty 40 give
            ' Rate 101.5 and LimitPrice 101.5, and PendQty 40.
            With dr
                .Item("Status") = .Item("OldOrderStatus")
                .Item("OrderQty") = .Item("OldOrderQty")
                .Item("DiscQty") = .Item("OldDiscQty")
                .Item("Rate") = .Item("OldRate")
                .Item("PendQty") = .Item("OldPendQty")
                .Item("WithSL") = .Item("OldWithSL")
                .Item("TriggerRate") = .Item("OldTriggerRate")
                If bChgBOI Then .Item("BrokerOrderId") = .Item("OldBrokerOrderId")
                OrdReq.Status = .Item("Status").ToString()
                OrdReq.Qty = CType(.Item("OrderQty"), Int32)
                OrdReq.DiscQty = CType(.Item("DiscQty"), Int32)
                OrdReq.LimitPrice = CType(.Item("Rate"), Single)
                OrdReq.PendQty = CType(.Item("PendQty"), Int32)
                OrdReq.StopLoss = (.Item("WithSL").ToString() = "Y")
                OrdReq.TriggerPrice = CType(.Item("TriggerRate"), Single)
                ' Reads the id back from the row, so it is the old broker order id when bChgBOI is
                ' True and the current one when it is False.
                OrdReq.BrokerOrderID = CType(.Item("BrokerOrderID"), UInt64)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
