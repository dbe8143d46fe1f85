Imports ClassLibrary

''' <summary>
''' Lock screen shown by File > Lock or after gblPref.IdleTime idle minutes. The login
''' password unlocks it and restarts the idle check.
''' </summary>
Public Class frmUnlock
    Private m_bUnlocked As Boolean

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
    End Sub

    Private Sub frmUnlock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            m_bUnlocked = False
            lblUserID.Text = "User ID: " & gblVar.UserID
            txtPassword.Text = ""
            lblMsg.Text = ""
            If Not Me.Owner Is Nothing Then
                Me.Location = New Point(Me.Owner.Left + (Me.Owner.Width - Me.Width) \ 2, Me.Owner.Top + (Me.Owner.Height - Me.Height) \ 2)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnUnlock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnlock.Click
        Try
            If txtPassword.Text = gblVar.Password Then
                m_bUnlocked = True
                g_objMDINeutrino.UpdActTime()
                g_objMDINeutrino.RestartChkLockPC()
                Me.Close()
            Else
                txtPassword.Text = ""
                txtPassword.Focus()
                lblMsg.Text = "Wrong password"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ExitApp()
    End Sub

    Private Sub ExitApp()
        m_bUnlocked = True
        Me.Close()
        g_objMDINeutrino.ConfirmedExit = True
        ApplicationClose()
    End Sub

    Private Sub frmUnlock_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only the password (or leaving the program) removes the lock.
        If Not m_bUnlocked AndAlso Not gblVar.AppClosing AndAlso e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
    End Sub

End Class
