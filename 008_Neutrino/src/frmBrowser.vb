Imports ClassLibrary

''' <summary>
''' A web page in a window of its own (fund pay-in links).
''' </summary>
Public Class frmBrowser
    ''' <summary>
    ''' Last address set; it is kept even when it is empty and no navigation happens.
    ''' </summary>
    Private m_sLink As String = ""

    Public Property Link() As String
        Get
            Return m_sLink
        End Get
        Set(ByVal value As String)
            m_sLink = value
            Try
                ' An empty link is stored but not opened; navigation errors are only logged.
                If value.Length > 0 Then wbBrowser.Navigate(value)
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End Set
    End Property

    Private Sub wbBrowser_DocumentTitleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles wbBrowser.DocumentTitleChanged
        Try
            ' A page with an empty title keeps the previous caption.
            If wbBrowser.DocumentTitle.Length > 0 Then Me.Text = wbBrowser.DocumentTitle
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
