''' <summary>
''' Shows a text string in a rich text box, which the form's Escape key closes.
''' </summary>
Public Class frmLinkText
    Private m_sDisplayText As String
    Public Property DisplayText() As String
        Get
            Return m_sDisplayText
        End Get
        Set(ByVal value As String)
            m_sDisplayText = value
        End Set
    End Property
    Private Sub frmLinkText_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmLinkText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                ' Escape disposes the form outright, and other keys are ignored here.
                Me.Dispose()
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmLinkText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The text is copied only when the form loads, so DisplayText must be set before the
            ' form is shown. Later changes do not update the box.
            RichTextBox1.Text = m_sDisplayText
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub
End Class
