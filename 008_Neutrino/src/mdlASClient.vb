' Connects the client to the authentication server through a single event-driven socket object and
' handles the replies. Inbound bytes go from the data-arrival event through packet reassembly and
' decompression to a dispatcher keyed on message code, which updates the login form, broker rights
' and other client state. Outbound messages are framed by SendData2AS, and the sent event logs
' each one. The connected event starts the handshake: a session key is sent, the server's key
' request triggers the login request, and the login response goes to the login form. The same
' object also raises auto-update progress and restart events.
Imports System.Runtime.InteropServices
Imports GalneVex.Constants
Imports GalneVex.Custom
Imports GalneVex
Imports ClientServer
Imports System.Threading
Imports ClassLibrary
Imports System.Security.Cryptography

Public Module mdlASClient
    ''' <summary>
    ''' WithEvents lets the Handles clauses below follow whatever instance is stored here, so
    ''' replacing it after an error or a failed connection rewires every handler to the fresh
    ''' client.
    ''' </summary>
    Public WithEvents g_objAuthServ As New clsClient
    ''' <summary>
    ''' Holds the unprocessed tail of a previous arrival so that a frame split across socket reads
    ''' can be joined with the next chunk.
    ''' </summary>
    Private cfdBytes() As Byte
    ''' <summary>
    ''' The date is part of the file name and is computed once when the module initialises, so one
    ''' session writes to a single log file even past midnight.
    ''' </summary>
    Private m_oLog As clsWriteLog = New clsWriteLog(Application.StartupPath & "\logs\ClientAS" & Now.ToString("yyyyMMdd") & ".txt")
    Private m_ASBytes As New clsWriteBytes(Application.StartupPath & "\logs\" & Now.ToString("yyMMdd") & "\ASBytes.bin", False)

#Region "Authentication Server"

    Private Sub g_objAuthServ_evtWriteLog(ByVal sLog As String) Handles g_objAuthServ.evtWriteLog
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub g_objAuthServ_OnError(ByVal ex As System.Exception, ByVal AuxMsg As String) Handles g_objAuthServ.OnError
        Try
            ' Both conditions must hold before the message and the re-enabling of the login
            ' controls are skipped; any other error is shown and unlocks the login form.
            If Not (ex.Message.StartsWith("Cannot access a disposed object") AndAlso Err.Number = 5) Then
                Dim sMsg As String = ex.ToString
                g_objMDINeutrino.WriteSysMsg(sMsg, True, True)
                g_objFrmLogin.ChangeControlsState(True)
            End If
            ' Runs for every error, so the next connection attempt starts on a new client object.
            g_objAuthServ = New clsClient
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    Private Sub g_objAuthServ_SocketConnected() Handles g_objAuthServ.SocketConnected
        Try
            ' A short pause before the first send after the connection comes up.
            System.Threading.Thread.Sleep(100)
            ' The flag is cleared before the dialog opens so that a later connection goes through
            ' the normal session-key handshake.
            If gblVar.ForgotPwd Then
                gblVar.ForgotPwd = False
                g_objMDINeutrino.ShowForgotPwd()
            Else
                SendSessionKey()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objAuthServ_ServerSocketNotAvailable() Handles g_objAuthServ.ServerSocketNotAvailable
        Try
            g_objAuthServ = New clsClient
            Dim sMsg As String = "Authentication Server not available at " & gblVar.Auth_IP & " on Port " & gblVar.IntPort & ". Could not establish connection"
            g_objMDINeutrino.PopUpMsg(sMsg)
            g_objMDINeutrino.WriteSysMsg(sMsg, True, True)
            ' Clearing the user ID and re-enabling the controls lets the user try to log in again.
            gblVar.UserID = ""
            g_objFrmLogin.ChangeControlsState(True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objAuthServ_SocketDisconnected() Handles g_objAuthServ.SocketDisconnected
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Private Sub g_objAuthServ_SocketDataArrival(ByVal BytesRecd() As Byte) Handles g_objAuthServ.SocketDataArrival
        Try
            ProcessDataPackets(BytesRecd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objAuthServ_DataSent(ByVal BytesSent() As Byte) Handles g_objAuthServ.DataSent
        Try
            Dim MsgHdr As MSG_HEADER = GetMsgHdr(BytesSent)
            ' Only the disconnect request closes the socket, and only after it has actually gone
            ' out, so the server receives it before the link drops.
            If MsgHdr.MsgCd = MessageCodes.ClientDisconnectRequest Then
                g_objAuthServ.Disconnect("Unknown Reason")
            Else
                If MsgHdr.MsgCd = MessageCodes.ForgotPwdRequest Then
                    MsgBox("Request for New Password sent to Server")
                End If
            End If 'MsgCd
            ' The numeric code is cast back to the enum so that the log shows its name rather than
            ' a number.
            UpdateLogFile(GalneVex.Custom.eServer.AuthServ, "Request sent to Authentication Server for " & CType(MsgHdr.MsgCd, GalneVex.Custom.MessageCodes).ToString() & ". " & BytesSent.Length & " bytes sent.")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ProcessDataPackets(ByVal BytesRecd() As Byte)
        Try
            Dim Org() As Byte = BytesRecd
            If cfdBytes Is Nothing Then cfdBytes = New Byte() {}
            ' A leftover tail is placed in front of the new bytes and the buffer is emptied, so
            ' each byte is reassembled once.
            If cfdBytes.Length > 0 Then ' Means first packet was not complete
                BytesRecd = AddUp(cfdBytes, BytesRecd)
                cfdBytes = New Byte() {}
            End If
            ' Each exit below that stores BytesRecd in cfdBytes waits for more data; the two exits
            ' after decompression discard the bytes instead.
            Do Until BytesRecd.Length <= 0
                Dim LenCompHdr As Integer = Marshal.SizeOf(GetType(MSG_HEADERCOMP))
                If BytesRecd.Length < LenCompHdr Then ' Just in case size of MsgHeader has changed
                    cfdBytes = BytesRecd
                    Exit Do
                End If
                Dim LenMsgHdr As Integer = Marshal.SizeOf(GetType(MSG_HEADER))
                If BytesRecd.Length < LenCompHdr + LenMsgHdr Then
                    cfdBytes = BytesRecd
                    Exit Do
                End If
                Dim CompMsgHdr As MSG_HEADERCOMP = GetCompHdr(BytesRecd)
                ' A frame is complete only when the compression header and MsgCompLen payload
                ' bytes are all present; with an 8-byte header and MsgCompLen 100, 60 received
                ' bytes are kept for the next read and 108 are enough to proceed.
                If BytesRecd.Length < CompMsgHdr.MsgCompLen + LenCompHdr Then
                    cfdBytes = BytesRecd
                    Exit Do
                End If
                ' Returns the decompressed message, which starts with a MSG_HEADER; the OS version
                ' is passed so the helper can pick how to decode.
                Dim ActualBytes As Byte() = GetBytes2Process(BytesRecd, CompMsgHdr, GetOSVersion)
                If ActualBytes Is Nothing OrElse ActualBytes.Length < LenMsgHdr Then
                    Exit Do
                End If
                Dim MsgHdr As MSG_HEADER = GetMsgHdr(ActualBytes)
                ' MsgLen counts the header itself, so a value below the header size or above the
                ' decompressed length is treated as corrupt and ends processing.
                If MsgHdr.MsgLen < LenMsgHdr OrElse MsgHdr.MsgLen > ActualBytes.Length Then
                    Exit Do
                End If
                ' The upper bound gives an array of MsgLen minus the header size; for MsgLen 40
                ' and a 12-byte header, 28 payload bytes are copied from offset 12, and MsgLen
                ' equal to the header size gives an empty payload.
                Dim Bytes2Process(MsgHdr.MsgLen - LenMsgHdr - 1) As Byte
                Array.Copy(ActualBytes, LenMsgHdr, Bytes2Process, 0, Bytes2Process.Length)
                ProcessBytesRecd(Bytes2Process, MsgHdr.MsgCd)
            Loop
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ProcessBytesRecd(ByVal Bytes2Process As Byte(), ByVal MsgCd As GalneVex.Custom.MessageCodes)
        Try
            Select Case MsgCd
                Case GalneVex.Custom.MessageCodes.RespMsg
                    ProcessRespMsg(Bytes2Process)
                Case GalneVex.Custom.MessageCodes.RequestBrokerPublicKey
                    ProcessBrokerPublicKeyResp(Bytes2Process)
                Case MessageCodes.AuthSessionKeyRequested
                    ' The server's key request is the cue for the second handshake step, sending
                    ' the login credentials.
                    SendLoginRequest()
                Case MessageCodes.AuthClientLoginResponse
                    Dim resp As New ClientLoginResponse
                    resp = CType(Bytes2Struct(Bytes2Process, resp.GetType), ClientLoginResponse)
                    If Not (g_objFrmLogin Is Nothing) Then g_objFrmLogin.OnLoginResponse(resp)
                Case GalneVex.Custom.MessageCodes.BrokerRights
                    gBrokerRights = CType(Bytes2Struct(Bytes2Process, gBrokerRights.GetType), GalneVex.Custom.BrokerRights)
                    ' Zero-valued rights fields are replaced with defaults: ToArgb 0 is
                    ' transparent black, which would make the colour scheme invisible.
                    If gBrokerRights.ColorScheme.ToArgb = 0 Then gBrokerRights.ColorScheme = Color.Black
                    If gBrokerRights.MaxCMSingleOrdVal = 0 Then gBrokerRights.MaxCMSingleOrdVal = 100000000
                    If gBrokerRights.MaxCMSingleOrdQty = 0 Then gBrokerRights.MaxCMSingleOrdQty = 1000000
                Case MessageCodes.MapClientToBranch
                    ProcessMappedClientsResponse(Bytes2Process)
                Case GalneVex.Custom.MessageCodes.GeneralError
                    Dim GenErrResp As New GeneralError
                    GenErrResp = CType(Bytes2Struct(Bytes2Process, GenErrResp.GetType), GeneralError)
                    g_objMDINeutrino.PopUpMsg(GenErrResp.Msg)
                    g_objMDINeutrino.ShowMsg(GenErrResp.Msg, eMsgType.SysMsg, True)
                    ' Only an authentication failure unlocks the login controls; other server
                    ' errors are just displayed.
                    If GenErrResp.ErrNo = ErrorCodes.UserAuthenticationFailed Then
                        g_objFrmLogin.ChangeControlsState(True)
                    End If
                Case GalneVex.Custom.MessageCodes.ForgotPwdResponse
                    Dim Resp As New RespMsg
                    Resp = CType(Bytes2Struct(Bytes2Process, Resp.GetType), RespMsg)
                    g_objMDINeutrino.PopUpMsg(Resp.Msg)
                    g_objMDINeutrino.ShowMsg(Resp.Msg, eMsgType.SysMsg, True)
                Case GalneVex.Custom.MessageCodes.MapRightsInfo
                    ProcessBrokerRightslnks(Bytes2Process)
                Case MessageCodes.MsgMgnSumm
                    ProcessMgnSumm1(Bytes2Process)
                Case MessageCodes.NseMktStatistics
                    ProcessMktCalls(Bytes2Process)
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepends a MSG_HEADER whose MsgLen covers header plus payload, so a 100-byte payload with a
    ''' 12-byte header is sent as MsgLen 112. Returns False and logs when queuing fails or an
    ''' exception occurs.
    ''' </summary>
    Public Function SendData2AS(ByVal oData2Send As Byte(), ByVal MsgCode As GalneVex.Custom.MessageCodes) As Boolean
        Try
            Dim MsgHdr As New MSG_HEADER
            MsgHdr.MsgCd = MsgCode
            MsgHdr.MsgLen = oData2Send.Length + Marshal.SizeOf(MsgHdr)
            Dim Bytes As Byte() = AddUp(Struct2Bytes(MsgHdr), oData2Send)
            Dim Success As Boolean = g_objAuthServ.SendFromQueue(Bytes)

            If Not Success Then
                UpdateLogFile(eServer.AuthServ, MsgCode.ToString & "- Failed to send Data to Server. " & Bytes.Length & " bytes send failed")
            End If

            Return Success

        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

#End Region

#Region "AutoUpdater"

    ''' <summary>
    ''' Packets delivered already split by the client skip ProcessDataPackets; here MsgLen is set to
    ''' the payload length alone, and the header and payload are appended to the byte log before the
    ''' normal dispatcher runs.
    ''' </summary>
    Private Sub g_objAuthServ_ProcessDataPacket(ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort) Handles g_objAuthServ.ProcessDataPacket
        Dim MsgHdr As New MSG_HEADER
        MsgHdr.MsgLen = Bytes2Process.Length
        MsgHdr.MsgCd = MsgCd
        Dim Bytes() As Byte = Struct2Bytes(MsgHdr)
        m_ASBytes.Add(Bytes)
        m_ASBytes.Add(Bytes2Process)
        ProcessBytesRecd(Bytes2Process, MsgCd)
    End Sub

    Private Sub g_objAuthServ_RestartApp() Handles g_objAuthServ.RestartApp
        Try
            ' The final-update notice is shown only while the progress form exists and has not
            ' been disposed.
            If Not (g_oFrmProg Is Nothing OrElse g_oFrmProg.IsDisposed) Then g_oFrmProg.ShowFinalUpdate()

            ' Setting ConfirmedExit first lets the main form close without asking the user again.
            g_objMDINeutrino.ConfirmedExit = True
            g_objMDINeutrino.ShowMsg("New version downloaded. Application will shut down now" & vbCrLf & "Please restart Application after that", eMsgType.SysMsg, True, True)
            ApplicationClose()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objAuthServ_ShowProgress(ByVal sFileName As String, ByVal iMax As Integer, ByVal iVal As Integer) Handles g_objAuthServ.ShowProgress
        Try
            ' The progress form is shown before updating it, so g_oFrmProg is expected to exist
            ' after ShowPrg returns.
            g_objMDINeutrino.ShowPrg()
            g_oFrmProg.ShowProg(sFileName, iMax, iVal)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Module
