Imports System.Windows.Forms
Imports Neutrino
Imports Xunit

Public Class MarketWatchTests

    <Fact>
    Public Sub MarketWatch_AddTwoTokensRemoveOne_LeavesOneRowWithTheOther()
        Program.CreateGlobals()
        Using frm As New frmMarketWatch(0)
            frm.RestoreTokens = False
            frm.Show()
            frm.AddScrip2MW(101UI)
            frm.AddScrip2MW(202UI)
            ' Adding a token already in the watch is refused.
            frm.AddScrip2MW(101UI)
            Assert.Equal(2, frm.Tokens.Length)

            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgMarketWatch")
            grid.Row = Array.IndexOf(frm.Tokens, 101UI) + grid.Rows.Fixed
            MdiTests.Ctl(Of ToolStripMenuItem)(frm, "mnuScrip_RemoveScrip").PerformClick()

            Assert.Equal(New UInteger() {202UI}, frm.Tokens)
        End Using
    End Sub

    <Fact>
    Public Sub TabsMW_ClosedWithTwoWatches_SavesBoth()
        Program.CreateGlobals()
        Dim sFile As String = Application.StartupPath & "\" & gblVar.UserID & "\frmTabsMW.dat"
        If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
        Dim frmTabs As New frmTabsMW(New Drawing.Rectangle(0, 0, 0, 0))
        frmTabs.Show()
        frmTabs.OpenMarketWatch(New UInteger() {101UI}, "", False, "", 1)
        frmTabs.OpenMarketWatch(New UInteger() {202UI}, "", False, "", 2)
        ' Each watch's close removes its tab page while the pages are being saved.
        frmTabs.Close()
        Dim al As New ArrayList
        Call New ClassLibrary.clsFileIO().ReadBinaryFile(sFile, al)
        Assert.Equal(2, CType(al(0), Hashtable).Count)
    End Sub

End Class
