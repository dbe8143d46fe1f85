' Manages the program's one client connection to the Interactive Server. It reacts to the client
' object's events, rebuilds incoming byte streams into framed messages, sends each message to a
' handler by its code, and adds a header to outgoing payloads. Raw arrivals flow from
' SocketDataArrival through ProcessDataPackets into ProcessRCBytesRecd. Payloads raised through
' the ProcessDataPacket event skip the reframing but are first written to a byte log. Outgoing
' data goes through SendMsg2RC, and failed sends of order requests are turned back into failed
' order confirmations. On a disconnect a fresh client is swapped in and, when auto-reconnect is
' on, attempts repeat on a timer until SocketConnected clears the reconnect state.
Imports ClientServer
Imports ClassLibrary
Imports GalneVex.Custom
Imports System.Threading
Imports System.Timers
Imports System.Runtime.InteropServices

Public Module mdlRCClient
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new clsClient to it detaches the Handles
    ''' methods below from the old instance and attaches them to the new one. The error and
    ''' disconnect handlers rely on this to start over with a fresh client.
    ''' </summary>
    Public WithEvents g_objRC As New clsClient
    ''' <summary>
    ''' Retry timer, created lazily by TryReconnect and released by g_objRC_SocketConnected once a
    ''' connection succeeds.
    ''' </summary>
    Private m_Timer As System.Timers.Timer
    ''' <summary>
    ''' True from an auto-reconnect disconnect until the next successful connect; while it is set,
    ''' errors schedule another timed attempt instead of resetting the client.
    ''' </summary>
    Private m_bReconnecting As Boolean
    ''' <summary>
    ''' Counts connection attempts in the current reconnect cycle. It starts at 1 on disconnect and
    ''' goes up on each timer tick, and TryReconnect uses it to lengthen every tenth wait.
    ''' </summary>
    Private m_iAttemptNo As Integer
    ''' <summary>
    ''' Holds received bytes that did not yet form a complete frame, so ProcessDataPackets can put
    ''' them in front of the next arrival.
    ''' </summary>
    Private cfdBytes() As Byte = New Byte() {}
#Region "CFD MSGS Related"

#End Region

#Region "Event Handlers for g_objRC"
    ''' <summary>
    ''' The date in these file names is taken once, when the module initialises, so a session
    ''' running past midnight keeps writing to the same files.
    ''' </summary>
    Private m_oLog As clsWriteLog = New clsWriteLog((Application.StartupPath & "\logs\ClientRC") & Now.ToString("yyyyMMdd") & ".txt")
    ''' <summary>
    ''' Raw byte log of the messages delivered through the ProcessDataPacket event, kept in a
    ''' per-day folder under logs.
    ''' </summary>
    Private m_RCBytes As clsWriteBytes = New clsWriteBytes((Application.StartupPath & "\logs\") & Now.ToString("yyMMdd") & "\RCBytes.bin", False, False)
    Private Sub g_objRC_evtWriteLog(ByVal sLog As String) Handles g_objRC.evtWriteLog
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub g_objRC_OnError(ex As Exception, AuxMsg As String) Handles g_objRC.OnError
        Try
            ' During a reconnect cycle an error is treated as a failed attempt, so only the next
            ' timed attempt is scheduled and the client is not replaced.
            If m_bReconnecting Then
                TryReconnect()
            Else
                ' The listed cases are exceptions that arise while a socket is torn down: disposed
                ' objects, interrupted blocking calls, or null references inside the named client
                ' routines. They are not logged, but the client is still replaced below.
                Dim iErrorLog As Integer = 1
                If ex.Message.StartsWith("Cannot access a disposed object") _
                    OrElse ex.Message.StartsWith("A blocking operation was interrupted by a call") _
                    OrElse (ex.Message.StartsWith("Object reference not set to an instance") AndAlso
                            (AuxMsg.Contains("SendFromQueue") OrElse AuxMsg.Contains("HtBtTimerTick") OrElse
                             AuxMsg.Contains("Close") OrElse AuxMsg.Contains("Send(ex)") OrElse
                             AuxMsg.Contains("SocketDisconnected") OrElse AuxMsg.Contains("OnSendComplete") OrElse
                             AuxMsg.Contains("IdleTimerTick"))) Then
                    iErrorLog = 0
                End If

                If iErrorLog = 1 Then ErrorLogNew(ex, AuxMsg)
                ' Replacing the client rewires the WithEvents handlers to the new instance before
                ' OnRCDisconnect runs.
                g_objRC = New clsClient
                OnRCDisconnect()            'if required reconnect
            End If
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub
    Private Sub g_objRC_SocketConnected() Handles g_objRC.SocketConnected
        Try
            ' Set on every connection because the client object is replaced after each disconnect
            ' or error.
            g_objRC.SingleThread = True
            OnRCConnect()
            ' A successful connect ends the reconnect cycle. The counter is reset and
            ' AutoReconnectRC is turned back on so a later drop starts a new cycle. The timer is
            ' unhooked and stopped so no further attempts fire.
            If m_bReconnecting Then
                m_bReconnecting = False
                m_iAttemptNo = 0
                gblPref.AutoReconnectRC = True
                If Not m_Timer Is Nothing Then
                    RemoveHandler m_Timer.Elapsed, AddressOf OnAutoRecTimer
                    m_Timer.Stop()
                    m_Timer.Enabled = False
                    m_Timer = Nothing
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub g_objRC_ServerSocketNotAvailable() Handles g_objRC.ServerSocketNotAvailable
        Try
            ' Same reset as a disconnect. TryReconnect then schedules another attempt only if a
            ' reconnect cycle is already running; otherwise this failure just shows the message.
            g_objRC = New clsClient
            OnRCDisconnect()            'if required reconnect
            g_objMDINeutrino.WriteSysMsg("Interactive Server not available. Could not establish connection", True, True)
            TryReconnect()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Schedules the next connection attempt and does nothing outside a reconnect cycle. The timer
    ''' keeps System.Timers.Timer's default auto-reset, so it fires repeatedly at its interval;
    ''' stopping and re-enabling it restarts the countdown from the latest failure.
    ''' </summary>
    Private Sub TryReconnect()
        Try
            If m_bReconnecting Then
                If m_Timer Is Nothing Then
                    m_Timer = New System.Timers.Timer
                    AddHandler m_Timer.Elapsed, AddressOf OnAutoRecTimer
                    m_Timer.Interval = 6000        'six second timeout
                    m_Timer.Enabled = True
                    m_Timer.Start()
                Else
                    ' Every tenth attempt waits a minute instead of six seconds. Trace: attempts 2
                    ' to 9 fail and wait 6000 ms each. At attempt 10, 10 Mod 10 = 0, so the wait
                    ' becomes 60000 ms and a notice is shown. Attempt 11 returns to 6000 ms.
                    If m_iAttemptNo Mod 10 = 0 Then
                        m_Timer.Interval = 60000        'one minute timeout
                        g_objMDINeutrino.WriteSysMsg("Unable to connect Interactive Server. One minute timeout", False, False)
                    Else
                        m_Timer.Interval = 6000        'six second timeout
                    End If
                    m_Timer.Stop()
                    m_Timer.Enabled = False
                    m_Timer.Enabled = True
                    m_Timer.Start()
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub g_objRC_SocketDisconnected() Handles g_objRC.SocketDisconnected
        Try
            g_objRC = New clsClient
            OnRCDisconnect()
            ' AutoReconnectRC is cleared as it is acted on, so further disconnect events during
            ' the cycle do not start a second one; g_objRC_SocketConnected sets it back. The first
            ' attempt runs at once, and the timer is created only when that attempt fails.
            If gblPref.AutoReconnectRC Then
                gblPref.AutoReconnectRC = False
                m_bReconnecting = True
                m_iAttemptNo = 1
                g_objMDINeutrino.WriteSysMsg("Reconnecting Interactive Server ...", True, False)
                gblVar.ReConnectRC = True
                Connect2RC()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread when no synchronizing object is
    ''' set. The calls to the main window and to Connect2RC therefore come from that thread.
    ''' </summary>
    Private Sub OnAutoRecTimer(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            m_iAttemptNo += 1
            g_objMDINeutrino.WriteSysMsg("Reconnecting Interactive Server ...", False, False)
            gblVar.ReConnectRC = True
            Connect2RC()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every raw arrival goes through frame reassembly. Payloads the client has already split come
    ''' through g_objRC_ProcessDataPacket instead.
    ''' </summary>
    Private Sub g_objRC_SocketDataArrival(ByVal BytesRecd() As Byte) Handles g_objRC.SocketDataArrival
        Try
            ProcessDataPackets(BytesRecd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objRC_DataSent(ByVal BytesSent() As Byte) Handles g_objRC.DataSent
        Try
            ' Only the header is decoded. The message code is logged by its MessageCodes name,
            ' together with the total byte count including the header.
            Dim msgHdr As MSG_HEADER = GetMsgHdr(BytesSent)
            UpdateLogFile(eServer.Tx, "Request sent to Interactive Server for " & CType(msgHdr.MsgCd, MessageCodes).ToString & ". " & BytesSent.Length & " bytes sent.")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objRC_OnSendError(ByVal ex As System.Exception, ByVal Bytes() As System.Byte) Handles g_objRC.OnSendError
        Try
            Dim msgHdr As MSG_HEADER = GetMsgHdr(Bytes)
            Dim SendErrr As MessageCodes = msgHdr.MsgCd
            ' Only new, modify and cancel order requests are reported back; send failures for
            ' other message codes end here.
            Select Case SendErrr
                Case MessageCodes.NewOrder, MessageCodes.ModifyOrder, MessageCodes.CancelOrder
                    ' The payload is everything after the header. VB array bounds are inclusive,
                    ' hence the -1: with a 100-byte packet and a 10-byte header, byteData has
                    ' upper bound 89, which is 90 bytes.
                    Dim byteData(Bytes.Length - Marshal.SizeOf(msgHdr) - 1) As Byte
                    Array.Copy(Bytes, Marshal.SizeOf(msgHdr), byteData, 0, byteData.Length)
                    Dim ordReq As OrderRequest = Bytes2Struct(byteData, New OrderRequest().GetType)
                    ' The request is turned into a confirmation that keeps its identifying fields
                    ' and is marked Failed. It is then passed to ProcessOrderError through the
                    ' same path an ErrorMessage from the server takes.
                    Dim ordConf As OrderConf = PopOrderConf(ordReq)
                    ordConf.Msg = "Failed to Send to Broker"
                    ordConf.Status = eOrderStatus.Failed
                    ProcessOrderError(Struct2Bytes(ordConf), MessageCodes.ErrorMessage, False)
            End Select
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds framed messages from received bytes. Each frame starts with a MSG_HEADERCOMP whose
    ''' MsgCompLen gives the length of the data after it. GetBytes2Process turns the frame into
    ''' bytes that begin with a MSG_HEADER. An incomplete frame is kept in cfdBytes and retried when
    ''' more data arrives.
    ''' </summary>
    Private Sub ProcessDataPackets(ByVal BytesRecd() As Byte)
        Dim compHdr As MSG_HEADERCOMP
        Try
            Dim ConnectionBytesRecd() As Byte = BytesRecd

            If cfdBytes Is Nothing Then cfdBytes = New Byte() {}
            ' Leftover bytes from the previous call go in front of the new data, and the buffer is
            ' cleared so they are not added twice.
            If cfdBytes.Length > 0 Then
                BytesRecd = AddUp(cfdBytes, BytesRecd)
                cfdBytes = New Byte() {}
            End If
            While BytesRecd.Length > 0
                Dim iCompHdrLen As Integer = Marshal.SizeOf(compHdr)
                ' Three checks, from the smallest to the full length, decide whether a whole frame
                ' is present, and each failing one saves the entire remainder. Example with an
                ' 8-byte compressed header and MsgCompLen = 120: 100 bytes received are saved. A
                ' following 50-byte arrival makes 150, enough for the 128 the frame needs.
                If BytesRecd.Length < iCompHdrLen Then
                    cfdBytes = BytesRecd
                    Exit While
                End If
                Dim iMsgHdrLen As Integer = Marshal.SizeOf(GetType(MSG_HEADER))
                ' The data must also be long enough to hold a message header before the compressed
                ' header is read.
                If BytesRecd.Length < iCompHdrLen + iMsgHdrLen Then
                    cfdBytes = BytesRecd
                    Exit While
                End If
                compHdr = GetCompHdr(BytesRecd)
                If BytesRecd.Length < compHdr.MsgCompLen + iCompHdrLen Then
                    cfdBytes = BytesRecd
                    Exit While
                End If
                Dim bytes() As Byte = GetBytes2Process(BytesRecd, compHdr, GetOSVersion)

                ' A Nothing result ends processing of this buffer; any bytes still in it are not
                ' saved to cfdBytes.
                If bytes Is Nothing Then Exit While
                Dim msgHdr As MSG_HEADER = GetMsgHdr(bytes)
                ' MsgLen counts header plus payload and must lie between the header size and the
                ' bytes available. This keeps the payload length non-negative and the copy in
                ' range. A header-only message gives an empty payload (upper bound -1).
                If msgHdr.MsgLen < iMsgHdrLen OrElse msgHdr.MsgLen > bytes.Length Then Exit While

                Dim BytesPayLoad(msgHdr.MsgLen - iMsgHdrLen - 1) As Byte
                Array.Copy(bytes, iMsgHdrLen, BytesPayLoad, 0, BytesPayLoad.Length)
                ProcessRCBytesRecd(BytesPayLoad, msgHdr.MsgCd)
            End While
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Routes one payload, header already removed, to its handler by message code, and logs each
    ''' one with a millisecond timestamp and its size. bFromQueue is passed on only to the order,
    ''' spread-order and trade-confirmation handlers. Codes without a case of their own go to
    ''' ProcessBytesRecdCommon. Select Case takes the first match, so a code listed in two cases
    ''' only reaches the first.
    ''' </summary>
    Public Sub ProcessRCBytesRecd(ByVal Bytes2Process() As Byte, ByVal MsgCd As MessageCodes, Optional ByVal bFromQueue As Boolean = False)
        Try
            g_olog.add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "- " & MsgCd.ToString & ": Bytes:" & (Bytes2Process.Length).ToString)
            Select Case MsgCd
                ' These numeric cases compare the enum value directly, 30001 here and 438 below.
                Case 30001
                    ProcessBrokerPublicKeyResp(Bytes2Process)
                Case MessageCodes.BrokerRightsinverts
                    gBrokerRights = Bytes2Struct(Bytes2Process, gBrokerRights.GetType)
                    ' A zero limit from the broker is replaced with a default ceiling: 100000000
                    ' for single-order value and 1000000 for single-order quantity.
                    If gBrokerRights.MaxCMSingleOrdVal = 0 Then gBrokerRights.MaxCMSingleOrdVal = 100000000
                    If gBrokerRights.MaxCMSingleOrdQty = 0 Then gBrokerRights.MaxCMSingleOrdQty = 1000000
                Case MessageCodes.LinksList
                    ProcessBrokerRightslnks(Bytes2Process)
                Case MessageCodes.PwdChg
                    ProcessPwdChgResp(Bytes2Process)
                Case 438
                    ProcessTransPwdChgResp(Bytes2Process)
                Case MessageCodes.ClientLogin
                    SendLoginDetails()
                Case MessageCodes.MktStatus
                    ProcessMarketStatus(Bytes2Process)
                Case MessageCodes.Logoff
                    ProcessLogoffResponse(Bytes2Process)
                Case MessageCodes.UserGroupsResponse
                    ProcessMappedClientsResponse(Bytes2Process)
                Case MessageCodes.GroupMaster
                    ProcessGroupMasterResponse(Bytes2Process)
                Case MessageCodes.GroupDetail
                    ProcessGroupDetailResponse(Bytes2Process)
                Case MessageCodes.LogRequest
                    ProcessLogRequest(Bytes2Process)
                Case MessageCodes.OrderReport
                    ProcessOrderReport(Bytes2Process)
                Case MessageCodes.ActivityReport
                    ProcessActivityRep(Bytes2Process)
                Case MessageCodes.OrdTrdByEOI
                    ProcessOrdTrdByEOI(Bytes2Process)
                Case MessageCodes.SpdOrderReport
                    ProcessSPDOrderReport(Bytes2Process)
                Case MessageCodes.TradeReport
                    ProcessTradeReport(Bytes2Process)
                Case MessageCodes.CFDPosnReport
                    ProcessCFDPosnReport(Bytes2Process)
                Case MessageCodes.MarginReport
                    ProcessMarginReport(Bytes2Process)
                Case MessageCodes.MgnDetReport
                    ProcessMgnDetReport(Bytes2Process)
                Case MessageCodes.HoldingReport
                    ProcessHolding(Bytes2Process)
                Case MessageCodes.QryOrdBk
                    ProcessQryOrdBk(Bytes2Process)
                Case MessageCodes.QryTrdBk
                    ProcessQryTrdBk(Bytes2Process)
                Case MessageCodes.QryNetPosn
                    ProcessQryNetPosn(Bytes2Process)
                Case MessageCodes.MgnSumm
                    ProcessMgnSumm(Bytes2Process)
                Case MessageCodes.MgnSumm1
                    ProcessMgnSumm1(Bytes2Process)
                ' The HA margin summary shares the plain summary's parser; only the second HA
                ' message has a handler of its own.
                Case MessageCodes.HAMgnSumm
                    ProcessMgnSumm(Bytes2Process)
                Case MessageCodes.HAMgnSumm1
                    ProcessHAMgnSumm1(Bytes2Process)
                Case MessageCodes.ErrorMessage
                    ProcessOrderError(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.OrdConvMkt2Lmt
                    ProcessOrdConvMkt2Lmt(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.NewOrderConf, MessageCodes.ModifyOrderConf, MessageCodes.CancelOrderConf
                    ProcessOrderRecdByBroker(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.SendNewOrder, MessageCodes.SendModifyOrder, MessageCodes.SendCancelOrder
                    ProcessOrderChkdByRMS(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.SentToExch
                    ProcessOrderSentToExch(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.ExchRej, MessageCodes.ExchConf, MessageCodes.ExchFreeze, MessageCodes.ExchKilled
                    ProcessOrderConfByExch(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.SpdOrderError
                    ProcessSpdOrderError(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.SPDOrderPlaceRecdByBroker, MessageCodes.SPDOrderModifyRecdByBroker, MessageCodes.SPDOrderCancelRecdByBroker
                    ProcessSPDOrderRecdByBroker(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.SpdOrderPlaceRMS, MessageCodes.SpdOrderModifyRMS, MessageCodes.SPDOrderCancelRMS
                    ProcessSpdOrderChkdByRMS(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.SPDSentToExch
                    ProcessSpdOrderSentToExch(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.SpdExchRej, MessageCodes.SpdExchConf, MessageCodes.SpdExchFreeze
                    ProcessSPDOrderConfByExch(Bytes2Process, MsgCd, bFromQueue)
                ' CFDNewOrderConf, further down, goes to this same routine.
                Case MessageCodes.NewOrder, MessageCodes.ModifyOrder
                    ProcessOrdReqResp(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.TrdConf
                    ProcessTradeConf(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.SLTrigger
                    ProcessSLTrigg(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.OrdPktConf
                    ProcessOrdPktResp(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.CFDNewOrderConf
                    ProcessOrdReqResp(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.ChgProdTypeConf
                    ProcessChgProdType(Bytes2Process, MsgCd, bFromQueue)
                Case MessageCodes.EdittedTradeDetails
                    ProcessTrdModf(Bytes2Process)
                Case MessageCodes.TrdModfErr
                    ProcessTrdModfErr(Bytes2Process)
                Case MessageCodes.ScripLevelLimit
                    ProcessScripLevelLimit(Bytes2Process)
                Case MessageCodes.OrderMsgs
                    ProcessOrderMsgs(Bytes2Process, MsgCd)
                Case MessageCodes.TradeMsgs
                    ProcessTradeMsgs(Bytes2Process, MsgCd)
                Case MessageCodes.NewTradeConf, MessageCodes.ModifyTradeConf
                    ProcessTradeRecdByBroker(Bytes2Process, MsgCd)
                Case MessageCodes.TradeError
                    ProcessTradeError(Bytes2Process, MsgCd)
                Case MessageCodes.TradeModifyRMS, MessageCodes.TradeCancelRMS
                    ProcessTradeChkdByRMS(Bytes2Process, MsgCd)
                Case MessageCodes.TradeCancelRecdByExch, MessageCodes.TradeModifyRecdByExch
                    ProcessTradeRecdByExch(Bytes2Process, MsgCd)
                Case MessageCodes.TradeExchRej, MessageCodes.TradeExchConf, MessageCodes.TradeRecdByExch
                    ProcessTradeConfByExch(Bytes2Process, MsgCd)
                Case MessageCodes.ClientDet
                    ProcessClientDetailResp(Bytes2Process, MsgCd)
                Case MessageCodes.SPANExpMgn
                    ProcessSPANExpMgnResp(Bytes2Process)
                Case MessageCodes.ContractDesc
                    ProcessContractDescResp(Bytes2Process, MsgCd)
                Case MessageCodes.ContSpecUM
                    ProcessContSpecUM(Bytes2Process, MsgCd)
                Case MessageCodes.DlrwiseExp
                    ProcessDlrwiseExp(Bytes2Process)
                Case MessageCodes.ClwiseExp
                    ProcessClwiseExp(Bytes2Process)
                Case MessageCodes.ScripwiseNetPosn
                    ProcessScripwiseNetPosn(Bytes2Process)
                Case MessageCodes.CSNetPosn
                    ProcessCSNetPosn(Bytes2Process)
                Case MessageCodes.SCNetPosn
                    ProcessSCNetPosn(Bytes2Process)
                Case MessageCodes.MktCloseStats
                    ProcessMktCloseStats(Bytes2Process)
                Case MessageCodes.GeneralError
                    ' The error text is both shown in a popup and written to the system message
                    ' pane.
                    Dim objErr As GeneralError = Bytes2Struct(Bytes2Process, New GeneralError().GetType)
                    g_objMDINeutrino.PopUpMsg(objErr.Msg, MsgBoxStyle.OkOnly, Nothing)
                    g_objMDINeutrino.ShowMsg(objErr.Msg, eMsgType.SysMsg, True, False, 0, ExchSegment.None)
                Case MessageCodes.LogoutResp
                    Dim objRMsg As RespMsg = Bytes2Struct(Bytes2Process, New RespMsg().GetType)
                    ' Forms are closed and the user logged out only when the response echoes a
                    ' Logoff code; the message itself is shown in every case.
                    If objRMsg.MsgCd = MessageCodes.Logoff Then
                        g_objMDINeutrino.CloseFormsOnLogOff()
                        g_objMDINeutrino.OnLogout()
                    End If
                    g_objMDINeutrino.PopUpMsg(objRMsg.Msg, MsgBoxStyle.OkOnly, Nothing)
                    g_objMDINeutrino.ShowMsg(objRMsg.Msg, eMsgType.SysMsg, True, False, 0, ExchSegment.None)
                Case MessageCodes.WrHsLoc
                    ProcessWRHSLocResp(Bytes2Process, MsgCd)
                Case MessageCodes.TradingHalted
                    ProcessHOMsg(Bytes2Process, MsgCd)
                Case MessageCodes.StopStrat
                    ProcessStopStrat(Bytes2Process)
                Case MessageCodes.MktWatch
                    ' Market-watch updates are parsed on a thread-pool thread so the receive path
                    ' does not wait for them. Their handling may therefore overlap with later
                    ' messages.
                    ThreadPool.QueueUserWorkItem(AddressOf ProcessMW_F, Bytes2Process)
                Case MessageCodes.MktDepth
                    ProcessBidOffer(Bytes2Process)
                Case MessageCodes.RetMsg
                    ProcessRetMsg(Bytes2Process)
                Case MessageCodes.MarginDetails
                    ProcessMarginDetailsResp(Bytes2Process)
                Case MessageCodes.ReqLimit
                    ProcessReqLimits(Bytes2Process)
                Case MessageCodes.PendOrderLimit
                    ProcessReqPendOrderLimit(Bytes2Process)
                Case MessageCodes.GroupList
                    ProcessGroupList(Bytes2Process)
                Case MessageCodes.GroupTokenList
                    ProcessGroupTokenList(Bytes2Process)
                Case MessageCodes.OpenPosn
                    ProcessOpenPosn(Bytes2Process)
                Case MessageCodes.OpenShorts
                    ProcessOpenShorts(Bytes2Process)
                Case MessageCodes.ExchMsgs
                    ProcessExchMsg(Bytes2Process)
                Case MessageCodes.SecurityInfo
                    ProcessSecInfo(Bytes2Process)
                Case MessageCodes.TradeFileBO
                    ProcessTradeFile(Bytes2Process)
                Case MessageCodes.MktCalls
                    ProcessMktCalls(Bytes2Process)
                Case MessageCodes.MktCall
                    ProcessMktCall(Bytes2Process)
                Case MessageCodes.ProcessComboReport
                    ProcCombRep(Bytes2Process)
                Case MessageCodes.BadOrders
                    ProcessBadOrders(Bytes2Process)
                Case MessageCodes.BadOrder
                    ProcessBadOrder(Bytes2Process)
                Case Else
                    ProcessBytesRecdCommon(Bytes2Process, MsgCd)
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a MSG_HEADER whose MsgLen counts header and payload: a 50-byte payload with a 10-byte
    ''' header gives MsgLen 60 and a 60-byte packet. Returns False when the client is not connected
    ''' or when queuing fails, which is logged. It also returns False on an exception, because the
    ''' function then ends without a Return and yields the default value.
    ''' </summary>
    Public Function SendMsg2RC(ByVal DataPayLoad() As Byte, ByVal MsgCd As MessageCodes) As Boolean
        Try
            Dim msgHdr As New MSG_HEADER
            msgHdr.MsgCd = CUShort(MsgCd)
            msgHdr.MsgLen = DataPayLoad.Length + Marshal.SizeOf(msgHdr)
            Dim bytesSend() As Byte = AddUp(Struct2Bytes(msgHdr), DataPayLoad)
            If g_objRC.IsConnected = False Then
                Return False
            End If
            Dim bSuccess As Boolean = g_objRC.SendFromQueue(bytesSend)
            If Not bSuccess Then
                UpdateLogFile(eServer.Tx, MsgCd.ToString & "- Failed to send Data to Server. " & bytesSend.Length & " bytes send failed")
            End If
            Return bSuccess
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Splits a table into ByteData chunks with clsSendRecvDT and sends each as its own message
    ''' under the same code. The result of each send is not checked, and a Nothing table sends
    ''' nothing.
    ''' </summary>
    Public Sub SendDt2RC(ByVal dt As DataTable, ByVal MsgCd As MessageCodes)
        Try
            If Not dt Is Nothing Then
                Dim sendDT As New clsSendRecvDT
                Dim bytData() As ByteData = sendDT.dt2byteData(dt, True)
                If bytData.Length > 0 Then
                    For i As Integer = 0 To bytData.Length - 1
                        SendMsg2RC(Struct2Bytes(bytData(i)), MsgCd)
                    Next
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private g_olog As New clsWriteLog((Application.StartupPath & "\logs\DataRecd") & Now.ToString("yyyyMMdd") & ".log")
    ''' <summary>
    ''' Receives a payload the client has already separated from its header. It writes a header and
    ''' then the payload to RCBytes.bin before dispatching. In this recorded header MsgLen is the
    ''' payload length alone, not header plus payload as in SendMsg2RC, which matters to anything
    ''' that reads the file back.
    ''' </summary>
    Private Sub g_objRC_ProcessDataPacket(ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort) Handles g_objRC.ProcessDataPacket
        Dim bytes() As Byte
        Dim msgHdr As MSG_HEADER
        msgHdr.MsgLen = Bytes2Process.Length
        msgHdr.MsgCd = MsgCd
        bytes = Struct2Bytes(msgHdr)
        m_RCBytes.Add(bytes)
        m_RCBytes.Add(Bytes2Process)
        ProcessRCBytesRecd(Bytes2Process, MsgCd)
    End Sub

    Private Sub g_objRC_RestartApp() Handles g_objRC.RestartApp
        Try
            ' ConfirmedExit is set before ApplicationClose so the exit goes ahead as already
            ' confirmed.
            g_objMDINeutrino.ConfirmedExit = True
            ApplicationClose()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Copies the fields that identify an order request into a new confirmation: request and order
    ''' type, segment, token, client and requester codes, local and strategy IDs, ExPL, exercise
    ''' flag and lot. Msg and Status are left for the caller. If a copy throws, the partly filled
    ''' confirmation is still returned.
    ''' </summary>
    Private Function PopOrderConf(ByVal Ord As OrderRequest) As OrderConf
        Dim OrdConf As New OrderConf
        Try
            OrdConf.ReqType = Ord.ReqType
            OrdConf.Segment = Ord.Segment
            OrdConf.OrderType = Ord.OrderType
            OrdConf.Token = Ord.Token
            OrdConf.ClientCode = Ord.ClientCode
            OrdConf.OrderRequesterCode = Ord.OrderRequesterCode
            OrdConf.LocalOrderID = Ord.LocalOrderID
            OrdConf.LocalStratID = Ord.LocalStratID
            OrdConf.StratID = Ord.StratID
            OrdConf.ExPL = Ord.ExPL
            OrdConf.ExerciseOrd = Ord.ExerciseOrd
            OrdConf.MarketLot = Ord.MarketLot
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return OrdConf
    End Function

End Module
