Imports ClassLibrary

''' <summary>
''' Asks for the transaction password before an order is modified or cancelled or books are
''' fetched again. OK only when it matches.
''' </summary>
Public Class frmTransPwd
    Private Shared m_sTransPwd As String = ""

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = rect.Location
        End If
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
    End Sub

    ''' <summary>
    ''' The transaction password of the session, as the login reply carries it (an MD5 hash or
    ''' the plain text).
    ''' </summary>
    Public Shared Property TransPwd() As String
        Get
            Return m_sTransPwd
        End Get
        Set(ByVal value As String)
            m_sTransPwd = If(value, "")
        End Set
    End Property

    Public Shared Function IsValid(ByVal sPwd As String) As Boolean
        If sPwd Is Nothing OrElse sPwd.Length = 0 Then Return False
        Return String.Equals(m_sTransPwd, GetMD5Hash(sPwd), StringComparison.OrdinalIgnoreCase) OrElse m_sTransPwd = sPwd
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If IsValid(txtPwd.Text) Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                lblMsg.Text = "Wrong transaction password"
                txtPwd.Text = ""
                txtPwd.Focus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
