Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Market activity of a segment: top gainers, top losers and most traded scrips as the server
''' ranks them, with last rates kept live from the market watch feed.
''' </summary>
Public Class frmMarketAnal

    ''' <summary>
    ''' Delegates for marshalling onto the UI thread. dgProcessMW returns a value, so Invoke can
    ''' hand back whether the token was listed.
    ''' </summary>
    Private Delegate Sub dgDispGL(ByVal Seg As ExchSegment, ByVal aGL() As stTopGainerLoser)
    Private Delegate Sub dgDispTrd(ByVal Seg As ExchSegment, ByVal aTrd() As stTopTraded)
    Private Delegate Function dgProcessMW(ByVal stMW As MktWatch) As Boolean

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
        End With
        ' Gainers and losers share one shipped layout.
        For Each oGrid As Object() In New Object()() {New Object() {cfgGainers, "TopGainers", "TopGainLose"}, New Object() {cfgLosers, "TopLosers", "TopGainLose"}, New Object() {cfgTraded, "TopTraded", "TopTraded"}}
            Dim objGridSettings As New GridSettings.clsGridSettings
            With objGridSettings
                .ParentForm = Me
                .GridName = CStr(oGrid(1))
                .DefaultGridName = CStr(oGrid(2))
                .Grid = CType(oGrid(0), C1.Win.C1FlexGrid.C1FlexGrid)
                .UserId = gblVar.UserID
            End With
        Next
        ' Selecting index 0 makes NSECash the current segment before Load sends its first
        ' requests.
        cmbSegment.Items.AddRange(New Object() {ExchSegment.NSECash, ExchSegment.BSECash, ExchSegment.NSEFO})
        cmbSegment.SelectedIndex = 0
    End Sub

    Private ReadOnly Property Segment() As ExchSegment
        Get
            ' The current selection is used both to request lists and to filter the replies.
            Return CType(cmbSegment.SelectedItem, ExchSegment)
        End Get
    End Property

    Private Sub RequestAll()
        Try
            ' Three independent requests. Their replies arrive separately through DispTopGainer,
            ' DispTopLoser and DispTopTrd.
            ReqTopGL(MessageCodes.TopGainerRequest, Segment)
            ReqTopGL(MessageCodes.TopLoserRequest, Segment)
            ReqTopTrd(Segment)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This also handles a committed segment change, so choosing a segment requests all three lists
    ''' again.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click, cmbSegment.SelectionChangeCommitted
        Try
            RequestAll()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMarketAnal_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            RequestAll()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub FillGL(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Seg As ExchSegment, ByVal aGL() As stTopGainerLoser)
        ' Replies for any segment other than the one now selected are dropped, so a late answer
        ' for the previous segment cannot overwrite the grid. A null array leaves the grid as it
        ' is.
        If Seg <> Segment OrElse aGL Is Nothing Then Exit Sub
        ' Cutting the count back to the fixed rows clears the old list. Each reply replaces the
        ' list rather than merging into it.
        cfg.Rows.Count = cfg.Rows.Fixed
        For Each stGL As stTopGainerLoser In aGL
            ' Entries with token 0 are skipped.
            If stGL.Token = 0 Then Continue For
            ' For example, a last rate of 105 against a previous close of 100 gives a change of 5
            ' and a PChg of 5.
            Dim sngChg As Single = stGL.LastRate - stGL.PrevClose
            With cfg.Rows.Add
                .Item("Token") = stGL.Token
                .Item("Scrip") = g_objScripMaster.GetSymbol(stGL.Token, "L")
                .Item("LastRate") = stGL.LastRate
                .Item("PClose") = stGL.PrevClose
                .Item("Chg") = sngChg
                .Item("PChg") = Divide(sngChg, stGL.PrevClose) * 100
            End With
            ' Each listed token is requested from the broadcast, which is what lets ProcessMW_F
            ' keep its rate live.
            RequestBCastData(stGL.Token)
        Next
    End Sub

    Public Sub DispTopGainer(ByVal Seg As ExchSegment, ByVal aGL() As stTopGainerLoser)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgDispGL(AddressOf DispTopGainer), Seg, aGL)
                Exit Sub
            End If
            FillGL(cfgGainers, Seg, aGL)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub DispTopLoser(ByVal Seg As ExchSegment, ByVal aGL() As stTopGainerLoser)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgDispGL(AddressOf DispTopLoser), Seg, aGL)
                Exit Sub
            End If
            FillGL(cfgLosers, Seg, aGL)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Traded value is shown divided by the user's preferred divisor.
    ''' </summary>
    Public Sub DispTopTrd(ByVal Seg As ExchSegment, ByVal aTrd() As stTopTraded)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgDispTrd(AddressOf DispTopTrd), Seg, aTrd)
                Exit Sub
            End If
            ' Same rule as the gainer and loser lists: replies for another segment or with no
            ' array are ignored.
            If Seg <> Segment OrElse aTrd Is Nothing Then Exit Sub
            cfgTraded.Rows.Count = cfgTraded.Rows.Fixed
            For Each stT As stTopTraded In aTrd
                If stT.Token = 0 Then Continue For
                With cfgTraded.Rows.Add
                    .Item("Token") = stT.Token
                    .Item("Scrip") = g_objScripMaster.GetSymbol(stT.Token, "L")
                    ' For example, a traded value of 25,000,000 with a divisor of 100,000 shows as
                    ' 250.
                    .Item("Value") = Divide(stT.TradedValue, gblPref.TrdValDivisor)
                End With
                RequestBCastData(stT.Token)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Live last rate (and change against the previous close) for the listed scrips.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        Try
            ' Invoke returns Object, so the result is converted back to Boolean for the caller on
            ' the other thread.
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessMW(AddressOf ProcessMW_F), stMW))
            Dim bFound As Boolean
            ' A token can appear in several grids. Every matching row in all three is updated, and
            ' the result is True if any matched.
            For Each cfg As C1.Win.C1FlexGrid.C1FlexGrid In New C1.Win.C1FlexGrid.C1FlexGrid() {cfgGainers, cfgLosers, cfgTraded}
                For iRow As Integer = cfg.Rows.Fixed To cfg.Rows.Count - 1
                    If Conv2UInt(cfg(iRow, "Token")) <> stMW.Token Then Continue For
                    bFound = True
                    cfg(iRow, "LastRate") = stMW.LastRate
                    ' Traded rows take only the last rate. Change and percent are recomputed only
                    ' when the previous close is positive, which keeps the division below from
                    ' dividing by zero.
                    If cfg IsNot cfgTraded AndAlso stMW.PClose > 0 Then
                        cfg(iRow, "PClose") = stMW.PClose
                        cfg(iRow, "Chg") = stMW.LastRate - stMW.PClose
                        cfg(iRow, "PChg") = (stMW.LastRate - stMW.PClose) / stMW.PClose * 100
                    End If
                Next
            Next
            Return bFound
        Catch ex As Exception
            ErrorLog(ex)
            ' After a logged error, the caller is told the token was not found.
            Return False
        End Try
    End Function

End Class
