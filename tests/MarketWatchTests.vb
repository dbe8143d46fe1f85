Imports System.Reflection
Imports System.Windows.Forms
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

Public Class MarketWatchTests

    ' The form's Friend controls, read by reflection from this other assembly.
    Private Shared Function Ctl(Of T)(ByVal frm As Form, ByVal sName As String) As T
        Return CType(frm.GetType().GetProperty(sName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(frm, Nothing), T)
    End Function

    <Fact>
    Public Sub MarketWatch_AddTwoTokensRemoveOne_LeavesOneRowWithTheOther()
        If g_objScripMaster Is Nothing Then g_objScripMaster = New clsScripMaster
        Using frm As New frmMarketWatch(0)
            frm.RestoreTokens = False
            frm.Show()
            frm.AddScrip2MW(101UI)
            frm.AddScrip2MW(202UI)
            ' Adding a token already in the watch is refused.
            frm.AddScrip2MW(101UI)
            Assert.Equal(2, frm.Tokens.Length)

            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgMarketWatch")
            grid.Row = Array.IndexOf(frm.Tokens, 101UI) + grid.Rows.Fixed
            Ctl(Of ToolStripMenuItem)(frm, "mnuScrip_RemoveScrip").PerformClick()

            Assert.Equal(New UInteger() {202UI}, frm.Tokens)
        End Using
    End Sub

    <Fact>
    Public Sub SpreadMW_AddSpreadOfTwoTokens_OneRowWhoseSpreadIsFarMinusNear()
        If g_objScripMaster Is Nothing Then g_objScripMaster = New clsScripMaster
        If g_objSpreadMaster Is Nothing Then g_objSpreadMaster = New clsSpreadMaster
        Dim dt As New DataTable
        For Each sCol As String In New String() {"NrMonToken", "FrMonToken", "Exch", "ExchType", "name", "NrMonExpiry", "FrMonExpiry", "cptype", "strikerate", "MktLot"}
            dt.Columns.Add(sCol, If(sCol.EndsWith("Token"), GetType(UInt32), GetType(Object)))
        Next
        dt.Rows.Add(3001UI, 3002UI, "N", "D", "NIFTY", 1000, 2000, "XX", 0, 50)
        g_objSpreadMaster(ExchSegment.NSEFO) = dt

        Using frm As New frmSpreadMW(0)
            frm.Show()
            frm.AddScrip2MW(ExchSegment.NSEFO, 3001UI, 3002UI)
            Assert.Equal(New String() {"3001,3002"}, frm.AllTokens)

            ' The quotes of the two legs arrive; the row shows far minus near.
            Dim stNear As New MktWatch, stFar As New MktWatch
            stNear.Segment = ExchSegment.NSEFO : stNear.Token = 3001UI : stNear.LastRate = 100.5F
            stFar.Segment = ExchSegment.NSEFO : stFar.Token = 3002UI : stFar.LastRate = 103.25F
            frm.ProcessMW_F(stNear)
            frm.ProcessMW_F(stFar)

            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgMarketWatch")
            Assert.Equal(1, grid.Rows.Count - grid.Rows.Fixed)
            Assert.Equal(2.75, CDbl(grid(grid.Rows.Fixed, "LegSpread")), 2)
        End Using
    End Sub

End Class
