Imports System.Reflection
Imports System.Windows.Forms
Imports Neutrino
Imports TechStudies.mdlStruct
Imports Xunit

''' <summary>
''' xUnit runs every class in the "Neutrino start" collection one after another and passes each the
''' same NeutrinoSession fixture through its constructor, so these tests share one running program
''' and its in-process trade server.
''' </summary>
<Collection("Neutrino start")>
Public Class ChartTests

    Private Const RELIANCE As UInteger = 2885UI
    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    <Fact>
    Public Sub Chart_OpenedForAScripOfTheServer_HoldsTheDailyBarsItAnswered()
        m_oSession.LogIn()
        ' WaitFor re-runs its predicate until it returns True, and its string names what is
        ' awaited; the chart is opened only once the scrip master holds the token's row.
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(RELIANCE).Length > 0, "masters")

        ' mdlChart is the program's own module: OpenChart as Market > Chart calls it.
        Dim miOpen As MethodInfo = GetType(MDINeutrino).Assembly.GetType("Neutrino.mdlChart").GetMethod("OpenChart",
            New Type() {GetType(Boolean), GetType(UInteger), GetType(String), GetType(ChartInfo), GetType(Drawing.Rectangle), GetType(eChartPeriod), GetType(Boolean)})
        ' OnUI takes a function, so Invoke's result is returned from the lambda; the arguments
        ' follow the seven parameter types the overload was picked by, with an empty ChartInfo and
        ' rectangle and the daily period.
        NeutrinoSession.OnUI(Function() miOpen.Invoke(Nothing, New Object() {True, RELIANCE, "RELIANCE", New ChartInfo, New Drawing.Rectangle, eChartPeriod.EndOfDay, False}))

        ' The bars the chart draws (its own field).
        Dim frm As xCharts.frmChart = Nothing, aTicks() As TickData = {}
        NeutrinoSession.WaitFor(Function()
                                    frm = g_objChartForms.GetCharts(RELIANCE).FirstOrDefault
                                    ' m_Ticks2Plot is private to frmChart, so it is read by
                                    ' reflection on each pass, and aTicks keeps the last array
                                    ' read for the asserts below.
                                    If frm IsNot Nothing Then aTicks = CType(GetType(xCharts.frmChart).GetField("m_Ticks2Plot", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), TickData())
                                    ' The chart counts as ready only when it exists, reports
                                    ' DataDownloaded and has a non-empty plotted array.
                                    Return frm IsNot Nothing AndAlso frm.DataDownloaded AndAlso aTicks.Length > 0
                                End Function, "the chart's bars")

        Dim oScrip As TradeServer.clsMarket.clsScrip = TradeServer.mdlMain.g_objMarket.GetScrip(RELIANCE)
        ' The expected bars come from the trade server's market object for the same scrip, so the
        ' chart must hold exactly as many bars as the server answered.
        Dim lBars As List(Of GalneVex.Custom.EOD_Data) = TradeServer.mdlMain.g_objMarket.GetBars(oScrip)
        Assert.Equal(lBars.Count, aTicks.Length)
        ' The loop stops before the last bar, which is today's and is checked only for its date;
        ' each earlier bar must match its date and all four prices.
        For i As Integer = 0 To lBars.Count - 2
            Assert.Equal(lBars(i).TradeDt, aTicks(i).dt)
            Assert.Equal({lBars(i).Open, lBars(i).High, lBars(i).Low, lBars(i).Close}, {aTicks(i).Open, aTicks(i).High, aTicks(i).Low, aTicks(i).Close})
        Next
        ' Today's bar ends at the last price.
        Assert.Equal(Date.Today, aTicks(aTicks.Length - 1).dt)
        ' Closed, as the depth test closes its window.
        NeutrinoSession.OnUI(Function()
                                 frm.Close()
                                 Return True
                             End Function)
    End Sub

    ''' <summary>
    ''' GetMethod picks the OpenChart overload by exactly these seven parameter types, so if that
    ''' signature changes the field is Nothing and NewDailyChart fails on Invoke.
    ''' </summary>
    Private Shared ReadOnly s_miOpenChart As MethodInfo = GetType(MDINeutrino).Assembly.GetType("Neutrino.mdlChart").GetMethod("OpenChart",
        New Type() {GetType(Boolean), GetType(UInteger), GetType(String), GetType(ChartInfo), GetType(Drawing.Rectangle), GetType(eChartPeriod), GetType(Boolean)})

    ''' <summary>A new daily chart of the scrip (Ctrl held), once its bars are in.</summary>
    Private Shared Function NewDailyChart(ByVal iToken As UInteger, ByVal sName As String) As xCharts.frmChart
        ' A snapshot of the token's charts taken before the call, so the new chart can be found as
        ' the one not in it, even when a chart of that token is already open.
        Dim aBefore() As xCharts.frmChart = NeutrinoSession.OnUI(Function() g_objChartForms.GetCharts(iToken))
        NeutrinoSession.OnUI(Function() s_miOpenChart.Invoke(Nothing, New Object() {True, iToken, sName, New ChartInfo, New Drawing.Rectangle, eChartPeriod.EndOfDay, False}))
        Dim frm As xCharts.frmChart = Nothing
        NeutrinoSession.WaitFor(Function()
                                    frm = NeutrinoSession.OnUI(Function() g_objChartForms.GetCharts(iToken).Except(aBefore).FirstOrDefault)
                                    ' Plotted can return Nothing, so it is tested for that before
                                    ' its length is read.
                                    Return frm IsNot Nothing AndAlso frm.DataDownloaded AndAlso Plotted(frm) IsNot Nothing AndAlso Plotted(frm).Length > 0
                                End Function, "the chart's bars")
        Return frm
    End Function

    Private Shared Function Plotted(ByVal frm As xCharts.frmChart) As TickData()
        Return CType(GetType(xCharts.frmChart).GetField("m_Ticks2Plot", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), TickData())
    End Function

    ' A chart's Change Scrip (its context menu) to a scrip whose daily bars are already in:
    ' the chart shows that scrip's bars.
    <Fact>
    Public Sub ChartScripChanged_ToAScripAlreadyLoaded_ShowsThatScripsBars()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(RELIANCE).Length > 0, "masters")
        Dim frmRel As xCharts.frmChart = NewDailyChart(RELIANCE, "RELIANCE")
        ' The second chart starts on another scrip, named from the scrip master; it is the chart
        ' whose scrip is changed, and frmRel is the reference it must come to match.
        Dim frm As xCharts.frmChart = NewDailyChart(3045UI, g_objScripMaster.GetSymbol(3045UI, "L"))
        ' The scrip window's grid takes the shipped layout (SelScrip.grd) as the user's copy.
        Dim sUserDir As String = IO.Path.Combine(Application.StartupPath, gblVar.UserID)
        IO.Directory.CreateDirectory(sUserDir)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SelScrip.grd"), IO.Path.Combine(sUserDir, "SelScrip.grd"), True)
        Try
            NeutrinoSession.OnUI(Function()
                                     ' The selection window this click opens is reached through
                                     ' clsChartForm's non-public m_ofrmSelScrip property on
                                     ' g_objChartForms.
                                     MdiTests.Ctl(Of ToolStripMenuItem)(frm, "cmsOpt_ChgScrip").PerformClick()
                                     Dim frmSel As Form = CType(GetType(clsChartForm).GetProperty("m_ofrmSelScrip", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(g_objChartForms, Nothing), Form)
                                     ' The row Find gives for RELIANCE (the test host has no scrip database to search).
                                     Dim cfg As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmSel, "cfgScrips")
                                     ' AddContract is looked up among static members and called
                                     ' with the grid, the column name, the token and "1"; the next
                                     ' line takes the grid's last row as the row it added.
                                     frmSel.GetType.GetMethod("AddContract", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Nothing, New Object() {cfg, "Symbol", RELIANCE, "1"})
                                     cfg.Row = cfg.Rows.Count - 1
                                     MdiTests.Ctl(Of Button)(frmSel, "btnAdd").PerformClick()
                                     frmSel.Close()
                                     Return True
                                 End Function)
            ' These asserts follow the click with no wait, so for a scrip whose bars are already
            ' in, the change must be complete when the click returns.
            Assert.Equal(RELIANCE, frm.Token)
            Dim aRel() As TickData = Plotted(frmRel), aTicks() As TickData = Plotted(frm)
            ' Equal counts, and equal first and last closes, show the changed chart holds the same
            ' bars as the reference chart.
            Assert.Equal(aRel.Length, aTicks.Length)
            Assert.Equal(aRel(0).Close, aTicks(0).Close)
            Assert.Equal(aRel(aRel.Length - 1).Close, aTicks(aTicks.Length - 1).Close)
        Finally
            NeutrinoSession.OnUI(Function()
                                     frm.Close()
                                     frmRel.Close()
                                     Return True
                                 End Function)
            IO.File.Delete(IO.Path.Combine(sUserDir, "SelScrip.grd"))
        End Try
    End Sub

    ' A chart's trading system buys 5 SBIN at market (price 0): the order reaches the server and
    ' comes back as a trade.
    <Fact>
    Public Sub ChartOrder_MarketBuyOfAChartsSystem_EndsAsATrade()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.TrdBkDwnlded AndAlso g_objScripMaster.GetScripData(3045UI).Length > 0, "masters and books")
        ' Sums TradedQty over the trade book's rows for ScripCode 3045 on the window thread; the
        ' difference between two readings is this order's fill.
        Dim fnTraded As Func(Of Integer) = Function() NeutrinoSession.OnUI(Function() g_objTradeBook.dtCopy.Select("ScripCode=3045").Sum(Function(r) CInt(r("TradedQty"))))
        Dim iTraded As Integer = fnTraded()
        ' As a chart's PlaceBuyOrd reaches clsChartForm.
        NeutrinoSession.OnUI(Function() GetType(clsChartForm).GetMethod("PlaceBuyOrd", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g_objChartForms, New Object() {3045UI, 5, 0.0F}))
        ' Passes once the sum is exactly five above the baseline, e.g. 10 before the order and 15
        ' after.
        NeutrinoSession.WaitFor(Function() fnTraded() = iTraded + 5, "the chart's trade in the trade book")
    End Sub

End Class
