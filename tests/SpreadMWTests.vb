Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

Public Class SpreadMWTests

    <Fact>
    Public Sub SpreadMW_AddSpreadOfTwoTokens_OneRowWhoseSpreadIsFarMinusNear()
        ' The globals are created only when absent, so objects that another test already set up
        ' are kept and shared.
        If gblVar Is Nothing Then gblVar = New GlobalVars
        If g_objScripMaster Is Nothing Then g_objScripMaster = New clsScripMaster
        If g_objSpreadMaster Is Nothing Then g_objSpreadMaster = New clsSpreadMaster
        ' The spread master row of the two futures, as the server sends it.
        Dim dt As New DataTable("SpreadMaster")
        For Each sCol As String In New String() {"NrMonToken", "FrMonToken", "Exch", "ExchType", "name", "NrMonExpiry", "FrMonExpiry", "cptype", "strikerate", "MktLot"}
            ' Only the two columns whose names end in "Token" are typed UInt32; every other column
            ' takes any value.
            dt.Columns.Add(sCol, If(sCol.EndsWith("Token"), GetType(UInt32), GetType(Object)))
        Next
        ' One pair: near token 3001, far token 3002, with near and far expiries of 1000 and 2000.
        dt.Rows.Add(3001UI, 3002UI, "N", "D", "NIFTY", 1000, 2000, "XX", 0, 50)
        g_objSpreadMaster(ExchSegment.NSEFO) = dt

        Using frm As New frmSpreadMW(0)
            frm.RestoreTokens = False
            frm.Show()
            frm.AddScrip2MW(ExchSegment.NSEFO, 3001UI, 3002UI)

            ' The quotes of the two legs arrive; the row shows far minus near.
            Dim stNear As New MktWatch, stFar As New MktWatch
            stNear.Segment = ExchSegment.NSEFO : stNear.Token = 3001UI : stNear.LastRate = 100.5F
            stFar.Segment = ExchSegment.NSEFO : stFar.Token = 3002UI : stFar.LastRate = 103.25F
            frm.ProcessMW_F(stNear)
            frm.ProcessMW_F(stFar)

            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgMarketWatch")
            Assert.Equal(New String() {"3001,3002"}, frm.AllTokens)
            ' Far 103.25 minus near 100.5 gives 2.75, compared to two decimals in the first row
            ' below the fixed header rows.
            Assert.Equal(2.75, CDbl(grid(grid.Rows.Fixed, "LegSpread")), 2)
        End Using
    End Sub

    ' The spread master read back from its file once a pair's near month has expired: the pair is
    ' no longer found, the live one still is.
    <Fact>
    Public Sub SpreadMaster_ReadWithAnExpiredPair_OnlyTheLivePairIsFound()
        Dim dt As New DataTable("SpreadMaster")
        For Each sCol As String In New String() {"NrMonToken", "FrMonToken", "Exch", "ExchType", "name", "NrMonExpiry", "FrMonExpiry", "cptype", "strikerate", "MktLot"}
            dt.Columns.Add(sCol, If(sCol.EndsWith("Token"), GetType(UInt32), GetType(Object)))
        Next
        ' Expiries as seconds from 1980: yesterday, and 30 days ahead.
        Dim iPast As Integer = ClassLibrary.mdlCommon.SecondsFrom1980(Date.Today.AddDays(-1)), iNext As Integer = ClassLibrary.mdlCommon.SecondsFrom1980(Date.Today.AddDays(30))
        dt.Rows.Add(3101UI, 3102UI, "N", "D", "NIFTY", iPast, iNext, "XX", 0, 50)
        ' The second pair's near month is the live 30-day expiry, and its far month is 2592000
        ' seconds (30 × 86400) after that.
        dt.Rows.Add(3102UI, 3103UI, "N", "D", "NIFTY", iNext, iNext + 2592000, "XX", 0, 50)
        Dim oSaved As New clsSpreadMaster
        oSaved(ExchSegment.NSEFO) = dt

        ' A separate instance reads the file, so the test passes only if the assignment to oSaved
        ' reached the file.
        Dim oRead As New clsSpreadMaster
        oRead.ReadFromFile()
        ' The 3101/3102 pair's near month expired yesterday, so it is not found.
        Assert.Empty(oRead.GetScripData(New UInteger() {3101UI}, New UInteger() {3102UI}))
        Assert.Single(oRead.GetScripData(New UInteger() {3102UI}, New UInteger() {3103UI}))
    End Sub

End Class
