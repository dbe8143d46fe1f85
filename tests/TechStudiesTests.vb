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
End Class
