Imports ClassLibrary
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

''' <summary>
''' Login window, an MDI child opened at start-up. It asks for the user ID, password and PAN,
''' connects to the authentication server and, on a successful login response, takes the
''' server addresses and permissions into gblVar and opens the session.
''' </summary>
Public Class frmLogin
    ' config.cfg keys for the authentication server; the port key is optional.
    Private Const cSERVERPUBLICIP As String = "SERVERPUBLICIP"
    Private Const cSERVERLOCALIP As String = "SERVERLOCALIP"
    Private Const cSERVERPORT As String = "SERVERPORT"
    Private Const cDEFAULTPORT As Integer = 9000

    Private Delegate Sub dgOnLoginResponse(ByVal resp As ClientLoginResponse)
    Private Delegate Sub dgChangeControlsState(ByVal bEnable As Boolean)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
    End Sub

    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            txtUserID.Text = gblVar.UserID
            lblStatus.Text = ""
            ChangeControlsState(True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmLogin_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            If txtUserID.Text.Length > 0 Then txtPassword.Focus() Else txtUserID.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the entry fields while no login is in progress; disables them while the
    ''' authentication server is being asked.
    ''' </summary>
    Public Sub ChangeControlsState(ByVal bEnable As Boolean)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgChangeControlsState(AddressOf ChangeControlsState), bEnable)
                Exit Sub
            End If
            txtUserID.Enabled = bEnable
            txtPassword.Enabled = bEnable
            txtPAN.Enabled = bEnable
            btnLogin.Enabled = bEnable
            lnkFgtPwd.Enabled = bEnable
            Me.Cursor = If(bEnable, Cursors.Default, Cursors.WaitCursor)
            If bEnable Then
                If lblStatus.Text = "Connecting..." Then lblStatus.Text = ""
            Else
                lblStatus.Text = "Connecting..."
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        Try
            If txtUserID.Text.Trim.Length = 0 Then
                lblStatus.Text = "Enter the User ID"
                txtUserID.Focus()
                Exit Sub
            End If
            If txtPassword.Text.Length = 0 Then
                lblStatus.Text = "Enter the Password"
                txtPassword.Focus()
                Exit Sub
            End If

            gblVar.UserID = txtUserID.Text.Trim
            gblVar.Password = txtPassword.Text
            gblVar.PANNo = txtPAN.Text.Trim
            gblVar.ForgotPwd = False
            ConnectAuthServer()
        Catch ex As Exception
            ErrorLog(ex)
            ChangeControlsState(True)
        End Try
    End Sub

    ''' <summary>
    ''' The forgotten-password path: the next connect to the authentication server opens
    ''' frmFgtPwd (g_objAuthServ_SocketConnected) instead of sending the session key.
    ''' </summary>
    Private Sub lnkFgtPwd_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkFgtPwd.LinkClicked
        Try
            gblVar.UserID = txtUserID.Text.Trim
            If g_objAuthServ.IsConnected Then
                g_objMDINeutrino.ShowForgotPwd()
            Else
                gblVar.ForgotPwd = True
                ConnectAuthServer()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ConnectAuthServer()
        ReadAuthServer()
        If gblVar.LocalIP Is Nothing OrElse gblVar.LocalIP.Length = 0 Then gblVar.LocalIP = GetLocalIP()
        ChangeControlsState(False)
        If g_objAuthServ.IsConnected Then
            ' Already connected (a second attempt after a failed login): start over with the key.
            SendSessionKey()
        ElseIf Not g_objAuthServ.Connect(gblVar.Auth_IP, gblVar.IntPort, True, False, True, True) Then
            lblStatus.Text = "Could not connect to " & gblVar.Auth_IP & ":" & gblVar.IntPort
            ChangeControlsState(True)
        End If
    End Sub

    ''' <summary>
    ''' Authentication server address from config.cfg: SERVERPUBLICIP, else SERVERLOCALIP, else
    ''' 127.0.0.1; the port from SERVERPORT, else 9000.
    ''' </summary>
    Private Sub ReadAuthServer()
        Dim sIP As String = "", sPort As String = ""
        Try
            Dim oCfg As New clsPersistValues("config.cfg")
            sIP = oCfg.ReadValue(cSERVERPUBLICIP) & ""
            If sIP.Trim.Length = 0 Then sIP = oCfg.ReadValue(cSERVERLOCALIP) & ""
            sPort = oCfg.ReadValue(cSERVERPORT) & ""
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        If sIP.Trim.Length = 0 Then sIP = "127.0.0.1"
        gblVar.Auth_IP = sIP.Trim
        gblVar.IntPort = If(IsNumeric(sPort), CInt(sPort), cDEFAULTPORT)
    End Sub

    ''' <summary>
    ''' Called by the authentication-server reader thread with the login reply.
    ''' </summary>
    Public Sub OnLoginResponse(ByVal resp As ClientLoginResponse)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnLoginResponse(AddressOf OnLoginResponse), resp)
                Exit Sub
            End If

            If Not resp.Success Then
                gblVar.AppLoginStatus = False
                lblStatus.Text = resp.Msg
                g_objMDINeutrino.WriteSysMsg("Login failed: " & resp.Msg, True, False)
                ChangeControlsState(True)
                txtPassword.SelectAll()
                txtPassword.Focus()
                Exit Sub
            End If

            With gblVar
                .ClientName = resp.ClientName
                ' The logged-in code is the client the orders go for until another is chosen.
                .ClientCode = resp.ClientCode
                .ClCdForOrder = .ClientCode
                .RCH_IP = resp.RCH_IP
                .BCH_IP = resp.BCH_IP
                .IntPort = resp.IntPort
                .BCastPort = resp.BCastPort
                .Seg4Trading = resp.Seg4Trading
                .Seg4Viewing = resp.Seg4Viewing
                .ClientType = resp.ClientType
                If resp.MaxScripsInMW > 0 Then .MaxMWScrips = resp.MaxScripsInMW
                If Not .UserInfo Is Nothing Then
                    For i As Integer = 0 To Math.Min(.UserInfo.Length, 18) - 1
                        .UserInfo(i).UserInfo = resp.UserInfo(CType(i, ExchSegment))
                        .UserInfo(i).TerminalID = resp.TerminalID(CType(i, ExchSegment))
                    Next
                End If
                .isTMDefined = IsSet(resp.IsTMDefined)
                .isTM = IsSet(resp.IsTM)
                .isIDBound = IsSet(resp.IsIDBound)
                g_sLoginRestriction = resp.Msg
                .AdvCharting = resp.AdvCharting
                .AdvTerminal = resp.AdvTerminal
                .RunAlgo = resp.RunAlgo
                .ATSMode = resp.ATSMode
                .AppLoginStatus = True
            End With
            frmTransPwd.TransPwd = resp.TransPwd

            g_objMDINeutrino.WriteSysMsg("Logged in as " & gblVar.UserID & If(resp.ClientName.Length > 0, " (" & resp.ClientName & ")", "") & _
                ". Last login " & resp.LastLogin.ToString("dd-MMM-yyyy HH:mm:ss") & " from " & resp.LastLoginIP, True, False)

            ' The authentication server's job is done: DataSent closes the socket once this goes.
            Dim stDisc As New GalneVex.Custom.ClientCode
            stDisc.ClientCode = gblVar.UserID
            SendData2AS(Struct2Bytes(stDisc), MessageCodes.ClientDisconnectRequest)

            ' The user's saved preferences replace the defaults before the servers and windows use them
            ' (the last login's preferences window is disposed here, not left to the finalizer).
            If g_objFrmPref IsNot Nothing Then g_objFrmPref.Dispose()
            g_objFrmPref = New frmPreferences
            g_objFrmPref.ReadNAssignGblPref()

            Connect2RC()
            Connect2BC()

            With g_objMDINeutrino
                .ChangeMDIMenuStatus(True)
                .onLoginDone()
                .AssignMenuPermissions()
                .CreateMDIForm()
            End With

            Me.Close()

            ' A reset by the administrator forces a new password before the trusted-machine check,
            ' which then follows the change (frmChgPwd.ShowTMForm).
            If IsSet(resp.AdminPwdReset) Then
                g_objFrmChgPwd = New frmChgPwd(New Rectangle(0, 0, 0, 0))
                g_objFrmChgPwd.ChangeRequired = True
                g_objFrmChgPwd.ShowTMForm = True
                g_objMDINeutrino.AddOwnedForm(g_objFrmChgPwd)
                g_objFrmChgPwd.ShowDialog()
            Else
                CheckTrustedMachine()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One-byte flags of the login reply: "Y", "1" or the byte 1 mean set.
    ''' </summary>
    Private Function IsSet(ByVal sFlag As String) As Boolean
        Return sFlag = "Y" OrElse sFlag = "y" OrElse sFlag = "1" OrElse sFlag = Chr(1)
    End Function

End Class
