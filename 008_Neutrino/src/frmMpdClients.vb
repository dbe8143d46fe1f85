Imports ClassLibrary

''' <summary>
''' The clients mapped to this user (g_htClients: code → name), with a find box. Double-click
''' or Select raises ClientSelected; the order form uses it to pick a client code.
''' </summary>
Public Class frmMpdClients
    Private m_bCloseAfterSel As Boolean

    Public Event ClientSelected(ByVal sClCd As String)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
    End Sub

    ''' <summary>
    ''' Start of the client code to look for.
    ''' </summary>
    Public Property ClientCode() As String
        Get
            Return txtFind.Text
        End Get
        Set(ByVal value As String)
            txtFind.Text = value
        End Set
    End Property

    Public Property CloseAfterClientSelected() As Boolean
        Get
            Return m_bCloseAfterSel
        End Get
        Set(ByVal value As Boolean)
            m_bCloseAfterSel = value
        End Set
    End Property

    Private Sub frmMpdClients_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            PopClients()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        Try
            PopClients()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PopClients()
        Try
            Dim sFind As String = txtFind.Text.Trim.ToUpper
            lvwClients.BeginUpdate()
            lvwClients.Items.Clear()
            If Not g_htClients Is Nothing Then
                Dim aCodes As New List(Of String)
                For Each de As KeyValuePair(Of String, String) In g_htClients
                    Dim sCode As String = de.Key.ToString
                    If sFind.Length = 0 OrElse sCode.ToUpper.StartsWith(sFind) OrElse (de.Value & "").ToString.ToUpper.Contains(sFind) Then aCodes.Add(sCode)
                Next
                aCodes.Sort()
                For Each sCode As String In aCodes
                    lvwClients.Items.Add(New ListViewItem(New String() {sCode, g_htClients(sCode) & ""}))
                Next
            End If
            lvwClients.EndUpdate()
            If lvwClients.Items.Count > 0 Then lvwClients.Items(0).Selected = True
            lblCount.Text = lvwClients.Items.Count & " clients"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SelectClient()
        If lvwClients.SelectedItems.Count = 0 Then Exit Sub
        RaiseEvent ClientSelected(lvwClients.SelectedItems(0).Text)
        If m_bCloseAfterSel Then Me.Close()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            SelectClient()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub lvwClients_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwClients.DoubleClick
        Try
            SelectClient()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMpdClients_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Down AndAlso txtFind.Focused Then
                lvwClients.Focus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
