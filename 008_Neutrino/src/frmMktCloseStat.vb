Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Market close statistics of a session (RequestMktCloseStats): one row per scrip with the day's
''' prices, volumes and open interest.
''' </summary>
Public Class frmMktCloseStat

    Private Delegate Sub dgPopulate(ByVal aStats() As MKTCLOSESTATISTICS)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
        cmbSession.SelectedIndex = 0
    End Sub

    Private Sub btnGet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGet.Click
        Try
            lvwStats.Items.Clear()
            lblStatus.Text = "Requesting..."
            RequestMktCloseStats(CShort(cmbSession.SelectedIndex + 1))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMktCloseStat_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        btnGet.PerformClick()
    End Sub

    ''' <summary>
    ''' The whole download at once; the scrip name is shown ahead of the raw fields.
    ''' </summary>
    Public Sub PopulateMktCloseStats(ByVal aStats() As MKTCLOSESTATISTICS)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopulate(AddressOf PopulateMktCloseStats), New Object() {aStats})
                Exit Sub
            End If
            frmGlobalReps.FillList(lvwStats, aStats, True)
            If lvwStats.Columns.Count > 0 AndAlso lvwStats.Columns(0).Text <> "Scrip" Then lvwStats.Columns.Insert(0, "Scrip", 140)
            For Each oItem As ListViewItem In lvwStats.Items
                If oItem.SubItems.Count < lvwStats.Columns.Count Then
                    oItem.SubItems.Insert(0, New ListViewItem.ListViewSubItem(oItem, g_objScripMaster.GetSymbol(DirectCast(oItem.Tag, MKTCLOSESTATISTICS).ScripCode, "L")))
                End If
            Next
            lblStatus.Text = lvwStats.Items.Count & " scrips"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMktCloseStat_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
