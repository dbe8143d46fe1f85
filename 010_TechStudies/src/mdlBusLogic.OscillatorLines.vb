' Computes oscillator series from tick arrays, mostly returning one value or one row per input
' tick, with slots the loops never reach left at zero. Most functions build a per-bar quantity in
' a first pass, such as volume-weighted close location, typical-price flow, up and down moves, or
' position within a high-low range. They then either roll a window sum forward by adding the
' newest bar and dropping the oldest, or hand the series to the module's CalcSMA or CalcEMA.
' Several stack these steps, chaining EMAs or averaging stochastic lines twice. Array functions
' pass any exception to ErrorLog and return an empty array, so callers should check the length.
Imports System.Data.OleDb
Imports ClassLibrary
Imports System.Math

Partial Public Module mdlBusLogic




#Region "OSILatorsLines"

    ''' <summary>
    ''' Each bar's close location ((C-L)-(H-C))/(H-L), between -1 and 1, is weighted by volume. The
    ''' n-bar sum is divided by the n-bar volume and scaled by 100. Example: H=10, L=8, C=9.5,
    ''' Vol=100 gives (1.5-0.5)/2*100 = 50. A bar with High = Low adds 0 to the numerator, but its
    ''' volume still counts.
    ''' </summary>
    Function CalcCMF(Ticks() As TickData, n As Integer) As Single()

        Try
            Dim nTime As Integer
            Dim PriceVol As Double
            Dim nVol As Double

            nTime = Ticks.GetUpperBound(0)
            PriceVol = 0
            nVol = 0
            ' This loop seeds the first window, bars 0 to n-1. Ticks must hold at least n bars, or
            ' the index throws and the catch returns an empty array.
            For i As Integer = 0 To n - 1
                PriceVol += If(Ticks(i).High = Ticks(i).Low, 0, (Ticks(i).Close - Ticks(i).Low - (Ticks(i).High - Ticks(i).Close)) / (Ticks(i).High - Ticks(i).Low) * Ticks(i).Vol)
                nVol += Ticks(i).Vol
            Next

            Dim CMF(Ticks.GetUpperBound(0)) As Single
            ' The first full window ends at n-1, so this is the first filled slot. If the window
            ' volume is zero, the Double division yields NaN or infinity instead of throwing.
            CMF(n - 1) = CSng(PriceVol / nVol) * 100
            ' Each step adds bar i and subtracts bar i-n, which has just left the window i-n+1..i.
            ' This keeps each step constant-cost instead of re-summing n bars.
            For i As Integer = n To nTime
                PriceVol += If(Ticks(i).High = Ticks(i).Low, 0, (Ticks(i).Close - Ticks(i).Low - (Ticks(i).High - Ticks(i).Close)) / (Ticks(i).High - Ticks(i).Low) * Ticks(i).Vol)
                PriceVol -= If(Ticks(i - n).High = Ticks(i - n).Low, 0, (Ticks(i - n).Close - Ticks(i - n).Low - (Ticks(i - n).High - Ticks(i - n).Close)) / (Ticks(i - n).High - Ticks(i - n).Low) * Ticks(i - n).Vol)
                nVol += (Ticks(i).Vol - Ticks(i - n).Vol)
                CMF(i) = CSng(PriceVol / nVol) * 100
            Next

            Return CMF

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Typical price is (High + Low + the HLC-selected field)/3, and typical price times volume is
    ''' the bar's flow. The flow is booked as positive when typical price rose from the previous
    ''' bar, and as negative otherwise, including when it is unchanged. The result is 100 - 100/(1 +
    ''' pos/neg) over n bars.
    ''' </summary>
    Function CalcMFI(Ticks() As TickData, n As Integer, Optional HLC As eHLC = eHLC.Close) As Single()


        Try
            Dim TypPrice, nMoneyFlow As Single
            Dim PosMFlow(Ticks.GetUpperBound(0)), NegMFlow(Ticks.GetUpperBound(0)), MoneyFlow, PosMoneyFlow, NegMoneyFlow As Double
            ' Bar 0 only seeds the previous typical price. Its flow is never booked, so slot 0 of
            ' both flow arrays stays 0.
            TypPrice = (Ticks(0).High + Ticks(0).Low + Ticks(0)(HLC)) / 3
            For i As Integer = 1 To Ticks.GetUpperBound(0)
                'Calculate money flow 
                nMoneyFlow = (Ticks(i).High + Ticks(i).Low + Ticks(i)(HLC)) / 3
                ' nMoneyFlow holds this bar's typical price, and multiplying by volume gives the
                ' raw flow.
                MoneyFlow = nMoneyFlow * Ticks(i).Vol
                If nMoneyFlow > TypPrice Then
                    PosMFlow(i) = MoneyFlow
                Else
                    NegMFlow(i) = MoneyFlow
                End If
                TypPrice = nMoneyFlow
            Next


            'Sums initial money flow according to period 
            For i As Integer = 1 To n - 1
                ' The seed covers bars 1 to n-1 because bar 0 carries no flow. Its zero is what
                ' drops out at i = n below, leaving bars 1..n.
                PosMoneyFlow += PosMFlow(i)
                NegMoneyFlow += NegMFlow(i)
            Next

            'Calculate money flow index finally
            Dim MFI(Ticks.GetUpperBound(0)) As Single
            ' Example: pos 300 and neg 100 give 100 - 100/(1+3) = 75. If neg is 0 the Double ratio
            ' is infinite and the result is 100. If both are 0 the result is NaN.
            MFI(n - 1) = 100 - (100 / (1 + PosMoneyFlow / NegMoneyFlow))


            For i As Integer = n To Ticks.GetUpperBound(0)
                ' Adding bar i and removing bar i-n keeps both sums over exactly bars i-n+1..i.
                PosMoneyFlow += PosMFlow(i) - PosMFlow(i - n)
                NegMoneyFlow += NegMFlow(i) - NegMFlow(i - n)

                MFI(i) = 100 - (100 / (1 + PosMoneyFlow / NegMoneyFlow))

            Next

            Return MFI


        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Gives the difference of Close n bars apart, leaving slots 0..n-1 at 0. Example: n = 5 with
    ''' close 10, then 12 five bars later, gives 2.
    ''' </summary>
    Function CalcMomentum(Ticks() As TickData, n As Integer) As Single()

        Try
            Dim Momentum(Ticks.GetUpperBound(0)) As Single

            For i As Integer = n To Ticks.GetUpperBound(0)
                Momentum(i) = Ticks(i).Close - Ticks(i - n).Close
            Next

            Return Momentum

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Gives the percent change of the selected field over n bars. Example: 110 against 100 gives
    ''' (1.1-1)*100 = 10.
    ''' </summary>
    Function CalcROC(Ticks() As TickData, n As Integer, Optional HLC As eHLC = eHLC.Close) As Single()

        Try
            Dim ROC(Ticks.GetUpperBound(0)) As Single

            For i As Integer = n To Ticks.GetUpperBound(0)
                ROC(i) = (Ticks(i)(HLC) / Ticks(i - n)(HLC) - 1) * 100
            Next

            Return ROC

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Uses the same n-bar pairing as CalcROC, but returns the raw difference in price units
    ''' instead of a percentage.
    ''' </summary>
    Function CalcROCAbs(Ticks() As TickData, n As Integer, Optional HLC As eHLC = eHLC.Close) As Single()

        Try
            Dim ROC(Ticks.GetUpperBound(0)) As Single

            For i As Integer = n To Ticks.GetUpperBound(0)
                ROC(i) = Ticks(i)(HLC) - Ticks(i - n)(HLC)
            Next

            Return ROC

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Works like CalcRSI, but compares each value with the one nMom bars earlier instead of the
    ''' previous bar. Gains and losses are then averaged with avg = (avg*(n-1) + new)/n.
    ''' </summary>
    Function CalcRMI(Ticks() As TickData, n As Integer, nMom As Integer, Optional HLC As eHLC = eHLC.Close) As Single()

        Try
            Dim Diff(Ticks.GetUpperBound(0)), MinusDiff(Ticks.GetUpperBound(0)) As Single
            ' Each bar lands in only one array, and an unchanged value goes to MinusDiff as 0.
            ' Slots below nMom stay 0 in both arrays.
            For i As Integer = nMom To Ticks.GetUpperBound(0)

                If Ticks(i)(HLC) > Ticks(i - nMom)(HLC) Then
                    Diff(i) = Ticks(i)(HLC) - Ticks(i - nMom)(HLC)
                Else
                    MinusDiff(i) = Ticks(i - nMom)(HLC) - Ticks(i)(HLC)
                End If

            Next


            Dim nUp, nMinus As Double

            ' This loop sums slots 1 to n-1, and the next lines divide the sums by n to start the
            ' averages. The first RMI value therefore lands at n-1.
            For i As Integer = 1 To n - 1
                nUp += Diff(i)
                nMinus += MinusDiff(i)
            Next

            Dim EMAUp, EMAMinus As Single

            EMAUp = nUp / n
            EMAMinus = nMinus / n

            Dim RMI(Ticks.GetUpperBound(0)) As Single
            ' Example: averages 2 and 1 give 100*2/3 = 66.7. Both averages at zero give NaN.
            RMI(n - 1) = 100 * EMAUp / (EMAUp + EMAMinus)

            For i As Integer = n To Ticks.GetUpperBound(0)

                ' Each step keeps (n-1)/n of the old average and adds 1/n of the new value.
                ' Example: n = 14, old 2, new 0.6 gives (26+0.6)/14 = 1.9.
                EMAUp = (EMAUp * (n - 1) + Diff(i)) / n
                EMAMinus = (EMAMinus * (n - 1) + MinusDiff(i)) / n

                RMI(i) = 100 * EMAUp / (EMAUp + EMAMinus)

            Next

            Return RMI

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Each bar's move from the previous bar goes into UpMove or MinusDiff. The averages are seeded
    ''' with the plain mean of moves 1..n, then updated with avg = (avg*(n-1) + move)/n. Ticks needs
    ''' more than n bars, otherwise the index throws and an empty array comes back.
    ''' </summary>
    Function CalcRSI(Ticks() As TickData, n As Integer, Optional HLC As eHLC = eHLC.Close) As Single()

        Try
            Dim iTicks As Integer = Ticks.GetUpperBound(0)
            Dim UpMove(iTicks), MinusDiff(iTicks) As Single

            For i As Integer = 1 To iTicks
                If Ticks(i)(HLC) > Ticks(i - 1)(HLC) Then
                    UpMove(i) = Ticks(i)(HLC) - Ticks(i - 1)(HLC)
                Else
                    MinusDiff(i) = Ticks(i - 1)(HLC) - Ticks(i)(HLC)
                End If
            Next

            Dim RSI(iTicks) As Single

            Dim PosAvg, MinusAvg As Single
            For i As Integer = 1 To n
                PosAvg += UpMove(i)
                MinusAvg += MinusDiff(i)
            Next
            PosAvg /= n
            MinusAvg /= n

            ' The first value sits at index n because no move exists at index 0. Example: n = 3
            ' with moves +2, -1, +1 gives PosAvg 1, MinusAvg 1/3 and RSI 75.
            RSI(n) = 100 * (PosAvg / (PosAvg + MinusAvg))


            For i As Integer = n + 1 To iTicks
                PosAvg = (PosAvg * (n - 1) + UpMove(i)) / n
                MinusAvg = (MinusAvg * (n - 1) + MinusDiff(i)) / n
                RSI(i) = 100 * (PosAvg / (PosAvg + MinusAvg))
            Next

            Return RSI

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Runs the same algorithm as the TickData overload on a plain Single series. CalcRSISmooth
    ''' calls it with an EMA-smoothed series.
    ''' </summary>
    Function CalcRSI(aTicks() As Single, n As Integer, Optional HLC As eHLC = eHLC.Close) As Single()

        Try
            Dim iTicks As Integer = aTicks.GetUpperBound(0)
            Dim UpMove(iTicks), MinusDiff(iTicks) As Single

            For i As Integer = 1 To iTicks
                If aTicks(i) > aTicks(i - 1) Then
                    UpMove(i) = aTicks(i) - aTicks(i - 1)
                Else
                    MinusDiff(i) = aTicks(i - 1) - aTicks(i)
                End If
            Next

            Dim RSI(iTicks) As Single

            Dim PosAvg, MinusAvg As Single
            For i As Integer = 1 To n
                PosAvg += UpMove(i)
                MinusAvg += MinusDiff(i)
            Next
            PosAvg /= n
            MinusAvg /= n

            RSI(n) = 100 * (PosAvg / (PosAvg + MinusAvg))


            For i As Integer = n + 1 To iTicks
                PosAvg = (PosAvg * (n - 1) + UpMove(i)) / n
                MinusAvg = (MinusAvg * (n - 1) + MinusDiff(i)) / n
                RSI(i) = 100 * (PosAvg / (PosAvg + MinusAvg))
            Next

            Return RSI

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function
    ''' <summary>
    ''' Calculates the Relative Strength Index of the closing prices between two tick positions.
    ''' </summary>
    ''' <param name="Ticks">The tick data.</param>
    ''' <param name="iSt">The first tick position.</param>
    ''' <param name="iEn">The last tick position.</param>
    ''' <returns>The RSI value.</returns>
    Function CalcSingleRSI(ByVal Ticks() As TickData, ByVal iSt As Integer, ByVal iEn As Integer) As Single

        Try

            Dim iTicks As Integer = iEn - iSt + 1
            Dim CAvg As Single
            Dim USum, DSum As Double

            ' Only the raw sums of gains and losses over iSt..iEn are used, with no smoothing. 100
            ' - 100/(1 + U/D) equals 100*U/(U+D).
            For i As Integer = iSt + 1 To iEn

                If Ticks(i).Close > Ticks(i - 1).Close Then
                    USum += Ticks(i).Close - Ticks(i - 1).Close
                Else
                    DSum += Ticks(i - 1).Close - Ticks(i).Close
                End If

            Next

            ' A window with no losses makes DSum 0, so CAvg is infinite and the result is 100. A
            ' window with no moves at all gives NaN.
            CAvg = USum / DSum
            Return 100 - (100 / (1 + CAvg))

        Catch ex As Exception
            ' After an exception, control falls out of the function, which returns Single's
            ' default of 0.
            ErrorLog(ex)

        End Try

    End Function


    ''' <summary>
    ''' Uses the same up and down moves as CalcRSI, but averages them with CalcSMA over n instead of
    ''' the recursive update, then applies 100 - 100/(1 + up/down).
    ''' </summary>
    Function CalcRSICutler(Ticks() As TickData, n As Integer, Optional HLC As eHLC = eHLC.Close) As Single()

        Try
            Dim iTicks As Integer = Ticks.GetUpperBound(0)
            Dim UpMove(iTicks), MinusDiff(iTicks) As Single

            For i As Integer = 1 To iTicks
                If Ticks(i)(HLC) > Ticks(i - 1)(HLC) Then
                    UpMove(i) = Ticks(i)(HLC) - Ticks(i - 1)(HLC)
                Else
                    MinusDiff(i) = Ticks(i - 1)(HLC) - Ticks(i)(HLC)
                End If
            Next

            UpMove = CalcSMA(UpMove, n)
            MinusDiff = CalcSMA(MinusDiff, n)

            Dim RSI(iTicks) As Single

            ' The loop starts at n, so whatever CalcSMA puts in lower slots is not used.
            For i As Integer = n To iTicks
                ' Skipping a zero loss average avoids an infinite ratio, so those slots stay 0
                ' rather than 100.
                If Not MinusDiff(i) = 0 Then
                    RSI(i) = 100 - (100 / (1 + UpMove(i) / MinusDiff(i)))
                End If
            Next

            Return RSI

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' First smooths the ticks with CalcEMA over nSmooth bars, then runs the Single overload of
    ''' CalcRSI on that series with period n.
    ''' </summary>
    Function CalcRSISmooth(Ticks() As TickData, n As Integer, nSmooth As Integer) As Single()

        Try


            Dim SmoothTicks() As Single = CalcEMA(Ticks, nSmooth)

            Dim SmoothRSI() As Single = CalcRSI(SmoothTicks, n)

            Return SmoothRSI

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' K places Close within the high and low of the last kPer bars, from 0 at the low to 100 at
    ''' the high. D is CalcSMA of K over dPer. Column 0 of the result holds K and column 1 holds D.
    ''' </summary>
    Function CalcStochF(Ticks() As TickData, kPer As Integer, dPer As Integer) As Single(,)

        Try
            Dim iTicks As Integer = Ticks.GetUpperBound(0)
            Dim Stoch(iTicks, 1), K(iTicks), D() As Single
            Dim HighLow() As Single


            For i As Integer = kPer - 1 To Ticks.GetUpperBound(0)

                HighLow = GetHHLL(Ticks, i - kPer + 1, i)
                ' Element 0 of GetHHLL's result is used as the window high and element 1 as the
                ' low. Example: high 12, low 8, close 11 gives (11-8)/4*100 = 75.
                K(i) = (Ticks(i).Close - HighLow(1)) / (HighLow(0) - HighLow(1)) * 100

            Next

            D = CalcSMA(K, dPer)


            For i As Integer = 0 To iTicks
                Stoch(i, 0) = K(i)
                Stoch(i, 1) = D(i)
            Next


            Return Stoch

        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(,) {}
        End Try

    End Function

    ''' <summary>
    ''' Computes raw K over fkPer bars, averages it over skPer into SK, then averages SK over sdPer
    ''' into D. Column 0 holds SK and column 1 holds D.
    ''' </summary>
    Function CalcStochS(Ticks() As TickData, fkPer As Integer, skPer As Integer, sdPer As Integer) As Single(,)

        Try
            Dim iTicks As Integer = Ticks.GetUpperBound(0)
            Dim Stoch(iTicks, 1), K(iTicks) As Single
            Dim D(), SK() As Single
            Dim HighLow() As Single


            For i As Integer = fkPer - 1 To Ticks.GetUpperBound(0)

                HighLow = GetHHLL(Ticks, i - fkPer + 1, i)
                K(i) = (Ticks(i).Close - HighLow(1)) / (HighLow(0) - HighLow(1)) * 100

            Next

            SK = CalcSMA(K, skPer)
            D = CalcSMA(SK, sdPer)

            For i As Integer = 0 To iTicks
                Stoch(i, 0) = SK(i)
                Stoch(i, 1) = D(i)
            Next


            Return Stoch

        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(,) {}
        End Try

    End Function

    ''' <summary>
    ''' Returns four columns per tick: raw K, its fdPer average, its skPer average SK, and SK's
    ''' sdPer average.
    ''' </summary>
    Function CalcStoch(Ticks() As TickData, fkPer As Integer, fdPer As Integer, skPer As Integer, sdPer As Integer) As Single(,)


        Try
            Dim iTicks As Integer = Ticks.GetUpperBound(0)
            Dim Stoch(iTicks, 3), K(iTicks), D() As Single
            Dim SK() As Single
            Dim HighLow() As Single


            For i As Integer = fkPer - 1 To Ticks.GetUpperBound(0)

                HighLow = GetHHLL(Ticks, i - fkPer + 1, i)
                K(i) = (Ticks(i).Close - HighLow(1)) / (HighLow(0) - HighLow(1)) * 100

            Next


            ' D and SK both come straight from raw K with different periods, and only SD is
            ' averaged twice.
            D = CalcSMA(K, fdPer)
            SK = CalcSMA(K, skPer)
            Dim SD() As Single = CalcSMA(SK, sdPer)


            For i As Integer = 0 To iTicks
                Stoch(i, 0) = K(i)
                Stoch(i, 1) = D(i)
                Stoch(i, 2) = SK(i)
                Stoch(i, 3) = SD(i)
            Next

            Return Stoch

        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(,) {}
        End Try

    End Function


    ''' <summary>
    ''' Diff is the n-bar range, and HLC is the distance of Close from the range midpoint, between
    ''' -Diff/2 and +Diff/2. Both are passed through CalcEMA twice, with periods r then s, and the
    ''' result is their ratio times 100.
    ''' </summary>
    Function CalcSMI(Ticks() As TickData, n As Integer, r As Integer, s As Integer) As Single()

        Try
            Dim iTicks As Integer = Ticks.GetUpperBound(0)
            Dim HLC(iTicks), Diff(iTicks) As Single

            For i As Integer = n - 1 To Ticks.GetUpperBound(0)

                Dim HighLow() As Single = GetHHLL(Ticks, i - n + 1, i)

                Diff(i) = HighLow(0) - HighLow(1)
                ' Example: high 12, low 8, close 11 gives Diff 4 and HLC 11-10 = 1.
                HLC(i) = Ticks(i).Close - 0.5 * (HighLow(0) + HighLow(1))

            Next

            Dim HLC_Smooth As Single() = CalcEMA(CalcEMA(HLC, r, , , True), s, , , True)
            Dim Diff_Smooth As Single() = CalcEMA(CalcEMA(Diff, r, , , True), s, , , True)
            Dim SMI(iTicks) As Single

            ' Output starts at r+s-2, the first index taken as covered by both passes, and lower
            ' slots stay 0.
            For i As Integer = r + s - 2 To Ticks.GetUpperBound(0)
                SMI(i) = HLC_Smooth(i) / Diff_Smooth(i) * 100
            Next

            Return SMI

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Applies the stochastic formula to the RSI series instead of prices. K is where RSI(i) sits
    ''' between the maximum and minimum of the last kPer RSI values, and D is its dPer CalcSMA.
    ''' Columns 0 and 1 hold K and D.
    ''' </summary>
    Function CalcSRSI(Ticks() As TickData, n As Integer, kPer As Integer, dPer As Integer, Optional HLC As eHLC = eHLC.Close) As Single(,)

        Try
            Dim RSI() As Single = CalcRSI(Ticks, n, HLC)

            Dim iTicks As Integer = Ticks.GetUpperBound(0)
            Dim StochRSI(iTicks, 1), StochRSIK(iTicks) As Single
            Dim StochRSID() As Single
            Dim HighLow() As Single


            For i As Integer = kPer - 1 To Ticks.GetUpperBound(0)

                ' RSI slots below n are 0 and can fall inside the first windows, pulling the
                ' window low to 0.
                HighLow = GetHHLL(RSI, i - kPer + 1, i)
                StochRSIK(i) = (RSI(i) - HighLow(1)) / (HighLow(0) - HighLow(1)) * 100

            Next

            StochRSID = CalcSMA(StochRSIK, dPer)


            For i As Integer = 0 To iTicks
                StochRSI(i, 0) = StochRSIK(i)
                StochRSI(i, 1) = StochRSID(i)
            Next


            Return StochRSI

        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(,) {}
        End Try

    End Function

    ''' <summary>
    ''' Smooths the selected field with CalcEMA over n three times in a row. It then reports the
    ''' one-bar percent change 100*(T(i)-T(i-1))/T(i). Example: 100 to 101 gives 100*1/101 = 0.99.
    ''' </summary>
    Function CalcTRIX(Ticks() As TickData, n As Integer, Optional HLC As eHLC = eHLC.Close) As Single()

        Try
            Dim TripleEMA() As Single = CalcEMA(CalcEMA(CalcEMA(Ticks, n, , , HLC), n, , , True), n, , , True)
            Dim TRIX(Ticks.GetUpperBound(0)) As Single

            ' Start index 3n-2 is the first taken as filled by all three passes, so n = 5 starts
            ' at 13.
            For i As Integer = n * 3 - 2 To Ticks.GetUpperBound(0)
                TRIX(i) = 100 * ((TripleEMA(i) - TripleEMA(i - 1)) / TripleEMA(i))
            Next

            Return TRIX

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Both work arrays are one shorter than ticks, and element i-1 holds the move from tick i-1 to
    ''' tick i. Moves and absolute moves are each smoothed twice, with periods r then s. The result
    ''' is 100 times their ratio.
    ''' </summary>
    Function CalcTSI(ticks() As TickData, r As Integer, s As Integer) As Single()

        Try
            Dim diff(ticks.GetUpperBound(0) - 1), absdiff(ticks.GetUpperBound(0) - 1) As Single

            For i As Integer = 1 To ticks.GetUpperBound(0)
                diff(i - 1) = ticks(i).Close - ticks(i - 1).Close
                absdiff(i - 1) = Abs(diff(i - 1))
            Next

            Dim diff_smooth() As Single = CalcEMA(CalcEMA(diff, r, , , True), s, , , True)
            Dim absdiff_smooth() As Single = CalcEMA(CalcEMA(absdiff, r, , , True), s, , , True)

            Dim tsi(ticks.GetUpperBound(0)) As Single

            For i As Integer = r + s - 1 To ticks.GetUpperBound(0)
                ' tsi(i) reads element i-1, which covers the move ending at tick i. This offset is
                ' why the loop starts at r+s-1, one past SMI's r+s-2.
                tsi(i) = 100 * diff_smooth(i - 1) / absdiff_smooth(i - 1)
            Next

            Return tsi

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

    ''' <summary>
    ''' Measures where Close sits below the n-bar high, from 0 at the high to -100 at the low.
    ''' </summary>
    Function CalcWilliamsR(Ticks() As TickData, n As Integer) As Single()

        Try

            Dim iTicks As Integer = Ticks.GetUpperBound(0)
            Dim Hi, Low, R(iTicks) As Single

            For i As Integer = n To iTicks

                ' The window i - n + 1 to i is n bars. Hi and Low are read as its high and low
                ' after the call.
                GetHighLow(Ticks, i - n + 1, i, Hi, Low)
                ' Example: high 12, low 8, close 11 gives (12-11)/4*-100 = -25.
                R(i) = (Hi - Ticks(i).Close) / (Hi - Low) * -100

            Next

            Return R

        Catch ex As Exception
            ErrorLog(ex)
            Return {}
        End Try

    End Function

#End Region


End Module
