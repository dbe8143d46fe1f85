Imports ClassLibrary
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

''' <summary>
''' Changes the login password or, with TransPwd set, the transaction password. With
''' ChangeRequired the form cannot be left until the change succeeds (a reset by the
''' administrator, or a change forced by the server).
''' </summary>
Public Class frmChgPwd
    Private m_bTransPwd As Boolean
    Private m_bChangeRequired As Boolean
    Private m_bShowTMForm As Boolean
    Private m_bChanged As Boolean
    Private m_sNewPwd As String = ""

    Private Delegate Sub dgOnResponse(ByVal stResp As ClientPwdChgResponse)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
    End Sub

    ''' <summary>
    ''' True: change the transaction password (message TransPwdChg) instead of the login one.
    ''' </summary>
    Public Property TransPwd() As Boolean
        Get
            Return m_bTransPwd
        End Get
        Set(ByVal value As Boolean)
            m_bTransPwd = value
            Me.Text = If(value, "Change Transaction Password", "Change Password")
        End Set
    End Property

    Public Property ChangeRequired() As Boolean
        Get
            Return m_bChangeRequired
        End Get
        Set(ByVal value As Boolean)
            m_bChangeRequired = value
            btnCancel.Enabled = Not value
        End Set
    End Property

    ''' <summary>
    ''' True: the trusted-machine check runs once the password is changed.
    ''' </summary>
    Public Property ShowTMForm() As Boolean
        Get
            Return m_bShowTMForm
        End Get
        Set(ByVal value As Boolean)
            m_bShowTMForm = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            lblMsg.Text = ""
            If txtOldPwd.Text.Length = 0 Then
                lblMsg.Text = "Enter the old password"
                txtOldPwd.Focus()
                Exit Sub
            End If
            If txtNewPwd.Text <> txtConfirmPwd.Text Then
                lblMsg.Text = "New and confirmed passwords differ"
                txtConfirmPwd.SelectAll()
                txtConfirmPwd.Focus()
                Exit Sub
            End If

            Dim stReq As New ClientPwdChgRequest
            With stReq
                .ClientCode = gblVar.UserID
                .OldPassword = GetMD5Hash(txtOldPwd.Text)
                .NewPassword = GetMD5Hash(txtNewPwd.Text)
                .LocalIP = If(gblVar.LocalIP Is Nothing OrElse gblVar.LocalIP.Length = 0, "0.0.0.0", gblVar.LocalIP)
                .PublicIP = If(gblVar.PublicIP Is Nothing OrElse gblVar.PublicIP.Length = 0, "0.0.0.0", gblVar.PublicIP)
                .HDSerialNumber = gblVar.HDDSrNo & ""
                .MACAddress = gblVar.MACAddress & ""
                .MachineID = gblVar.MachineID & ""
                .IMEINo = ""
            End With
            m_sNewPwd = txtNewPwd.Text
            If SendMsg2RC(Struct2Bytes(stReq), If(m_bTransPwd, MessageCodes.TransPwdChg, MessageCodes.PwdChg)) Then
                btnOK.Enabled = False
                lblMsg.Text = "Request sent. Please wait..."
            Else
                lblMsg.Text = "Could not send the request"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reply to a login-password change.
    ''' </summary>
    Public Sub OnResponse(ByVal stResp As ClientPwdChgResponse)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnResponse(AddressOf OnResponse), stResp)
                Exit Sub
            End If
            If stResp.Success = 1 Then gblVar.Password = m_sNewPwd
            OnChgResult(stResp)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reply to a transaction-password change.
    ''' </summary>
    Public Sub OnTransPwdResponse(ByVal stResp As ClientPwdChgResponse)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnResponse(AddressOf OnTransPwdResponse), stResp)
                Exit Sub
            End If
            If stResp.Success = 1 Then
                frmTransPwd.TransPwd = GetMD5Hash(m_sNewPwd)
                g_bIsTranPwdValidated = False
            End If
            OnChgResult(stResp)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnChgResult(ByVal stResp As ClientPwdChgResponse)
        lblMsg.Text = stResp.Msg
        btnOK.Enabled = True
        If stResp.Success = 1 Then
            m_bChanged = True
            Me.Close()
            If m_bShowTMForm Then CheckTrustedMachine()
        Else
            txtOldPwd.SelectAll()
            txtOldPwd.Focus()
        End If
    End Sub

    Private Sub frmChgPwd_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A required change holds the form until it succeeds, unless the program is closing.
        If m_bChangeRequired AndAlso Not m_bChanged AndAlso Not gblVar.AppClosing AndAlso e.CloseReason = CloseReason.UserClosing Then
            lblMsg.Text = "The password must be changed to continue"
            e.Cancel = True
        End If
    End Sub

End Class
