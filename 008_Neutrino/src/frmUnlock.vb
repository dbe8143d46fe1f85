Imports ClassLibrary

''' <summary>
''' Lock screen shown by File > Lock or after gblPref.IdleTime idle minutes. The login
''' password unlocks it and restarts the idle check.
''' </summary>
Public Class frmUnlock
    Private Const cMAXTRIES As Integer = 3
    Private m_bUnlocked As Boolean
    Private m_iTries As Integer

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
    End Sub

    Private Sub frmUnlock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            m_bUnlocked = False
            m_iTries = 0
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
                m_iTries += 1
                txtPassword.Text = ""
                txtPassword.Focus()
                If m_iTries >= cMAXTRIES Then
                    MsgBox("Wrong password entered " & cMAXTRIES & " times. The application will close.", MsgBoxStyle.Exclamation, g_sAppName)
                    ExitApp()
                Else
                    lblMsg.Text = "Wrong password (" & (cMAXTRIES - m_iTries) & " tries left)"
                End If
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
