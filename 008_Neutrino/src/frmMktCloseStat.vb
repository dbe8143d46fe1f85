Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Market close statistics of a session (RequestMktCloseStats): one row per scrip with the day's
''' prices, volumes and open interest.
''' </summary>
Public Class frmMktCloseStat

    ''' <summary>
    ''' Shows a session's market close statistics in a grid. The constructor restores the window's
    ''' place and size and the grid's settings for the user, then selects the first session. Loading
    ''' the window clicks Get, which clears the rows and calls RequestMktCloseStats for the chosen
    ''' session. PopulateMktCloseStats may be called from any thread; through this delegate it runs
    ''' again on the window's thread before it rebuilds the rows.
    ''' </summary>
    Private Delegate Sub dgPopulate(ByVal aStats() As MKTCLOSESTATISTICS)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            ' The requested size is the outer size, so the border and caption are taken off. For
            ' example, a rect of 800x600 on a window 16 wider and 39 taller than its client area
            ' gives a client size of 784x561.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            .UserId = gblVar.UserID
        End With
        Dim objGridSettings As New GridSettings.clsGridSettings
        With objGridSettings
            .ParentForm = Me
            .GridName = "MktCloseStat"
            .Grid = cfgStats
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
        End With
        ' Session numbers are the index plus one, so the first request asks for session 1.
        cmbSession.SelectedIndex = 0
    End Sub

    Private Sub btnGet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGet.Click
        Try
            ' Everything below the header rows is dropped, so old figures never sit beside a
            ' pending request.
            cfgStats.Rows.Count = cfgStats.Rows.Fixed
            lblStatus.Text = "Requesting..."
            RequestMktCloseStats(CShort(cmbSession.SelectedIndex + 1))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMktCloseStat_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            btnGet.PerformClick()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The whole download at once: a row per scrip with its day's prices, volume and open interest.
    ''' </summary>
    Public Sub PopulateMktCloseStats(ByVal aStats() As MKTCLOSESTATISTICS)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopulate(AddressOf PopulateMktCloseStats), New Object() {aStats})
                Exit Sub
            End If
            ' The grid is cleared again, so each delivery replaces the rows instead of adding to
            ' them.
            cfgStats.Rows.Count = cfgStats.Rows.Fixed
            For Each st As MKTCLOSESTATISTICS In aStats
                With cfgStats.Rows.Add
                    .Item("ScripCode") = st.ScripCode
                    .Item("Scrip") = g_objScripMaster.GetSymbol(st.ScripCode, "L")
                    .Item("Open") = st.OpenPrice
                    .Item("High") = st.HighPrice
                    .Item("Low") = st.LowPrice
                    .Item("Close") = st.ClosePrice
                    .Item("PClose") = st.PreviousDaysClosePrice
                    .Item("Qty") = st.TotalQuantityTraded
                    .Item("Value") = st.TotalValueTraded
                    .Item("AvgRate") = st.AverageTradedPrice
                    .Item("OI") = st.CurrentOpenInterest
                End With
            Next
            lblStatus.Text = aStats.Length & " scrips"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
