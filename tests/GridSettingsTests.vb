Imports System.IO
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Xunit

''' <summary>
''' Each test builds a fresh form and grid through NewGridForm, so the second session below shares
''' nothing with the first except what clsGridSettings wrote under the user's folder.
''' </summary>
Public Class GridSettingsTests

    ' A form holding one grid whose layout a clsGridSettings keeps for sUser.
    Private Function NewGridForm(ByVal sUser As String, ByRef grid As C1FlexGrid, ByRef gs As GridSettings.clsGridSettings) As Form
        ' The grid and its settings object come back ByRef, so the caller can drive the grid and
        ' attach handlers to the settings before the form is shown.
        Dim frm As New Form
        grid = New C1FlexGrid
        grid.Dock = DockStyle.Fill
        frm.Controls.Add(grid)
        gs = New GridSettings.clsGridSettings
        gs.ParentForm = frm
        gs.UserId = sUser
        gs.GridName = "TestGrid"
        gs.Grid = grid
        Return frm
    End Function

    <Fact>
    Public Sub ClsGridSettings_SavesColumnLayoutAndAppliesItOnNextLoad()
        ' A user name unique to this run means no earlier layout exists for it, and the Finally
        ' block can delete exactly this user's folder.
        Dim sUser As String = "gstest_" & Guid.NewGuid.ToString("N")
        Dim grid As C1FlexGrid = Nothing
        Dim gs As GridSettings.clsGridSettings = Nothing
        Try
            ' First session: the user's grid gets named, moved, resized and hidden columns.
            Dim frm As Form = NewGridForm(sUser, grid, gs)
            frm.Show()
            grid.Cols.Count = 4
            grid.Cols(1).Name = "Symbol" : grid.Cols(1).Caption = "Scrip"
            grid.Cols(2).Name = "LTP" : grid.Cols(2).Width = 120
            grid.Cols(3).Name = "Volume" : grid.Cols(3).Visible = False
            ' Move(1) takes LTP from index 2 to index 1, which is why the expected IndexOf("LTP")
            ' below is 1.
            grid.Cols(2).Move(1)
            gs.Dirty = True
            frm.Close()

            ' Next session: a new grid in its designed state; the layout is there before AfterFormLoad.
            Dim grid2 As C1FlexGrid = Nothing
            Dim gs2 As GridSettings.clsGridSettings = Nothing
            Dim frm2 As Form = NewGridForm(sUser, grid2, gs2)
            Dim sSeen As String = Nothing
            ' Traced from the first session, the handler should see 4 columns, LTP at index 1 and
            ' 120 wide, Symbol captioned Scrip, Volume hidden and Dirty True, giving
            ' "4,1,120,Scrip,False,True".
            AddHandler gs2.AfterFormLoad, Sub() sSeen = String.Join(",", New String() {grid2.Cols.Count.ToString, _
                grid2.Cols.IndexOf("LTP").ToString, grid2.Cols("LTP").Width.ToString, grid2.Cols("Symbol").Caption, _
                grid2.Cols("Volume").Visible.ToString, gs2.Dirty.ToString})
            frm2.Show()
            frm2.Close()
            ' If AfterFormLoad is never raised, sSeen stays Nothing and this assertion fails as
            ' well.
            Assert.Equal("4,1,120,Scrip,False,True", sSeen)
        Finally
            ' This runs whether or not the assertion passed, so a failed run leaves no saved
            ' layout behind for the next run.
            Dim sDir As String = Path.Combine(Application.StartupPath, sUser)
            If Directory.Exists(sDir) Then Directory.Delete(sDir, True)
        End Try
    End Sub

End Class
