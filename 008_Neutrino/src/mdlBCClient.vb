Imports System.Threading
Imports GalneVex.Custom
Imports ClientServer
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports ClassLibrary
Imports System.Windows.Forms
Imports System.Timers

Public Module mdlBCClient

    ''' <summary>
    ''' One-shot timer that paces reconnect attempts. It exists only during a reconnect cycle and is
    ''' unhooked and set to Nothing once a connection succeeds.
    ''' </summary>
    Dim m_Timer As Timers.Timer
    ''' <summary>
    ''' True from the start of an automatic reconnect until the next successful connect.
    ''' TryReconnect does nothing while it is False, and OnError uses it to choose between retrying
    ''' and resetting the client.
    ''' </summary>
    Dim m_bReconnecting As Boolean
    ''' <summary>
    ''' Reconnect attempt counter. A disconnect that starts reconnecting sets it to 1, each timer
    ''' tick increments it, and a successful connect resets it to 0.
    ''' </summary>
    Dim m_iAttemptNo As Integer

    Public WithEvents g_objBC As New ClientServer.clsClient
    ''' <summary>
    ''' Holds a partial frame left from the previous arrival. ProcessDataPackets prepends it to the
    ''' next buffer and clears it once merged.
    ''' </summary>
    Dim cfdBytes() As Byte = {}
    ''' <summary>
    ''' The file name is fixed once, when the module loads, so a session running past midnight keeps
    ''' writing to the first day's file.
    ''' </summary>
    Dim m_oLog As New ClassLibrary.clsWriteLog((Application.StartupPath & "\logs\ClientBC" & Now.ToString("yyyyMMdd") & ".txt"))

    Private Sub g_objBC_evtWriteLog(ByVal sLog As String) Handles g_objBC.evtWriteLog
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objBC_OnError(ByVal ex As Exception, ByVal AuxMsg As String) Handles g_objBC.OnError
        Try
            ' While a reconnect cycle is running, a failed attempt only schedules the next try.
            ' Otherwise the error is logged and the client is replaced by a new instance. Because
            ' g_objBC is a WithEvents field, assigning it moves these Handles bindings to the new
            ' object.
            If m_bReconnecting Then
                TryReconnect()
            Else
                ErrorLogNew(ex, AuxMsg)
                g_objBC = New ClientServer.clsClient
                OnBCDisconnect()
            End If
        Catch ex1 As Exception
            ErrorLog(ex1)
        End Try
    End Sub

    Private Sub g_objRBC_SocketConnected() Handles g_objBC.SocketConnected
        Try
            ' These client options are set on every connect, before OnBCConnect runs, so a freshly
            ' recreated client gets the same settings.
            g_objBC.XtremServer = True
            g_objBC.SendCompressedPacketToServer = True
            g_objBC.PerformDnld = False
            OnBCConnect()
            ' A successful reconnect ends the cycle. The counter is reset, automatic reconnect is
            ' re-armed for the next disconnect, and the timer is unhooked, stopped and dropped so
            ' that a later cycle builds a new one.
            If m_bReconnecting Then
                m_bReconnecting = False
                m_iAttemptNo = 0
                gblPref.AutoReconnectBC = True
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

    Private Sub g_objBC_ServerSocketNotAvailable() Handles g_objBC.ServerSocketNotAvailable
        Try
            g_objBC = New ClientServer.clsClient
            OnBCDisconnect()


            Dim sStr As String = "Broadcast Server not available. Could not establish connection"
            ' The pop-up appears only when a manual connect fails. During a reconnect cycle only
            ' the status message is written, and TryReconnect schedules the next try.
            If Not m_bReconnecting Then g_objMDINeutrino.PopUpMsg(sStr, MsgBoxStyle.OkOnly, Nothing)
            g_objMDINeutrino.WriteSysMsg(sStr, True, False)
            TryReconnect()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub TryReconnect()
        Try
            ' The first failure creates the timer with a 6-second wait, and later failures reuse
            ' it. With AutoReset False each schedule fires once. The tick handler then calls
            ' Connect2BC, and a failure of that call comes back here.
            If m_bReconnecting Then
                If m_Timer Is Nothing Then
                    m_Timer = New System.Timers.Timer
                    AddHandler m_Timer.Elapsed, AddressOf OnAutoRecTimer
                    m_Timer.Interval = 6000
                    m_Timer.AutoReset = False
                    m_Timer.Enabled = True
                    m_Timer.Start()
                Else
                    ' Every tenth attempt waits a minute instead of 6 seconds. For example, a
                    ' disconnect sets the attempt to 1 and the first failure creates the timer;
                    ' ticks raise the count to 2 through 9, each after a 6 s wait; when attempt 10
                    ' fails, 10 Mod 10 = 0 gives 60 s; attempts 11 to 19 return to 6 s.
                    If m_iAttemptNo Mod 10 = 0 Then
                        m_Timer.Interval = 60000
                        g_objMDINeutrino.WriteSysMsg("Unable to connect Broadcast Server. One minute timeout", False, False)
                    Else
                        m_Timer.Interval = 6000
                    End If
                    ' Stopping and re-enabling the timer restarts its countdown, so the new
                    ' interval is measured from now.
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

    Private Sub g_objBC_SocketDisconnected() Handles g_objBC.SocketDisconnected
        Try

            g_objBC = New ClientServer.clsClient
            OnBCDisconnect()

            ' Only a disconnect with automatic reconnect enabled starts a cycle. The preference is
            ' cleared so that later failures in the cycle don't start another one, and it is set
            ' again on success.
            If gblPref.AutoReconnectBC Then
                gblPref.AutoReconnectBC = False
                m_bReconnecting = True
                m_iAttemptNo = 1
                g_objMDINeutrino.WriteSysMsg("Reconnecting Broadcast Server ...", True, False)
                gblVar.ReConnectBC = True
                Connect2BC()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This runs on a thread-pool thread because the timer has no synchronizing object. Each tick
    ''' counts one attempt and reconnects.
    ''' </summary>
    Private Sub OnAutoRecTimer(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            m_iAttemptNo += 1
            g_objMDINeutrino.WriteSysMsg("Reconnecting Broadcast Server ...", False, False)
            gblVar.ReConnectBC = True
            Connect2BC()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objBC_SocketDataArrival(ByVal BytesRecd() As Byte) Handles g_objBC.SocketDataArrival
        Try
            ProcessDataPackets(BytesRecd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objBC_DataSent(ByVal BytesSent() As Byte) Handles g_objBC.DataSent
        Try
            ' The sent buffer begins with the MSG_HEADER built by SendMsg2BC, so its code names
            ' the request in the log.
            Dim hdr As ClientServer.MSG_HEADER = GetMsgHdr(BytesSent)
            UpdateLogFile(eServer.BroadCastServer, "Request sent to Broadcast Server for " & CType(hdr.MsgCd, MessageCodes).ToString & ". " & BytesSent.Length & " bytes sent.")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ProcessDataPackets(ByVal BytesRecd() As Byte)
        Try

            Dim Bytes() As Byte = BytesRecd

            ' Any leftover partial frame is prepended, so a frame split across two arrivals is
            ' parsed as one.
            If cfdBytes.Length > 0 Then
                BytesRecd = AddUp(cfdBytes, BytesRecd)
                cfdBytes = New Byte() {}
            End If

' Each check below that fails stores the whole buffer in cfdBytes and waits for more bytes. A
' frame is a MSG_HEADERCOMP followed by MsgCompLen bytes. For example, with a compressed-header
' size C and MsgCompLen 100, at least C + 100 bytes must be present.
top:

            Dim iCompHdrSize As Integer = Runtime.InteropServices.Marshal.SizeOf(GetType(MSG_HEADERCOMP))
            If BytesRecd.Length < iCompHdrSize Then
                cfdBytes = BytesRecd
                Exit Sub
            End If

            Dim iHdrSize As Integer = Runtime.InteropServices.Marshal.SizeOf(GetType(MSG_HEADER))
            ' Room for the inner MSG_HEADER is also required before the compressed header is read.
            If BytesRecd.Length < iCompHdrSize + iHdrSize Then
                cfdBytes = BytesRecd
                Exit Sub
            End If

            Dim cfHdr = GetCompHdr(BytesRecd)

            If BytesRecd.Length < cfHdr.MsgCompLen + iCompHdrSize Then
                cfdBytes = BytesRecd
                Exit Sub
            End If

            Dim bytes2Proc() As Byte
            ' The frame is decoded into bytes that begin with a MSG_HEADER. If the result is
            ' Nothing, processing ends without buffering anything.
            bytes2Proc = GetBytes2Process(BytesRecd, cfHdr, GetOSVersion())
            If bytes2Proc Is Nothing Then
                Exit Sub
            End If

            Dim hdr As ClientServer.MSG_HEADER = GetMsgHdr(bytes2Proc)

            Dim B2ProcessFinal() As Byte
            ' The payload is everything after the inner header. Its size comes from iHdrSize and
            ' the copy starts at SizeOf(hdr), which is the same structure size.
            ReDim B2ProcessFinal(bytes2Proc.Length - iHdrSize - 1)

            Array.Copy(bytes2Proc, Runtime.InteropServices.Marshal.SizeOf(hdr), B2ProcessFinal, 0, B2ProcessFinal.Length)

            ProcessBytesRecd(B2ProcessFinal, CType(hdr.MsgCd, MessageCodes))

            If BytesRecd.Length > 0 Then GoTo top

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessBytesRecd(ByVal Bytes2Process() As Byte, ByVal MsgCd As GalneVex.Custom.MessageCodes)
        Try
            ' Each code goes to its own handler. Only the VMU codes are queued to the thread pool;
            ' all others run on the calling thread. Vol_F and Vol_RT are matched and ignored,
            ' codes 389 and 391 are matched by raw value, and any unlisted code goes to
            ' ProcessBytesRecdCommon.
            Select Case MsgCd
                Case MessageCodes.VMU_F, MessageCodes.VMU_RT
                    Threading.ThreadPool.QueueUserWorkItem(AddressOf mdlResponsesBC.ProcessMW_F, Bytes2Process)

                Case MessageCodes.TLU_RT
                    ProcessTouchLine(Bytes2Process)

                Case MessageCodes.BO_F, MessageCodes.BO_RT
                    mdlResponsesBC.ProcessBidOffer(Bytes2Process)

                Case MessageCodes.BestBidOff
                    mdlResponsesBC.ProcessBestBidOffer(Bytes2Process)

                Case MessageCodes.SpdMW
                    mdlResponsesBC.ProcessSpdMW(Bytes2Process)

                Case MessageCodes.SpdMD
                    mdlResponsesBC.ProcessSpdMD(Bytes2Process)

                Case MessageCodes.SpdBestBO
                    mdlResponsesBC.ProcessSpdBestBO(Bytes2Process)

                Case MessageCodes.OI_F, MessageCodes.OI_RT, MessageCodes.OpenInt
                    mdlResponsesBC.ProcessOI(Bytes2Process)

                Case MessageCodes.Indices
                    mdlResponsesBC.ProcessIndices(Bytes2Process)

                Case MessageCodes.Index
                    mdlResponsesBC.ProcessIndex(Bytes2Process)

                Case MessageCodes.IndicesBCast
                    mdlResponsesBC.ProcessIndicesBCast(Bytes2Process)


                Case MessageCodes.ADS_F, MessageCodes.ADST
                    mdlResponsesBC.ProcessADS(Bytes2Process)

                Case MessageCodes.TopTrd
                    mdlResponsesBC.ProcessTopTraded(Bytes2Process)
                Case MessageCodes.TopGnr
                    mdlResponsesBC.ProcessTopGainer(Bytes2Process)
                Case MessageCodes.TopLsr
                    mdlResponsesBC.ProcessTopLoser(Bytes2Process)

                Case MessageCodes.Vol_F, MessageCodes.Vol_RT

                Case MessageCodes.ExGM_F
                    mdlResponsesBC.ProcessExchGenMsg(Bytes2Process)

                Case MessageCodes.UserMsgs
                    mdlResponsesBC.ProcessUserMsgResponse(Bytes2Process, MsgCd)

                Case MessageCodes.HOF_RT_Rep
                    mdlResponsesBC.ProcessHOMsg(Bytes2Process, MsgCd)

                Case CType(389, MessageCodes), MessageCodes.ExchMessage, MessageCodes.ExchMsgs
                    mdlResponsesBC.ProcessExchMsg(Bytes2Process)

                Case CType(391, MessageCodes)
                    mdlResponsesBC.ProcessAllHOMsgResponse(Bytes2Process)

                Case MessageCodes.ICEXWQ
                    mdlResponsesBC.ProcessICEXWQ(Bytes2Process)
                Case MessageCodes.MktStatus
                    mdlResponsesRC.ProcessMarketStatus(Bytes2Process)
                Case MessageCodes.MarketStatusBC
                    mdlResponsesRC.ProcessMarketStatus(Bytes2Process)
                Case MessageCodes.BackTest
                    mdlResponsesBC.ProcessBackTest(Bytes2Process)
                Case MessageCodes.EODBackFill
                    mdlResponsesBC.ProcessEoD(Bytes2Process)

                Case MessageCodes.PivotWatch
                    mdlResponsesBC.ProcessPivotWatch(Bytes2Process)

                Case MessageCodes.xDARTEvent
                    mdlResponsesBC.ProcessxDARTEvent(Bytes2Process)

                Case MessageCodes.MktCloseStats
                    mdlResponsesBC.ProcessMktCloseStats(Bytes2Process)

                Case MessageCodes.ContSpecUM
                    mdlResponsesRC.ProcessContSpecUM(Bytes2Process, MsgCd)

                Case MessageCodes.SpdComp
                    mdlResponsesBC.ProcessSpdComp(Bytes2Process)

                Case Else
                    ProcessBytesRecdCommon(Bytes2Process, MsgCd)
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub



    Public Function SendMsg2BC(ByVal DataPayLoad() As Byte, ByVal MsgCode As GalneVex.Custom.MessageCodes, Optional ByVal bCompress As Boolean = True) As Boolean
        Try
            Dim objMsgHdr As New ClientServer.MSG_HEADER

            objMsgHdr.MsgCd = MsgCode
            ' MsgLen counts the header plus the payload, so a 20-byte payload with a header of
            ' size H gives 20 + H.
            objMsgHdr.MsgLen = DataPayLoad.Length + Runtime.InteropServices.Marshal.SizeOf(objMsgHdr)

            Dim bytes() As Byte = AddUp(Struct2Bytes(objMsgHdr), DataPayLoad)

            ' The result of SendFromQueue is returned as is. A failure is also logged, and an
            ' exception returns False.
            Dim bRetVal As Boolean = g_objBC.SendFromQueue(bytes)

            If bRetVal = False Then
                UpdateLogFile(eServer.BroadCastServer, MsgCode.ToString & "- Failed to send Data to Server. " & bytes.Length & " bytes send failed")
            End If

            SendMsg2BC = bRetVal

        Catch ex As Exception
            ErrorLog(ex)
            SendMsg2BC = False
        End Try

    End Function

    ''' <summary>
    ''' Packets the client has already framed arrive here with their code and skip
    ''' ProcessDataPackets.
    ''' </summary>
    Private Sub g_objBC_ProcessDataPacket(ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort) Handles g_objBC.ProcessDataPacket
        Try
            ProcessBytesRecd(Bytes2Process, CType(MsgCd, MessageCodes))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Module
