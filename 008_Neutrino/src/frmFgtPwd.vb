Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Forgotten password: sends user ID, PAN and date of birth to the authentication server,
''' which resets the chosen password. A successful reply closes the form (ProcessRespMsg).
''' </summary>
Public Class frmFgtPwd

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

    Private Sub frmFgtPwd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            txtClientCode.Text = gblVar.UserID
            txtPAN.Text = gblVar.PANNo
            cmbPwdType.SelectedIndex = 0
            dtpDOB.MaxDate = Today
            dtpDOB.Value = Today.AddYears(-18)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Try
            If txtClientCode.Text.Trim.Length = 0 Then
                lblStatus.Text = "Enter the User ID"
                txtClientCode.Focus()
                Exit Sub
            End If
            If txtPAN.Text.Trim.Length = 0 Then
                lblStatus.Text = "Enter the PAN No."
                txtPAN.Focus()
                Exit Sub
            End If

            Dim stReq As New ForgotPwd
            stReq.ClientCode = txtClientCode.Text.Trim
            stReq.PanNo = txtPAN.Text.Trim
            stReq.DateofBirth = dtpDOB.Value.Date
            ' The list holds LoginPwd, TrxPwd and Both in the order of ePwdType from 1.
            stReq.Pwd2Reset = CType(cmbPwdType.SelectedIndex + 1, ePwdType)

            If ReqResetPwd(stReq) Then
                lblStatus.Text = "Request sent. Please wait..."
                btnSubmit.Enabled = False
            Else
                lblStatus.Text = "Could not send the request"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A refused request (ProcessRespMsg): Submit again, for a corrected entry.
    ''' </summary>
    Public Sub Refused()
        lblStatus.Text = String.Empty
        btnSubmit.Enabled = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Back to the login window, with the authentication connection closed.
    ''' </summary>
    Private Sub frmFgtPwd_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If g_objAuthServ.IsConnected Then g_objAuthServ.Disconnect("Unknown Reason")
            If Not gblVar.AppLoginStatus AndAlso Not gblVar.AppClosing Then g_objMDINeutrino.mnuFile_Login.PerformClick()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
