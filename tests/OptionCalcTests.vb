Imports System.Windows.Forms
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

<Collection("Neutrino start")>
Public Class OptionCalcTests

    ''' <summary>
    ''' The call and put tokens at strike 19800, which the calculator must pair.
    ''' </summary>
    Private Const NIFTY_CE_19800 As UInteger = 40003UI, NIFTY_PE_19800 As UInteger = 40004UI
    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    <Fact>
    Public Sub OptionCalculator_FilledFromAnOptionRow_TakesTheCallAndPutOfThatStrike()
        m_oSession.LogIn()
        ' Waits for the call's row in the derivatives master before the watch is built on it.
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(NIFTY_CE_19800).Length > 0, "derivatives master")
        ' The grid's layout is read from the program's folder, which for a test is the test host's:
        ' the shipped one goes there as the user's copy.
        Dim sUserDir As String = IO.Path.Combine(Application.StartupPath, gblVar.UserID)
        IO.Directory.CreateDirectory(sUserDir)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OptCalc.grd"), IO.Path.Combine(sUserDir, "OptCalc.grd"), True)

        Try
            ' A market watch with the call's row selected, then Market > Option Calculator (Ctrl+PgUp).
            NeutrinoSession.OnUI(Function()
                                     Dim frmMW As frmMarketWatch = MarketWatchTests.NewWatch(NIFTY_CE_19800)
                                     Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmMW, "cfgMarketWatch")
                                     ' The first row below the fixed rows is the call's, the
                                     ' watch's only scrip.
                                     grid.Row = grid.Rows.Fixed
                                     ' Activated so this watch is the active child when the main
                                     ' menu's Option Calculator runs.
                                     frmMW.Activate()
                                     MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuMarket_OptionCalculator").PerformClick()
                                     Return True
                                 End Function)
            ' The calculator form is held in the global g_ofrmOptCalc.
            Dim frm As frmBlackScholes = g_ofrmOptCalc
            Dim fnText As Func(Of String, String) = Function(sName) MdiTests.Ctl(Of TextBox)(frm, sName).Text
            Dim cfg As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgResult")
            ' Theo of result row i, formatted "0.00", or "" while the cell is still empty.
            Dim fnTheo As Func(Of Integer, String) = Function(i) If(cfg(cfg.Rows.Fixed + i, "Theo") Is Nothing, "", CDbl(cfg(cfg.Rows.Fixed + i, "Theo")).ToString("0.00"))
            ' Val gives 0 for empty or non-numeric text, so both a spot rate and a first Theo
            ' result must be in before the asserts.
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() Val(fnText("txtSpot")) > 0 AndAlso fnTheo(0) <> ""), "underlying's rate and a result")

            NeutrinoSession.OnUI(Function()
                                     Assert.Equal(NIFTY_CE_19800, frm.CallToken)
                                     Assert.Equal(NIFTY_PE_19800, frm.PutToken)
                                     Assert.Equal(19800.0, Val(fnText("txtStrike")))
                                     ' Days to expiry must equal the call's expiry, from the trade
                                     ' server, less today in days; a time of day in Expiry would
                                     ' show as a fraction.
                                     Assert.Equal((TradeServer.mdlMain.g_objMarket.GetScrip(NIFTY_CE_19800).Expiry - Date.Today).TotalDays, Val(fnText("txtDays")))
                                     Return True
                                 End Function)
        Finally
            ' The layout copy is removed even if an assert failed.
            IO.File.Delete(IO.Path.Combine(sUserDir, "OptCalc.grd"))
        End Try
    End Sub

    ' Option Calculator with a dividend yield typed in: the put's delta is the call's less e^(-qT).
    <Fact>
    Public Sub OptionCalculator_YieldTypedIn_PutDeltaIsCallDeltaLessTheYieldDiscount()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(NIFTY_CE_19800).Length > 0, "derivatives master")
        Dim sUserDir As String = IO.Path.Combine(Application.StartupPath, gblVar.UserID)
        IO.Directory.CreateDirectory(sUserDir)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OptCalc.grd"), IO.Path.Combine(sUserDir, "OptCalc.grd"), True)
        Try
            NeutrinoSession.OnUI(Function()
                                     Dim frmMW As frmMarketWatch = MarketWatchTests.NewWatch(NIFTY_CE_19800)
                                     Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmMW, "cfgMarketWatch")
                                     grid.Row = grid.Rows.Fixed
                                     frmMW.Activate()
                                     MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuMarket_OptionCalculator").PerformClick()
                                     Return True
                                 End Function)
            Dim frm As frmBlackScholes = g_ofrmOptCalc
            Dim cfg As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgResult")
            ' Only the spot rate is awaited here, since Calculate is pressed by hand below.
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() Val(MdiTests.Ctl(Of TextBox)(frm, "txtSpot").Text) > 0), "underlying's rate")
            NeutrinoSession.OnUI(Function()
                                     ' A year to expiry, 20% volatility, 5% yield; then Calculate.
                                     MdiTests.Ctl(Of TextBox)(frm, "txtDays").Text = "365"
                                     MdiTests.Ctl(Of TextBox)(frm, "txtVolatility").Text = "20"
                                     MdiTests.Ctl(Of TextBox)(frm, "txtYield").Text = "5"
                                     ' Calculate runs after all three inputs are set, so the
                                     ' result uses them.
                                     MdiTests.Ctl(Of Button)(frm, "btnCalc").PerformClick()
                                     ' Result row 0 is the call and row 1 the put.
                                     Dim dCall As Double = CDbl(cfg(cfg.Rows.Fixed, "Delta")), dPut As Double = CDbl(cfg(cfg.Rows.Fixed + 1, "Delta"))
                                     ' With q = 5% and T = 365 days, one year, e^(-qT) = e^(-0.05)
                                     ' ≈ 0.951229, so a call delta of 0.55 needs a put delta near
                                     ' -0.401229, checked to six decimals.
                                     Assert.Equal(dCall - Math.Exp(-0.05), dPut, 6)
                                     Return True
                                 End Function)
        Finally
            IO.File.Delete(IO.Path.Combine(sUserDir, "OptCalc.grd"))
        End Try
    End Sub

    ' The SQLite contract master: a future of the generic loader is no option, its call is.
    <Fact>
    Public Sub ScripMastNew_FutureAndCallLoaded_OnlyTheCallIsAnOption()
        Dim oMaster As New clsScripMastNew
        Dim aScrips(1) As CommMasterDnldArray
        For i As Integer = 0 To 1
            ' Two scrips of one symbol with consecutive codes 990101 and 990102.
            aScrips(i).ScripCode = 990101UI + CUInt(i) : aScrips(i).Symbol = "OPTTEST" : aScrips(i).MktLot = 1UI
            ' Expiry is kept as seconds from 1980, 30 days ahead.
            aScrips(i).Expiry = CUInt(ClassLibrary.mdlCommon.SecondsFrom1980(Date.Today.AddDays(30)))
            ' Both rows are marked FUTCOM; only CPType differs, "XX" on the first and "CE" on the
            ' second, so the option test must go by CPType.
            aScrips(i).CPType = If(i = 0, "XX", "CE") : aScrips(i).CommodityGRP = "" : aScrips(i).inst_name = "FUTCOM"
            aScrips(i).Quotation_Unit = "1" : aScrips(i).Price_Quotation = "1" : aScrips(i).DelvLoc = ""
        Next
        oMaster.AddData2AL(aScrips, ExchSegment.MCXComm)
        ' The rows are added to the list first; ConvertAL2DTGeneric then turns that list into the
        ' table IsOptionScrip reads.
        oMaster.ConvertAL2DTGeneric(True, ExchSegment.MCXComm)
        Assert.False(oMaster.IsOptionScrip(990101UI))
        Assert.True(oMaster.IsOptionScrip(990102UI))
    End Sub

    ' The SQLite contract master's tables read back from a master whose derivatives are stored
    ' (MWPLHit as Y or N): they hold the future, hit.
    <Fact>
    Public Sub ScripMastNew_TablesReadBackAfterTheDerivatives_HoldTheFuture()
        m_oSession.LogIn()
        Dim oFO As New clsScripMaster
        ' Its SQLite store, as where System.Data.SQLite.dll sits beside the program.
        GetType(clsScripMaster).GetField("oSQLiteDB", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(oFO, New clsSQLiteDB("ScripMaster.db", ""))
        oFO.CreateScripMasterTable()
        ' The summary has MWPLHit True; its ContractID 10 links it to the detail row below.
        Dim stSumm As New FNOMasterSummArray With {.Symbol = "MWPLTEST", .MktLot = 100UI, .ContractID = 10US, .MWPLHit = True, .Expiry = CUInt(ClassLibrary.mdlCommon.SecondsFrom1980(Date.Today.AddDays(30)))}
        Dim aScrips(0) As FNOMasterDetArray
        aScrips(0).ContractID = 10US : aScrips(0).ScripCode = 990501UI : aScrips(0).CPType = "XX" : aScrips(0).UnderlyingType = "S"
        ' Summaries go in before the details so each detail finds its summary by ContractID when
        ' converted.
        oFO.AddFNOSumm2HT(New FNOMasterSummArray() {stSumm})
        oFO.AddFNOScrips2AL(aScrips)
        oFO.ConvertAL2DTFNO(True)
        ' CreateLocalDTs reads the program's master, here that one.
        Dim oMaster As New clsScripMastNew
        NeutrinoSession.OnUI(Function()
                                 ' CreateLocalDTs reads g_objScripMaster, so the global is swapped
                                 ' for oFO on the window thread and put back after.
                                 Dim oOld As clsScripMaster = g_objScripMaster
                                 g_objScripMaster = oFO
                                 oMaster.CreateLocalDTs()
                                 g_objScripMaster = oOld
                                 Return True
                             End Function)
        Dim aRows() As DataRow = oMaster.GetScripData(990501UI)
        Assert.NotEmpty(aRows)
        ' Every row for the future must carry MWPLHit True from the summary.
        Assert.All(aRows, Sub(r) Assert.Equal(True, r("MWPLHit")))
    End Sub

    ' An American stock option's strike: the put of its call (CA) is the put of type PA.
    <Fact>
    Public Sub ScripMaster_AmericanCallAndPut_PutTokenOfTheCallIsThePut()
        Dim oMaster As New clsScripMaster
        Dim stSumm As New FNOMasterSummArray With {.Symbol = "AMTEST", .MktLot = 100UI, .ContractID = 7US, .Expiry = CUInt(ClassLibrary.mdlCommon.SecondsFrom1980(Date.Today.AddDays(30)))}
        Dim aScrips(1) As FNOMasterDetArray
        For i As Integer = 0 To 1
            aScrips(i).ContractID = 7US : aScrips(i).ScripCode = 990201UI + CUInt(i) : aScrips(i).StrikeRate = 100
            ' Same contract and strike 100: the first row is the call of type "CA", the second the
            ' put of type "PA".
            aScrips(i).CPType = If(i = 0, "CA", "PA") : aScrips(i).UnderlyingType = "S"
        Next
        oMaster.AddFNOSumm2HT(New FNOMasterSummArray() {stSumm})
        oMaster.AddFNOScrips2AL(aScrips)
        oMaster.ConvertAL2DTFNO_old(True)
        ' Calls and puts are paired only after the tables are merged.
        oMaster.MergeDataTables()
        ' Each token maps to the other: the call of the put, and the put of the call.
        Assert.Equal(990201UI, oMaster.GetCallToken(990202UI))
        Assert.Equal(990202UI, oMaster.GetPutToken(990201UI))
    End Sub

    ' The master split again into segments, as a saved master is read back: the derivatives
    ' table holds the derivatives.
    <Fact>
    Public Sub ScripMaster_SplitIntoSegments_DerivativesStayInTheirTable()
        Dim oMaster As New clsScripMaster
        Dim stSumm As New FNOMasterSummArray With {.Symbol = "SPLTEST", .MktLot = 100UI, .ContractID = 8US, .Expiry = CUInt(ClassLibrary.mdlCommon.SecondsFrom1980(Date.Today.AddDays(30)))}
        Dim aScrips(0) As FNOMasterDetArray
        aScrips(0).ContractID = 8US : aScrips(0).ScripCode = 990301UI : aScrips(0).CPType = "XX" : aScrips(0).UnderlyingType = "S"
        oMaster.AddFNOSumm2HT(New FNOMasterSummArray() {stSumm})
        oMaster.AddFNOScrips2AL(aScrips)
        oMaster.ConvertAL2DTFNO_old(True)
        oMaster.MergeDataTables()
        ' Split again after the merge, as when a saved master is read back.
        oMaster.SplitDataTables()
        ' With every filter "--ALL--" and NSEFO asked for, exactly one contract, the future, must
        ' come back.
        Assert.Single(oMaster.GetContracts("SPLTEST", "--ALL--", "--ALL--", "", ExchSegment.NSEFO))
    End Sub

    ' The strikes of the calls over all expiries, headed by "--All--": the head is "--All--".
    <Fact>
    Public Sub ScripMaster_StrikesOfAllExpiriesWithTheAllItem_StartWithAll()
        Dim oMaster As New clsScripMaster
        Dim stSumm As New FNOMasterSummArray With {.Symbol = "STKTEST", .MktLot = 100UI, .ContractID = 9US, .Expiry = CUInt(ClassLibrary.mdlCommon.SecondsFrom1980(Date.Today.AddDays(30)))}
        Dim aScrips(0) As FNOMasterDetArray
        aScrips(0).ContractID = 9US : aScrips(0).ScripCode = 990401UI : aScrips(0).StrikeRate = 100 : aScrips(0).CPType = "CA" : aScrips(0).UnderlyingType = "S"
        oMaster.AddFNOSumm2HT(New FNOMasterSummArray() {stSumm})
        oMaster.AddFNOScrips2AL(aScrips)
        oMaster.ConvertAL2DTFNO_old(True)
        oMaster.MergeDataTables()
        oMaster.SplitDataTables()
        ' Strikes of the calls over all expiries, with True adding the head item.
        Dim aItems() As DevExpress.XtraEditors.Controls.ImageComboBoxItem = oMaster.GetStrikePricesDX(ExchSegment.NSEFO, "STKTEST", "CALLS", "--ALL--", True)
        ' Two items: the head and the single strike 100.
        Assert.Equal(2, aItems.Length)
        ' The ?. makes a Nothing item fail the assert rather than throw.
        Assert.Equal("--All--", aItems(0)?.Value)
    End Sub

    ' The underlyings offered for calls and for puts: those with options of that type.
    <Fact>
    Public Sub ScripMaster_UnderlyingsOfCallsAndPuts_AreTheOptionsUnderlyings()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(NIFTY_CE_19800).Length > 0, "derivatives master")
        ' For each option type exactly one underlying is expected, with NIFTY as the only one.
        Assert.Equal(New String() {"NIFTY"}, g_objScripMaster.GetUnderlyings(ExchSegment.NSEFO, "CA"))
        Assert.Equal(New String() {"NIFTY"}, g_objScripMaster.GetUnderlyings(ExchSegment.NSEFO, "PA"))
    End Sub

End Class
