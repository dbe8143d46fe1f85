Imports ClassLibrary

''' <summary>
''' Asked when a stock list is loaded into a window that already holds scrips: replace them or
''' append the list. OK raises AddList.
''' </summary>
Public Class frmAddStkList2Grid
    Private m_sListName As String = ""

    Public Event AddList(ByVal sListName As String, ByVal bReplace As Boolean)

    Public Sub New()
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
        End With
    End Sub

    Public Property ListName() As String
        Get
            Return m_sListName
        End Get
        Set(ByVal value As String)
            m_sListName = value
            lblMsg.Text = "Load stock list """ & value & """"
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            RaiseEvent AddList(m_sListName, optRepl.Checked)
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
