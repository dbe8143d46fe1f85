Imports TechStudies
Imports TechStudies.mdlStruct
Imports Xunit

Public Class TechStudiesTests

    Private Shared Function Bars(ParamArray closes() As Single) As TickData()
        Dim t(closes.Length - 1) As TickData
        For i As Integer = 0 To closes.Length - 1
            t(i).Close = closes(i)
            t(i).High = closes(i) + 1
            t(i).Low = closes(i) - 1
        Next
        Return t
    End Function

    <Fact>
    Public Sub CalcSMA_AveragesTheLastNBars()
        ' By hand: (1+2+3)/3 = 2, (2+3+4)/3 = 3; bars before n-1 stay 0.
        Assert.Equal(New Single() {0, 0, 2, 3}, mdlBusLogic.CalcSMA(Bars(1, 2, 3, 4), 3))
        ' Median price of bar 2 and 3: (H+L)/2 = close.
        Assert.Equal(2.5F, mdlBusLogic.CalcSMA(Bars(1, 2, 3), 2, eHLC.Median)(2))
    End Sub

    <Fact>
    Public Sub CalcWilliamsR_TakesTheLastNBars()
        ' By hand, n = 3 at bar 3: bars 1..3 give high 15, low 10, close 14: (15-14)/(15-10)*-100.
        Assert.Equal(-20.0F, mdlBusLogic.CalcWilliamsR(Bars(10, 12, 11, 14), 3)(3))
    End Sub

    <Fact>
    Public Sub CalcSMA_TooFewBarsGivesZeros()
        Assert.Equal(New Single() {0, 0}, mdlBusLogic.CalcSMA(Bars(1, 2), 3))
    End Sub

    <Fact>
    Public Sub CalcATRChannel_UsesTheATRBarsAndFactorItIsGiven()
        ' H = C+1 and L = C-1: true ranges are 2 until the jump to 10, whose range is 11 - 5 = 6.
        ' A 2-bar ATR there is (2 + 6) / 2 = 4 (a 3-bar one would be 3.33).
        Dim ch(,) As Single = mdlBusLogic.CalcATRChannel(Bars(1, 2, 3, 4, 5, 10), 3, 2, 3)
        ' Factor 3 puts the upper band 3 * 4 = 12 over the EMA; warm-up rows stay 0.
        Assert.Equal(12.0, ch(5, 0) - ch(5, 1), 3)
        Assert.Equal(0.0F, ch(1, 0))
    End Sub

    <Fact>
    Public Sub CalcAMA_FlatWindowKeepsTheAverage()
        ' Bars 0..3 share a close of 5, so the first 3-bar window has no movement at all.
        Dim ama() As Single = mdlBusLogic.CalcAMA(Bars(5, 5, 5, 5), 3)
        Assert.Equal(5.0F, ama(3))
    End Sub

    <Fact>
    Public Sub CalcEoM_KeepsTheFraction()
        ' Median 50 to 50.5 on volume 10000: 0.5 / (10000 / 50.5) = 0.002525, not rounded to 0.
        Dim t() As TickData = Bars(50, 50.5F)
        t(1).Vol = 10000
        Assert.Equal(0.002525, mdlBusLogic.CalcEoM(t)(1), 6)
    End Sub
End Class
