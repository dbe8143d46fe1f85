Imports System.Reflection
Imports Neutrino
Imports TechStudies.mdlStruct
Imports Xunit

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
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(RELIANCE).Length > 0, "masters")

        ' mdlChart is the program's own module: OpenChart as Market > Chart calls it.
        Dim miOpen As MethodInfo = GetType(MDINeutrino).Assembly.GetType("Neutrino.mdlChart").GetMethod("OpenChart",
            New Type() {GetType(Boolean), GetType(UInteger), GetType(String), GetType(ChartInfo), GetType(Drawing.Rectangle), GetType(eChartPeriod), GetType(Boolean)})
        NeutrinoSession.OnUI(Function() miOpen.Invoke(Nothing, New Object() {True, RELIANCE, "RELIANCE", New ChartInfo, New Drawing.Rectangle, eChartPeriod.EndOfDay, False}))

        ' The bars the chart draws (its own field).
        Dim frm As xCharts.frmChart = Nothing, aTicks() As TickData = {}
        NeutrinoSession.WaitFor(Function()
                                    frm = g_objChartForms.GetCharts(RELIANCE).FirstOrDefault
                                    If frm IsNot Nothing Then aTicks = CType(GetType(xCharts.frmChart).GetField("m_Ticks2Plot", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), TickData())
                                    Return frm IsNot Nothing AndAlso frm.DataDownloaded AndAlso aTicks.Length > 0
                                End Function, "the chart's bars")

        Dim oScrip As TradeServer.clsMarket.clsScrip = TradeServer.mdlMain.g_objMarket.GetScrip(RELIANCE)
        Dim lBars As List(Of GalneVex.Custom.EOD_Data) = TradeServer.mdlMain.g_objMarket.GetBars(oScrip)
        Assert.Equal(lBars.Count, aTicks.Length)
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

End Class
