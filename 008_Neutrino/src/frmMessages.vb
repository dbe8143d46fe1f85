' Shows a text file's contents in a text box and later puts new messages above it. FileName must
' be set before the form loads, because Load reads that file. UpdateMsg may be called from any
' thread; it forwards itself to the UI thread before changing the text box.
Imports System.io
Imports ClassLibrary
Public Class frmMessages
    Dim m_sFileName As String = String.Empty
    Public Property FileName() As String
        Get
            Return m_sFileName
        End Get
        Set(ByVal value As String)
            m_sFileName = value
        End Set
    End Property

    Private Sub frm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Escape) Then Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMessages_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Call FillTextBox()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub FillTextBox()
        Try
            ' An empty or missing path makes ReadAllText throw; the error is logged and the box
            ' keeps its previous text.
            txtMsgs.Text = File.ReadAllText(m_sFileName)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgUpdateMsg(ByVal sMsg As String)
    Public Sub UpdateMsg(ByVal sMsg As String)
        Try
            If InvokeRequired Then
                ' Runs this same method again on the form's UI thread and waits for it.
                Me.Invoke(New dgUpdateMsg(AddressOf UpdateMsg), New Object() {sMsg})
            Else
                If Not sMsg.EndsWith(vbCrLf) Then sMsg &= vbCrLf
                ' Newest message goes first, each ending in CRLF so it sits on its own line.
                txtMsgs.Text = sMsg & txtMsgs.Text
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
