' Computes chart indicators from arrays of TickData bars: moving averages weighted by volume, by
' an indicator series or by a cascade of smoothing stages, least-squares forecast lines, Bollinger
' bands, a Parabolic SAR stop and the Ichimoku lines. The public calculators return arrays indexed
' like the input bars, and positions before the first full window stay at zero. Small private
' helpers (Average, StdDev, CoVar, GetTSF, GetLRF) compute statistics over an inclusive index
' range and are called once per output bar. Most methods catch exceptions, pass them to ErrorLog
' and return a zero-filled array, so a failed calculation shows up to callers as zeros rather than
' as an error.
Imports System, System.Math, System.Drawing.Color
Imports ClassLibrary.mdlCommon

Partial Public Module mdlBusLogic

#Region " Moving averages "

    ''' <summary>
    ''' Returns an average that starts as the simple mean of the first n closes at index n-1 and
    ''' takes one plain EMA step at index n. Later values mix the close, the previous value and the
    ''' value two bars back, with L weighting the previous change. With L = 0 the formula reduces to
    ''' an ordinary EMA.
    ''' </summary>
    Public Function CalcREMA(ByVal Ticks() As TickData, _
                             ByVal n As Integer, _
                    Optional ByVal L As Single = 0.5) As Single()

        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}
            Dim aRes(Ticks.GetUpperBound(0)) As Single
            Dim sum As Double
            ' Smoothing weight of the close, for example n = 9 gives 0.2.
            Dim a As Single = 2 / (1 + n)
            Dim i As Integer
            For i = 0 To n - 1
                sum += Ticks(i).Close
            Next
            aRes(n - 1) = sum / n
            aRes(n) = Ticks(n).Close * a + aRes(n - 1) * (1 - a)
            For i = n + 1 To Ticks.GetUpperBound(0)
                ' Worked step with n = 3 (a = 0.5) and L = 0.5: (0.5*C + 1.5*prev - 0.5*prev2) /
                ' 1.5, so a rising previous slope carries the average further in the same
                ' direction.
                aRes(i) = (Ticks(i).Close * a + aRes(i - 1) * (1 + 2 * L - a) - aRes(i - 2) * L) / (1 + L)
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try

    End Function

    ''' <summary>
    ''' Each bar moves the average toward its close by the fraction Vol / window volume. For
    ''' example, with a window of 1000, a bar volume of 200, a previous value of 10 and a close of
    ''' 12, the result is (800*10 + 200*12)/1000 = 10.4.
    ''' </summary>
    Public Function CalcEVWMA(ByVal Ticks() As TickData, _
                              ByVal nVolPer As Integer, _
                     Optional ByVal nVolFac As Integer = 0) As Single()
        Try
            ' The length check applies only in factor mode, because the fixed-window branch needs
            ' just one bar to seed from.
            If Ticks.Length < nVolPer And nVolFac <> 0 Then Return New Single(Ticks.Length - 1) {}
            Dim aRes(Ticks.GetUpperBound(0)) As Single
            If nVolFac = 0 Then
                Dim nVol As Integer = nVolPer
                aRes(0) = Ticks(0).Close
                For i As Integer = 1 To Ticks.GetUpperBound(0)
                    aRes(i) = ((nVol - Ticks(i).Vol) * aRes(i - 1) + Ticks(i).Vol * Ticks(i).Close) / nVol
                Next
            Else
                ' In factor mode the window volume is nVolFac times the nVolPer-bar average
                ' volume, so it follows recent activity.
                Dim aSMA() As Single = CalcSMA(Ticks, nVolPer, eHLC.Volume)
                ' Seeds one bar before the first average volume so that aRes(i - 1) exists when
                ' the loop begins at nVolPer - 1.
                aRes(nVolPer - 2) = Ticks(nVolPer - 2).Close
                For i As Integer = nVolPer - 1 To Ticks.GetUpperBound(0)
                    ' The product is stored in an Integer, so the window volume is rounded to a
                    ' whole number.
                    Dim nNowVol As Integer = aSMA(i) * nVolFac
                    aRes(i) = ((nNowVol - Ticks(i).Vol) * aRes(i - 1) + Ticks(i).Vol * Ticks(i).Close) / nNowVol
                Next
            End If
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try

    End Function

    ''' <summary>
    ''' Volume-weighted average of closes over a sliding window of n bars, returning
    ''' sum(close*vol)/sum(vol).
    ''' </summary>
    Public Function CalcVWMA(ByVal Ticks() As TickData, _
                             ByVal n As Integer) As Single()

        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}
            Dim aRes(Ticks.GetUpperBound(0)) As Single
            Dim sumPx, sumVol As Double
            For i As Integer = 0 To n - 1
                sumPx += Ticks(i).Close * Ticks(i).Vol
                sumVol += Ticks(i).Vol
            Next
            aRes(n - 1) = sumPx / sumVol
            For i As Integer = n To Ticks.GetUpperBound(0)
                ' Rolling update: the newest bar is added and the bar n places back is removed, so
                ' each step costs constant time instead of summing n bars again.
                sumPx += Ticks(i).Close * Ticks(i).Vol - Ticks(i - n).Close * Ticks(i - n).Vol
                sumVol += Ticks(i).Vol - Ticks(i - n).Vol
                aRes(i) = sumPx / sumVol
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try

    End Function

    ''' <summary>
    ''' Runs four chained stages that share the factor g. The first is an EMA that gives weight 1-g
    ''' to the close, and each later stage is fed by the one before it. The output weights the
    ''' stages 1, 2, 2, 1 and divides by 6.
    ''' </summary>
    Public Function CalcLFMA(ByVal Ticks() As TickData, _
                             ByVal g As Single) As Single()
        Try
            Dim nMax As Integer = Ticks.GetUpperBound(0)
            Dim EMA1() As Single = New Single(nMax) {}
            Dim EMA2() As Single = New Single(nMax) {}
            Dim EMA3() As Single = New Single(nMax) {}
            Dim EMA4() As Single = New Single(nMax) {}
            Dim LF() As Single = New Single(nMax) {}
            Dim dSum As Double = 0
            Dim i, n As Integer ' counter
            For i = 0 To 3
                dSum += +Ticks(i).Close
            Next
            ' All four stages are seeded with the mean of the first four closes at index 3, so LF
            ' stays zero up to index 3.
            EMA1(3) = dSum / 4
            EMA2(3) = EMA1(3)
            EMA3(3) = EMA1(3)
            EMA4(3) = EMA1(3)
            For n = 4 To nMax
                ' Example with g = 0.5, previous EMA1 10 and close 12: 0.5*12 + 0.5*10 = 11.
                EMA1(n) = (1 - g) * Ticks(n).Close + g * EMA1(n - 1)
                EMA2(n) = -g * EMA1(n) + EMA1(n - 1) + g * EMA2(n - 1)
                EMA3(n) = (-g * EMA2(n)) + EMA2(n - 1) + (g * EMA3(n - 1))
                EMA4(n) = (-g * EMA3(n)) + EMA3(n - 1) + (g * EMA4(n - 1))
                LF(n) = (EMA1(n) + 2 * EMA2(n) + 2 * EMA3(n) + EMA4(n)) / 6
            Next
            Return LF

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Simple moving average of closes whose period changes per bar, scaled from the indicator
    ''' value at that bar over the full range of aInd and clamped to [minN, maxN].
    ''' </summary>
    Public Function CalcIAA(ByVal Ticks() As TickData, _
                            ByVal aInd() As Single, _
                            ByVal maxN As Integer, _
                            ByVal minN As Integer) As Single()

        Try
            ' Sorts a copy to find the indicator's minimum and maximum without reordering the
            ' caller's array.
            Dim aSorted() As Single = New Single(aInd.Length - 1) {}
            Array.Copy(aInd, aSorted, aInd.Length)
            Array.Sort(aSorted)
            Dim minInd As Single = aSorted(0)
            Dim maxInd As Single = aSorted(aSorted.Length - 1)
            Dim nPer As Integer = 0
            Dim aRes(Ticks.GetUpperBound(0)) As Single
            For i As Integer = 0 To aInd.Length - 1
                ' Example with minN 10, maxN 30 and indicator values from 0 to 2: a value of 1.5
                ' gives 1.5*20/2 = 15 bars. The raw value is used, not its distance from the
                ' minimum.
                nPer = aInd(i) * (maxN - minN) / (maxInd - minInd)
                nPer = Min(maxN, Max(minN, nPer))
                ' Bars are skipped while nPer exceeds i, so the window start i-(nPer-1) is always
                ' at least 1 and those early bars stay zero.
                If nPer > i Then Continue For
                Dim sum As Double = 0
                For j As Integer = i - (nPer - 1) To i
                    sum += Ticks(j).Close
                Next
                aRes(i) = sum / nPer
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Same rolling window as CalcVWMA, but each close is weighted by the absolute value of the
    ''' matching aInd entry, so negative indicator values add weight instead of cancelling it.
    ''' </summary>
    Public Function CalcIWA(ByVal Ticks() As TickData, _
                            ByVal aInd() As Single, _
                            ByVal n As Integer) As Single()

        Try
            Dim aRes(Ticks.GetUpperBound(0)) As Single
            Dim sumPx, sumVol As Double
            For i As Integer = 0 To n - 1
                sumPx += Ticks(i).Close * Abs(aInd(i))
                sumVol += Abs(aInd(i))
            Next
            aRes(n - 1) = sumPx / sumVol
            For i As Integer = n To Ticks.GetUpperBound(0)
                sumPx += Ticks(i).Close * Abs(aInd(i)) - Ticks(i - n).Close * Abs(aInd(i - n))
                sumVol += Abs(aInd(i)) - Abs(aInd(i - n))
                aRes(i) = sumPx / sumVol
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try

    End Function

#End Region

#Region " Other moving averages "

    ''' <summary>
    ''' Time-series forecast: for each full window of n bars, fits a least-squares line and returns
    ''' its value one step past the window.
    ''' </summary>
    Private Function CalcTSF(ByVal Ticks() As TickData, _
                             ByVal n As Integer) As Single()

        Try
            Dim aRes(Ticks.GetUpperBound(0)) As Single
            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                aRes(i) = GetTSF(Ticks, i - n + 1, i)
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try

    End Function

    ''' <summary>
    ''' Places the window's bars at x = 1..n, so the mean of x is (n+1)/2. Slope b =
    ''' sum(dx*dy)/sum(dx^2), and am is the intercept at x = 0. On an exception the function returns
    ''' the default 0.
    ''' </summary>
    Private Function GetTSF(ByVal Ticks() As TickData, _
                            ByVal iSt As Integer, _
                            ByVal iEn As Integer) As Single
        Try
            Dim n As Integer = iEn - iSt + 1
            Dim avgY As Single = Average(Ticks, iSt, iEn)
            Dim avgX As Single = (n + 1) / 2
            Dim sumN, sumD As Double
            For i As Integer = iSt To iEn
                sumN += (i - iSt + 1 - avgX) * (Ticks(i).Close - avgY)
                sumD += ((i - iSt + 1 - avgX) ^ 2)
            Next
            Dim b As Single = sumN / sumD
            Dim am As Single = avgY - avgX * b
            ' Example with closes 1, 2, 4: avgY = 7/3, b = 1.5, am = -2/3, so the forecast at x =
            ' 4 is 5.33.
            Return (n + 1) * b + am

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    ''' <summary>
    ''' Linear regression value at the last bar of each window, which differs from CalcTSF only in
    ''' where the fitted line is evaluated.
    ''' </summary>
    Private Function CalcLRF(ByVal Ticks() As TickData, _
                             ByVal n As Integer) As Single()

        Try
            Dim aRes(Ticks.GetUpperBound(0)) As Single
            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                aRes(i) = GetLRF(Ticks, i - n + 1, i)
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try

    End Function

    Private Function GetLRF(ByVal Ticks() As TickData, _
                            ByVal iSt As Integer, _
                            ByVal iEn As Integer) As Single
        Try
            Dim n As Integer = iEn - iSt + 1
            Dim avgY As Single = Average(Ticks, iSt, iEn)
            Dim avgX As Single = (n + 1) / 2
            Dim sumN, sumD As Double
            For i As Integer = iSt To iEn
                sumN += (i - iSt + 1 - avgX) * (Ticks(i).Close - avgY)
                sumD += ((i - iSt + 1 - avgX) ^ 2)
            Next
            Dim b As Single = sumN / sumD
            Dim am As Single = avgY - avgX * b
            ' Evaluates the line at x = n, the window's own last bar. For closes 1, 2, 4 this
            ' gives 3*1.5 - 2/3 = 3.83.
            Return n * b + am

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    ''' <summary>
    ''' Overload for a plain Single series. On an exception it returns an empty array, not one that
    ''' matches the input length.
    ''' </summary>
    Private Function CalcLRF(ByVal aTicks() As Single, _
                             ByVal n As Integer) As Single()

        Try
            Dim aRes(aTicks.GetUpperBound(0)) As Single
            For i As Integer = n - 1 To aTicks.GetUpperBound(0)
                aRes(i) = GetLRF(aTicks, i - n + 1, i)
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single() {}
        End Try

    End Function

    ''' <summary>
    ''' Same fit as the TickData overload, reading raw values instead of Close.
    ''' </summary>
    Private Function GetLRF(ByVal aTicks() As Single, _
                            ByVal iSt As Integer, _
                            ByVal iEn As Integer) As Single
        Try
            Dim n As Integer = iEn - iSt + 1
            Dim avgY As Single = Average(aTicks, iSt, iEn)
            Dim avgX As Single = (n + 1) / 2
            Dim sumN, sumD As Double
            For i As Integer = iSt To iEn
                sumN += (i - iSt + 1 - avgX) * (aTicks(i) - avgY)
                sumD += ((i - iSt + 1 - avgX) ^ 2)
            Next
            Dim b As Single = sumN / sumD
            Dim am As Single = avgY - avgX * b
            Return n * b + am

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    Private Function CalcZeroLag(ByVal Ticks() As TickData, _
                                 ByVal n As Integer) As Single()
        Return CalcEMA(Ticks, n, -1, True, eHLC.Close)
    End Function

    ''' <summary>
    ''' Sum of an arithmetic progression with first term a, n terms and step d. For example, a = 1,
    ''' n = 4, d = 2 gives (2+6)*4/2 = 16 = 1+3+5+7.
    ''' </summary>
    Private Function SumOfAP(ByVal a As Single, _
                             ByVal n As Long, _
                             ByVal d As Single) As Double
        Try
            Return (2 * a + (n - 1) * d) * n / 2

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    ''' <summary>
    ''' Combines elements 0, 2, 4 and 6 of aData with fixed coefficients and scales the result by
    ''' 0.075*Period + 0.54 (2.04 for Period 20). aData must hold at least seven values, otherwise
    ''' the catch returns 0.
    ''' </summary>
    Private Function Hilbert(ByVal aData() As Single, _
                             ByVal Period As Single) As Single
        Try
            Dim a As Single = 0.075 * Period + 0.54
            Return (0.0962F * aData(6) + 0.5769F * aData(4) - 0.5769F * aData(2) - 0.0962F * aData(0)) * a

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

#End Region

#Region " Bollinger Band "

    ''' <summary>
    ''' Returns rows aligned with the bars. Column 0 is the upper band, 1 the n-bar SMA and 2 the
    ''' lower band, each band sd standard deviations away. Rows before n-1 stay zero.
    ''' </summary>
    Public Function CalcBollBand(ByVal Ticks() As TickData, _
                                 ByVal n As Integer, _
                                 ByVal sd As Integer, _
                        Optional ByVal HLC As eHLC = eHLC.Close) As Single(,)
        Try
            Dim ma() As Single = CalcSMA(Ticks, n, HLC)
            Dim aRes(Ticks.GetUpperBound(0), 2) As Single
            Dim s As Single
            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                ' The deviation is taken over the same n-bar window and price field as the moving
                ' average, so the bands center on it.
                s = StdDev(Ticks, i - n + 1, i, HLC)
                aRes(i, 0) = ma(i) + sd * s
                aRes(i, 1) = ma(i)
                aRes(i, 2) = ma(i) - sd * s
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1, 2) {}
        End Try
    End Function

    ''' <summary>
    ''' Population standard deviation, dividing by n rather than n-1. For values 1, 2, 3 it gives
    ''' sqrt(2/3), about 0.816. The HLC argument picks the price field through TickData's indexer.
    ''' </summary>
    Private Function StdDev(ByVal Ticks() As TickData, _
                            ByVal iStart As Integer, _
                            ByVal iEnd As Integer, _
                   Optional ByVal HLC As eHLC = eHLC.Close) As Single
        Try
            Dim sum As Double = 0
            Dim n As Integer = iEnd - iStart + 1
            Dim Avg As Single = Average(Ticks, iStart, iEnd, HLC)
            For i As Integer = iStart To iEnd
                sum += (Ticks(i)(HLC) - Avg) ^ 2
            Next
            Return (sum / n) ^ 0.5

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    ''' <summary>
    ''' Same population deviation over a plain Single series.
    ''' </summary>
    Private Function StdDev(ByVal aTicks() As Single, _
                            ByVal iStart As Integer, _
                            ByVal iEnd As Integer) As Single
        Try
            Dim sum As Double = 0
            Dim n As Integer = iEnd - iStart + 1
            Dim Avg As Single = Average(aTicks, iStart, iEnd)
            For i As Integer = iStart To iEnd
                sum += (aTicks(i) - Avg) ^ 2
            Next
            Return (sum / n) ^ 0.5

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    ''' <summary>
    ''' Arithmetic mean of the chosen price field over the inclusive range iStart..iEnd.
    ''' </summary>
    Private Function Average(ByVal Ticks() As TickData, _
                             ByVal iStart As Integer, _
                             ByVal iEnd As Integer, _
                    Optional ByVal HLC As eHLC = eHLC.Close) As Single
        Try
            Dim sum As Double = 0
            Dim n As Integer = iEnd - iStart + 1
            For i As Integer = iStart To iEnd
                sum += Ticks(i)(HLC)
            Next
            Return sum / n

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    Private Function Average(ByVal aTicks() As Single, _
                             ByVal iStart As Integer, _
                             ByVal iEnd As Integer) As Single
        Try
            Dim sum As Double = 0
            Dim n As Integer = iEnd - iStart + 1
            For i As Integer = iStart To iEnd
                sum += aTicks(i)
            Next
            Return sum / n

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    ''' <summary>
    ''' Population covariance over iSt..iEn, using means the caller has already computed rather than
    ''' recomputing them.
    ''' </summary>
    Private Function CoVar(ByVal aX() As Single, _
                           ByVal aY() As Single, _
                           ByVal avgX As Single, _
                           ByVal avgY As Single, _
                           ByVal iSt As Integer, _
                           ByVal iEn As Integer) As Single
        Try
            Dim sum As Double = 0
            For i As Integer = iSt To iEn
                sum += (aX(i) - avgX) * (aY(i) - avgY)
            Next
            Return sum / (iEn - iSt + 1)

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

#End Region

#Region " Trend following indicators "

    ''' <summary>
    ''' Returns the stop value for each bar. EP holds the stop, HP the extreme price of the current
    ''' trend, T the direction (+1 up, -1 down) and aAF the acceleration. Bars 0 to 2 stay zero, and
    ''' at least four bars are needed.
    ''' </summary>
    Public Function CalcParabolicSAR(ByVal Ticks() As TickData, _
                                     Optional ByVal af As Single = 0.02, _
                                     Optional ByVal maxaf As Single = 0.2) As Single()

        Try
            Dim nMax As Integer = Ticks.GetUpperBound(0)
            Dim EP() As Single = New Single(nMax) {}
            Dim HP() As Single = New Single(nMax) {}
            Dim aAF() As Single = New Single(nMax) {}
            Dim T() As Single = New Single(nMax) {}

            ' Bars 0 to 2 seed the first stop with their lowest low, and bars 0 to 3 seed HP with
            ' their highest high. T(2) = 1 starts the series as an uptrend.
            Dim i As Integer = 3
            EP(i) = Ticks(0).Low
            HP(i) = Ticks(0).High
            ' Seeding T(2) gives the loop a valid T(i - 2) at its first bar, i = 4.
            T(i - 1) = 1
            For j As Integer = 1 To 3
                If j < 3 AndAlso Ticks(j).Low < EP(i) Then EP(i) = Ticks(j).Low
                If Ticks(j).High > HP(i) Then HP(i) = Ticks(j).High
            Next
            aAF(i) = af 'Formula 7-8
            'Formula 7-3
            If T(i - 1) = 1 Then
                If Ticks(i).Low > EP(i) Then
                    T(i) = 1
                Else
                    T(i) = -1
                End If
            Else
                If Ticks(i).High < EP(i) Then
                    T(i) = -1
                Else
                    T(i) = 1
                End If
            End If

            ''UTPT i = iBar + 1
            For i = i + 1 To nMax
                ' While the trend has held for two bars, the stop moves toward the extreme by the
                ' acceleration fraction. An uptrend stop is then capped at the lower of the
                ' previous two lows, and a downtrend stop at the higher of the previous two highs.
                ' Example: stop 100, extreme 110 and acceleration 0.02 give 100.2 before the cap.
                If T(i - 1) = T(i - 2) Then
                    Dim temp As Single = EP(i - 1) + aAF(i - 1) * (HP(i - 1) - EP(i - 1))
                    If T(i - 1) = 1 Then
                        EP(i) = Min(temp, Min(Ticks(i - 1).Low, Ticks(i - 2).Low))
                    Else
                        EP(i) = Max(temp, Max(Ticks(i - 1).High, Ticks(i - 2).High))
                    End If
                Else
                    ' On the bar after a reversal, the stop jumps to the extreme reached in the
                    ' trend that just ended.
                    EP(i) = HP(i - 1)
                End If

                ' Updates the extreme with this bar, then flips the trend if the bar's low
                ' (uptrend) or high (downtrend) crosses the stop.
                If T(i - 1) = 1 Then
                    HP(i) = Max(Ticks(i).High, HP(i - 1))
                    If Ticks(i).Low > EP(i) Then
                        T(i) = 1
                    Else : T(i) = -1
                    End If
                Else
                    HP(i) = Min(Ticks(i).Low, HP(i - 1))
                    If Ticks(i).High < EP(i) Then
                        T(i) = -1
                    Else : T(i) = 1
                    End If
                End If

                ' The acceleration grows by af only when a new extreme is set in an unchanged
                ' trend, and it is capped at maxaf. With 0.02 and 0.2 it reaches the cap after
                ' nine increases. A reversal resets it to af.
                If T(i) = T(i - 1) Then
                    If T(i) = 1 Then
                        If HP(i) > HP(i - 1) Then
                            aAF(i) = Min(aAF(i - 1) + af, maxaf)
                        Else : aAF(i) = aAF(i - 1)
                        End If
                    Else
                        If HP(i) < HP(i - 1) Then
                            aAF(i) = Min(aAF(i - 1) + af, maxaf)
                        Else : aAF(i) = aAF(i - 1)
                        End If
                    End If
                Else : aAF(i) = af
                End If
            Next

            Return EP

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1) {}
        End Try

    End Function

    ''' <summary>
    ''' Returns nMax+n2+1 rows. Column 0 is the n1-bar and column 1 the n2-bar SMA of median price,
    ''' column 2 their mean shifted n2 bars forward, column 3 the n3-bar SMA shifted n2 bars
    ''' forward, and column 4 the close shifted n2 bars back. Rows after nMax hold only columns 2
    ''' and 3.
    ''' </summary>
    Public Function CalcIchimokuClouds(ByVal Ticks() As TickData, _
                                       ByVal n1 As Integer, _
                                       ByVal n2 As Integer, _
                                       ByVal n3 As Integer) As Single(,)
        Try
            Dim nMax As Integer = Ticks.GetUpperBound(0)
            Dim aMedPr() As Single = CalcMedPr(Ticks)
            Dim aTenkan() As Single = CalcSMA(aMedPr, n1)
            Dim aKijun() As Single = CalcSMA(aMedPr, n2)
            Dim aKumo() As Single = New Single(nMax + n2) {}
            Dim aaKumo() As Single
            For i As Integer = n2 To nMax + n2
                ' Where the n2-bar average is still zero (its warm-up), the shifted cloud value is
                ' also kept at zero.
                If aKijun(i - n2) = 0 Then
                    aKumo(i) = 0
                Else
                    aKumo(i) = (aTenkan(i - n2) + aKijun(i - n2)) / 2
                End If
            Next
            'Order of calculating Aa and Ab is reverted - 
            aaKumo = CalcSMA(aMedPr, n3)
            ReDim Preserve aaKumo(nMax + n2)
            ' Copies from the top index down so that each source value is read before a lower
            ' index overwrites it.
            For i As Integer = nMax + n2 To n2 Step -1
                aaKumo(i) = aaKumo(i - n2)
            Next
            'Midprice has to be revert in relation to it's position
            'if it has to be displayed in positive time (right side)
            Dim aMidPrice() As Single = New Single(nMax) {}
            ' The last n2 rows of this column stay zero, because no close exists n2 bars after
            ' them.
            For i As Integer = 0 To nMax - n2
                aMidPrice(i) = Ticks(i + n2).Close
            Next
            'Copy all data to the 2-dim array
            Dim aRes(nMax + n2, 4) As Single
            For i As Integer = 0 To nMax + n2
                If i <= nMax Then
                    aRes(i, 0) = aTenkan(i)
                    aRes(i, 1) = aKijun(i)
                    aRes(i, 4) = aMidPrice(i)
                End If
                aRes(i, 2) = aKumo(i)
                aRes(i, 3) = aaKumo(i)
            Next
            Return aRes

        Catch exc As Exception
            ErrorLog(exc)
            Return New Single(Ticks.Length - 1, 4) {}
        End Try
    End Function
#End Region

End Module
