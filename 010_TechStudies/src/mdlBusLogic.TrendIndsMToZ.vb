' Computes technical indicators over an array of TickData bars, each public function returning a
' Single array aligned index for index with Ticks, except CalcRWI, which returns a two-column
' matrix. Most functions first build a per-bar series, such as directional movement, bar bodies,
' ranges or deviations from an average. They then window or smooth it through shared module
' helpers such as CalcSMA, CalcEMA, CalcSum, CalcMA and GetHHLL. The swing functions chain:
' CalcSwingTr1 feeds CalcSwingTr2 and CalcRMO, and CalcSwingTr2 feeds CalcSwingTr3. Each public
' function catches any exception, passes it to ErrorLog and returns either an empty array or, for
' the swing family, a zero-filled array the length of Ticks, instead of throwing.
Imports ClassLibrary

Partial Public Module mdlBusLogic

    ''' <summary>
    ''' Returns the CalcMACD series minus its iSigPer-bar CalcSMA signal line. A bar where either
    ''' series is exactly 0 stays 0 rather than taking a one-sided value, so MACD 1.5 with signal 0
    ''' gives 0, not 1.5.
    ''' </summary>
    Public Function CalcMACDh(ByVal Ticks() As mdlStruct.TickData, ByVal nLong As Integer, ByVal nShort As Integer, ByVal iSigPer As Integer, Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        Try
            Dim fMACD As Single() = CalcMACD(Ticks, nLong, nShort, HLC)
            Dim fSigLine As Single() = CalcSMA(fMACD, iSigPer)
            ' Sized from fMACD rather than Ticks, so the result follows the length CalcMACD
            ' returns, and fSigLine is indexed with the same bound.
            Dim fMACDh() As Single = New Single(fMACD.Length - 1) {}

            For I As Integer = 0 To fMACD.Length - 1
                If Not fMACD(I) = 0 AndAlso Not fSigLine(I) = 0 Then fMACDh(I) = fMACD(I) - fSigLine(I)
            Next

            Return fMACDh
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Difference between two CalcMA series of closes, built with the averaging method chosen by
    ''' MovAvg. Output starts at index n2 - 1 and earlier bars stay 0. With n1 = 5 and n2 = 20, bars
    ''' 0 to 18 are 0 and bar 19 is MA5 minus MA20.
    ''' </summary>
    Public Function CalcMAOsc(ByVal MovAvg As eStudies, ByVal Ticks() As mdlStruct.TickData, ByVal n1 As Integer, ByVal n2 As Integer) As Single()
        Try
            Dim fMAOsc(Ticks.GetUpperBound(0)) As Single
            Dim fMA1 As Single() = CalcMA(MovAvg, Ticks, n1, eHLC.Close)
            Dim fMA2 As Single() = CalcMA(MovAvg, Ticks, n2, eHLC.Close)

            For I As Integer = n2 - 1 To Ticks.GetUpperBound(0)
                fMAOsc(I) = fMA1(I) - fMA2(I)
            Next

            Return fMAOsc
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Running n-bar sum of the ratio between a twice-applied nEMA EMA of the high-low range and
    ''' the once-applied EMA of that range.
    ''' </summary>
    Public Function CalcMassIndex(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer, ByVal nEMA As Integer) As Single()
        Try
            Dim fHLRanges(Ticks.GetUpperBound(0)) As Single
            For I As Integer = 0 To Ticks.GetUpperBound(0)
                fHLRanges(I) = Ticks(I).High - Ticks(I).Low
            Next

            Dim fEMAHL() As Single = CalcEMA(fHLRanges, nEMA, -1, False, True)
            Dim fEMAEMAHL() As Single = CalcEMA(fEMAHL, nEMA, -1, False, True)

            Dim fMassIndex(Ticks.GetUpperBound(0)) As Single

            ' Taken here as the first index carrying both EMAs, so nEMA = 9 gives 17.
            Dim iFirst As Integer = ((nEMA * 2) - 1)
            ' Seed step: every ratio from iFirst through iFirst + n - 1 accumulates into the
            ' single cell at the end of that window, and cells before it stay 0. With nEMA = 9 and
            ' n = 25, ratios 17 to 41 all sum into index 41.
            For I As Integer = iFirst To iFirst + n - 1
                fMassIndex(iFirst + n - 1) += fEMAEMAHL(I) / fEMAHL(I)
            Next
            ' Rolls the sum forward by adding the newest ratio and dropping the one n bars back.
            ' Each cell builds on the previous one, so any change to the seed shifts every later
            ' value. A zero EMA gives infinity or NaN in Single division rather than an exception,
            ' and that carries through the running sum.
            For J As Integer = iFirst + n To Ticks.GetUpperBound(0)
                fMassIndex(J) = fMassIndex(J - 1) + (fEMAEMAHL(J) / fEMAHL(J)) - (fEMAEMAHL(J - n) / fEMAHL(J - n))
            Next

            Return fMassIndex
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Per bar, the low's drop counts as minus directional movement only when it exceeds the high's
    ''' rise and at least one of them is positive. True range comes from GetDailyTR using the prior
    ''' close. Both series are totalled over n bars by CalcSum, and their ratio is scaled to a
    ''' percentage.
    ''' </summary>
    Public Function CalcMinusDI(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single()
        Try
            Dim fMinusDM(Ticks.GetUpperBound(0)) As Single
            Dim fTR(Ticks.GetUpperBound(0)) As Single
            ' Starts at 1 because every bar is compared with the previous one, so index 0 of both
            ' series stays 0.
            For I As Integer = 1 To Ticks.GetUpperBound(0)
                Dim dcHighDiff As Single = Ticks(I).High - Ticks(I - 1).High
                Dim dcLowDiff As Single = Ticks(I - 1).Low - Ticks(I).Low

                ' A high up 0.5 with a low down 1.2 gives 1.2. A high up 2 with a low down 1 gives
                ' 0. Equal moves also give 0 because the comparison is strict.
                If dcHighDiff > 0 OrElse dcLowDiff > 0 Then
                    If dcHighDiff < dcLowDiff Then fMinusDM(I) = dcLowDiff
                End If
                fTR(I) = GetDailyTR(Ticks(I).High, Ticks(I).Low, Ticks(I - 1).Close)
            Next

            Dim fMinusDI(Ticks.GetUpperBound(0)) As Single

            Dim fSumMinusDM As Single() = CalcSum(fMinusDM, n)
            Dim fSumTR As Single() = CalcSum(fTR, n)

            ' Output begins at n; a zero true-range total gives infinity or NaN in Single division
            ' rather than an exception.
            For I As Integer = n To Ticks.GetUpperBound(0)
                fMinusDI(I) = (fSumMinusDM(I) / fSumTR(I)) * 100
            Next

            Return fMinusDI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Applies the same minus directional movement rule as CalcMinusDI and returns CalcSum's n-bar
    ''' total directly, without dividing by true range.
    ''' </summary>
    Public Function CalcMinusDM(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single()
        Try
            Dim fMinusDM(Ticks.GetUpperBound(0)) As Single

            For I As Integer = 1 To Ticks.GetUpperBound(0)
                Dim dcHighDiff As Single = Ticks(I).High - Ticks(I - 1).High
                Dim dcLowDiff As Single = Ticks(I - 1).Low - Ticks(I).Low

                If dcHighDiff > 0 OrElse dcLowDiff > 0 Then
                    If dcHighDiff < dcLowDiff Then fMinusDM(I) = dcLowDiff
                End If
            Next

            Return CalcSum(fMinusDM, n)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Treats the close change across the window as one leg and n as the other, takes the
    ''' hypotenuse and divides it by the current close. The value is negated when the close fell
    ''' from the previous bar, then smoothed with an n-period EMA. Close 110, close n - 1 bars back
    ''' 100, n = 10: sqrt(100 + 100) / 110 = 0.1286, or -0.1286 after a down bar.
    ''' </summary>
    Public Function CalcPFE(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single()
        Try
            Dim fPFE(Ticks.GetUpperBound(0)) As Single

            ' The first pass reads Ticks(I - 1), so n = 1 reads index -1, throws, and ends in the
            ' empty-array fallback.
            For I As Integer = n - 1 To Ticks.GetUpperBound(0)
                fPFE(I) = CType(Math.Sqrt(Math.Pow(Ticks(I).Close - Ticks(I - n + 1).Close, 2) + Math.Pow(n, 2)) / Ticks(I).Close, Single)
                If Ticks(I).Close < Ticks(I - 1).Close Then fPFE(I) *= -1
            Next

            Return CalcEMA(fPFE, n, -1, False, True)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Mirror of CalcMinusDI for upward movement: the high's rise counts only when it is strictly
    ''' greater than the low's drop and at least one of them is positive.
    ''' </summary>
    Public Function CalcPlusDI(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single()
        Try
            Dim fPlusDM(Ticks.GetUpperBound(0)) As Single
            Dim fTR(Ticks.GetUpperBound(0)) As Single
            For I As Integer = 1 To Ticks.GetUpperBound(0)
                Dim dcHighDiff As Single = Ticks(I).High - Ticks(I - 1).High
                Dim dcLowDiff As Single = Ticks(I - 1).Low - Ticks(I).Low

                If (dcHighDiff > 0) OrElse (dcLowDiff > 0) Then
                    If dcHighDiff > dcLowDiff Then fPlusDM(I) = dcHighDiff
                End If
                fTR(I) = GetDailyTR(Ticks(I).High, Ticks(I).Low, Ticks(I - 1).Close)
            Next

            Dim fPlusDI(Ticks.GetUpperBound(0)) As Single

            Dim fSumPlusDM As Single() = CalcSum(fPlusDM, n)
            Dim fSumTR As Single() = CalcSum(fTR, n)

            ' Starts at n, the same index CalcMinusDI uses, so the plus and minus lines line up
            ' bar for bar.
            For I As Integer = n To Ticks.GetUpperBound(0)
                fPlusDI(I) = (fSumPlusDM(I) / fSumTR(I)) * 100
            Next

            Return fPlusDI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Applies the same plus directional movement rule as CalcPlusDI and returns CalcSum's n-bar
    ''' total without dividing by true range.
    ''' </summary>
    Public Function CalcPlusDM(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single()
        Try
            Dim fPlusDM(Ticks.GetUpperBound(0)) As Single

            For I As Integer = 1 To Ticks.GetUpperBound(0)
                Dim dcHighDiff As Single = Ticks(I).High - Ticks(I - 1).High
                Dim dcLowDiff As Single = Ticks(I - 1).Low - Ticks(I).Low

                If (dcHighDiff > 0) OrElse (dcLowDiff > 0) Then
                    If dcHighDiff > dcLowDiff Then fPlusDM(I) = dcHighDiff
                End If
            Next

            Return CalcSum(fPlusDM, n)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Takes the CalcMAOsc-style difference of two averages and divides it by the n2 average, as a
    ''' percentage. MA1 = 52 and MA2 = 50 give 100 * 2 / 50 = 4. Bars before n2 - 1 stay 0.
    ''' </summary>
    Public Function CalcPPO(ByVal MovAvg As eStudies, ByVal Ticks() As mdlStruct.TickData, ByVal n1 As Integer, ByVal n2 As Integer) As Single()
        Try
            Dim fPPO(Ticks.GetUpperBound(0)) As Single
            Dim fMA1 As Single() = CalcMA(MovAvg, Ticks, n1, eHLC.Close)
            Dim fMA2 As Single() = CalcMA(MovAvg, Ticks, n2, eHLC.Close)

            For I As Integer = n2 - 1 To Ticks.GetUpperBound(0)
                fPPO(I) = 100 * (fMA1(I) - fMA2(I)) / fMA2(I)
            Next

            Return fPPO
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Builds each bar's body, close minus open, and returns its n-bar CalcSMA, so rising bars push
    ''' the value up and falling bars push it down.
    ''' </summary>
    Public Function CalcQStick(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single()
        Try
            Dim fBodies(Ticks.GetUpperBound(0)) As Single
            For I As Integer = 0 To Ticks.GetUpperBound(0)
                fBodies(I) = Ticks(I).Close - Ticks(I).Open
            Next

            Return CalcSMA(fBodies, n)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Absolute gap between two CalcVIDYA series that share nCMO but use n1 and n2, as a percentage
    ''' of the n2 series. VIDYA2 = 100 and VIDYA1 = 97 give 3. Output begins at n2 - 1.
    ''' </summary>
    Public Function CalcRAVI(ByVal Ticks() As mdlStruct.TickData, ByVal n1 As Integer, ByVal n2 As Integer, ByVal nCMO As Integer) As Single()
        Try
            Dim fRAVI(Ticks.GetUpperBound(0)) As Single
            Dim fVIDYA1 As Single() = CalcVIDYA(Ticks, nCMO, n1)
            Dim fVIDYA2 As Single() = CalcVIDYA(Ticks, nCMO, n2)

            For I As Integer = n2 - 1 To Ticks.GetUpperBound(0)
                fRAVI(I) = 100 * Math.Abs(fVIDYA2(I) - fVIDYA1(I)) / fVIDYA2(I)
            Next

            Return fRAVI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Builds a true-range series using the prior close and places each value within its n-bar
    ''' window using GetHHLL on that series. The placement is (value minus element 1) over (element
    ''' 0 minus element 1), and the result is then EMA-smoothed over n.
    ''' </summary>
    Public Function CalcRI(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single()
        Try
            Dim iUB As Integer = Ticks.GetUpperBound(0)
            Dim fRanges(iUB) As Single

            For I As Integer = 1 To iUB
                ' A bar whose close rose has its range divided by the gain, so range 4 with a gain
                ' of 2 becomes 2; unchanged or falling closes keep the raw range. Index 0 stays 0.
                fRanges(I) = Math.Max(Ticks(I).High, Ticks(I - 1).Close) - Math.Min(Ticks(I).Low, Ticks(I - 1).Close)
                If Ticks(I).Close > Ticks(I - 1).Close Then
                    fRanges(I) /= (Ticks(I).Close - Ticks(I - 1).Close)
                End If
            Next

            Dim fRI(iUB) As Single

            ' A window whose values are all equal makes the denominator 0, which gives infinity or
            ' NaN in Single division rather than an exception.
            For I As Integer = n - 1 To iUB
                Dim fHHLL As Single() = GetHHLL(fRanges, I - n + 1, I)
                fRI(I) = (fRanges(I) - fHHLL(1)) / (fHHLL(0) - fHHLL(1))
            Next

            Return CalcEMA(fRI, n, -1, False, True)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Over each n-bar window, the covariance between closes and the CalcLRF series is divided by
    ''' the product of their standard deviations and then squared. Covariance 2 with deviations 2
    ''' and 1.25 gives (2 / 2.5)^2 = 0.64.
    ''' </summary>
    Public Function CalcRSqrd(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single()
        Try
            Dim iUB As Integer = Ticks.GetUpperBound(0)
            Dim fLRF As Single() = CalcLRF(Ticks, n)
            Dim fRSqrd(iUB) As Single
            ' Closes are copied into a plain Single array so Average, StdDev and CoVar can take
            ' both series the same way.
            Dim fCloses(iUB) As Single

            For I As Integer = 0 To iUB
                fCloses(I) = Ticks(I).Close
            Next

            For I As Integer = n - 1 To iUB
                Dim iSt As Integer = I - n + 1
                Dim fAvgClose As Single = Average(fCloses, iSt, I)
                Dim fAvgLRF As Single = Average(fLRF, iSt, I)
                Dim fSDClose As Single = StdDev(fCloses, iSt, I)
                Dim fSDLRF As Single = StdDev(fLRF, iSt, I)
                Dim fCoVar As Single = CoVar(fCloses, fLRF, fAvgClose, fAvgLRF, iSt, I)
                fRSqrd(I) = CType(Math.Pow(fCoVar / (fSDClose * fSDLRF), 2), Single)
            Next

            Return fRSqrd
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Fills column 0 from GetRWIHigh and column 1 from GetRWILow for each bar, from index n - 1
    ''' on; earlier rows stay 0.
    ''' </summary>
    Public Function CalcRWI(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single(,)
        Try
            Dim alATR As New ArrayList
            ' Builds one full CalcATR series for every period from 1 to n, so alATR(k - 1) holds
            ' the k-period series that the helpers look up by look-back length.
            For I As Integer = 1 To n
                alATR.Add(CalcATR(Ticks, I))
            Next

            Dim iUB As Integer = Ticks.GetUpperBound(0)
            Dim fRWI(iUB, 1) As Single

            For I As Integer = n - 1 To iUB
                fRWI(I, 0) = GetRWIHigh(Ticks, alATR, I - n + 1, I)
                fRWI(I, 1) = GetRWILow(Ticks, alATR, I - n + 1, I)
            Next

            Return fRWI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' For each look-back length from n down to 1 ending at iEn, divides iEn's high minus that
    ''' bar's low by the matching-length ATR at iEn times the square root of the length, keeping the
    ''' largest. Starting fMax at 0 keeps the result from going negative. After a logged exception
    ''' it falls through and returns 0, the Single default. A high of 105, a low of 100 three bars
    ''' back and ATR3 of 2 give 5 / (2 * 1.732) = 1.44.
    ''' </summary>
    Private Function GetRWIHigh(ByVal Ticks() As mdlStruct.TickData, ByVal alATR As ArrayList, ByVal iSt As Integer, ByVal iEn As Integer) As Single
        Try
            Dim fMax As Single = 0
            Dim fRWI As Single = 0

            For I As Integer = iSt To iEn
                ' iLen is 1 at iEn itself, which selects alATR(0), the 1-period ATR.
                Dim iLen As Integer = iEn - I + 1
                fRWI = CType((Ticks(iEn).High - Ticks(I).Low) / (CType(alATR(iLen - 1), Single())(iEn) * Math.Sqrt(iLen)), Single)
                fMax = Math.Max(fMax, fRWI)
            Next

            Return fMax
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Downward counterpart of GetRWIHigh: the earlier bar's high minus iEn's low, with the same
    ''' ATR scaling, zero floor and fallback.
    ''' </summary>
    Private Function GetRWILow(ByVal Ticks() As mdlStruct.TickData, ByVal alATR As ArrayList, ByVal iSt As Integer, ByVal iEn As Integer) As Single
        Try
            Dim fMax As Single = 0
            Dim fRWI As Single = 0

            For I As Integer = iSt To iEn
                Dim iLen As Integer = iEn - I + 1
                fRWI = CType((Ticks(I).High - Ticks(iEn).Low) / (CType(alATR(iLen - 1), Single())(iEn) * Math.Sqrt(iLen)), Single)
                fMax = Math.Max(fMax, fRWI)
            Next

            Return fMax
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Swing value from today's and yesterday's prices, scaled by the larger gap from the previous
    ''' close divided by T. fRange takes one of three forms depending on which gap dominates.
    ''' </summary>
    Public Function CalcSwing(ByVal Ticks() As mdlStruct.TickData, ByVal T As Single) As Single()
        Try
            Dim fSwing(Ticks.GetUpperBound(0)) As Single

            For I As Integer = 1 To Ticks.GetUpperBound(0)
                Dim fHighDiff As Single = Ticks(I).High - Ticks(I - 1).Close
                Dim fLowDiff As Single = Ticks(I).Low - Ticks(I - 1).Close
                Dim fHighClose As Single = Ticks(I).High - Ticks(I).Close
                Dim fPrevBody As Single = Ticks(I - 1).Close - Ticks(I - 1).Open
                Dim fMaxDiff As Single = Math.Max(fHighDiff, fLowDiff)
                Dim fRange As Single

                ' Previous close 100, previous open 99, and today open 100, high 103, low 99,
                ' close 102, with T = 10. Neither test holds, so fRange = 3 - 0.5 + 0.25 = 2.75,
                ' and the value is 50 * (3.25 / 2.75) * 0.3 = 17.73.
                If fHighClose > fMaxDiff Then
                    fRange = CType(Ticks(I).High - Ticks(I).Low + 0.25 * fPrevBody, Single)
                ElseIf fLowDiff > fHighDiff Then
                    fRange = CType(fLowDiff + 0.5 * fHighDiff + 0.25 * fPrevBody, Single)
                Else
                    fRange = CType(fHighDiff + 0.5 * fLowDiff + 0.25 * fPrevBody, Single)
                End If

                fSwing(I) = CType(50.0 * ((Ticks(I).Close - Ticks(I - 1).Close + 0.5 * (Ticks(I).Close - Ticks(I).Open) + 0.25 * fPrevBody) / fRange) * (fMaxDiff / T), Single)
            Next

            Return fSwing
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    ''' <summary>
    ''' Percentage of positive close-minus-MA deviations among all absolute deviations over the last
    ''' n2 bars. The first value sits at n1 - 2 + n2, the first MA bar n1 - 1 plus n2 - 1 more; n1 =
    ''' 3 and n2 = 4 put it at index 5.
    ''' </summary>
    Public Function CalcTII(ByVal MovAvg As eStudies, ByVal Ticks() As mdlStruct.TickData, ByVal n1 As Integer, ByVal n2 As Integer) As Single()
        Try
            Dim fNegSum As Single = 0
            Dim fPosSum As Single = 0
            Dim fMA As Single() = CalcMA(MovAvg, Ticks, n1, eHLC.Close)
            Dim fTII(Ticks.GetUpperBound(0)) As Single

            ' Seeds both sums over the first n2 deviations. Deviations of +2, -1, +3 and -1 give
            ' 100 * 5 / (5 + 2) = 71.4.
            For I As Integer = n1 - 1 To n1 - 2 + n2
                Dim fDev As Single = Ticks(I).Close - fMA(I)
                ' A zero deviation goes to the negative sum but adds nothing to it.
                If fDev > 0 Then
                    fPosSum += fDev
                Else
                    fNegSum += fDev
                End If
            Next

            ' fNegSum holds a negative total, so multiplying by -1 turns it into a magnitude for
            ' the denominator.
            fTII(n1 - 2 + n2) = 100 * fPosSum / (fPosSum + fNegSum * -1)

            For I As Integer = n1 - 1 + n2 To Ticks.GetUpperBound(0)
                Dim fDev As Single = Ticks(I).Close - fMA(I)
                If fDev > 0 Then
                    fPosSum += fDev
                Else
                    fNegSum += fDev
                End If

                ' Removal uses the same greater-than-zero test as addition, so each deviation
                ' leaves exactly the sum it entered.
                Dim fOldDev As Single = Ticks(I - n2).Close - fMA(I - n2)
                If fOldDev > 0 Then
                    fPosSum -= fOldDev
                Else
                    fNegSum -= fOldDev
                End If

                fTII(I) = 100 * fPosSum / (fPosSum + fNegSum * -1)
            Next

            Return fTII
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    '*****************************************************************************************************************************
    '* Price Action Study
    '*
    '*****************************************************************************************************************************
    Public Function CaclPAIN(ByVal Ticks() As mdlStruct.TickData) As Single()
        Try
            Dim fPrcAction(Ticks.GetUpperBound(0)) As Single
            For I As Integer = 0 To Ticks.GetUpperBound(0)
                With Ticks(I)
                    ' Adds the body to the close's distance from the high and from the low, then
                    ' halves the total. Open 10, high 12, low 9 and close 11 give (1 - 1 + 2) / 2
                    ' = 1.
                    fPrcAction(I) = (.Close - .Open + (.Close - .High) + (.Close - .Low)) / 2
                End With
            Next

            Return fPrcAction
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    '*****************************************************************************************************************************
    '* Trend Score Line
    '*
    '* Daily, compare the close to the previous close: 1 if greater, otherwise -1.
    '*****************************************************************************************************************************
    Public Function CalcTrendScore(ByVal Ticks() As mdlStruct.TickData) As Single()
        Try
            Dim fTrendScores(Ticks.GetUpperBound(0)) As Single
            ' Starts at 1 because each bar is compared with the previous one, so bar 0 stays 0.
            For I As Integer = 1 To Ticks.GetUpperBound(0)
                If Ticks(I).Close > Ticks(I - 1).Close Then
                    fTrendScores(I) = 1
                Else
                    fTrendScores(I) = -1
                End If
            Next

            Return fTrendScores
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1) {}
        End Try
    End Function

    '****************************************************************************************************************************
    '* Swing Trading Indicator
    '****************************************************************************************************************************

    Public Function CalcSwingTr1(ByVal Ticks() As mdlStruct.TickData) As Single()
        Try
            ' Applies a 2-bar SMA ten times in a row, each stage averaging the one before it,
            ' starting from closes.
            Dim fMA1 As Single() = CalcSMA(Ticks, 2, eHLC.Close)
            Dim fMA2 As Single() = CalcSMA(fMA1, 2)
            Dim fMA3 As Single() = CalcSMA(fMA2, 2)
            Dim fMA4 As Single() = CalcSMA(fMA3, 2)
            Dim fMA5 As Single() = CalcSMA(fMA4, 2)
            Dim fMA6 As Single() = CalcSMA(fMA5, 2)
            Dim fMA7 As Single() = CalcSMA(fMA6, 2)
            Dim fMA8 As Single() = CalcSMA(fMA7, 2)
            Dim fMA9 As Single() = CalcSMA(fMA8, 2)
            Dim fMA10 As Single() = CalcSMA(fMA9, 2)
            Dim fChgPt(Ticks.GetUpperBound(0)) As Single

            For I As Integer = 9 To Ticks.GetUpperBound(0)
                Dim vtHHLL As Single() = GetHHLL(Ticks, I - 9, I)
                fChgPt(I) = 100 * (Ticks(I).Close - (fMA1(I) + fMA2(I) + fMA3(I) + fMA4(I) + fMA5(I) + fMA6(I) + fMA7(I) + fMA8(I) + fMA9(I) + fMA10(I)) / 10) / (vtHHLL(0) - vtHHLL(1))
            Next

            Return fChgPt
        Catch ex As Exception
            ErrorLog(ex)
            ' Unlike most functions here, the fallback is a zero-filled array the length of Ticks,
            ' not an empty one.
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Smooths CalcSwingTr1 with an n-period EMA, 30 by default.
    ''' </summary>
    Public Function CalcSwingTr2(ByVal Ticks() As mdlStruct.TickData, Optional ByVal n As Integer = 30) As Single()
        Try
            Return CalcEMA(CalcSwingTr1(Ticks), n, -1, False, True)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    '*****************************************************************************************************************************
    '* Trend State Indicator or Osc - three stage curve, each uses the previous stage.
    '*****************************************************************************************************************************
    Public Function CalcSwingTr3(ByVal Ticks() As mdlStruct.TickData, Optional ByVal n As Integer = 30) As Single()
        ' The inner call fixes the second stage at 30 whatever n is passed, so n only sets the
        ' outer EMA.
        Try
            Return CalcEMA(CalcSwingTr2(Ticks, 30), n, -1, False, True)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    '*************************************************************************************************************************
    '* A EMA of the Swing Trading Indicator.
    '*************************************************************************************************************************
    Public Function CalcRMO(ByVal Ticks() As mdlStruct.TickData, Optional ByVal n As Integer = 81) As Single()
        ' Smooths the first stage directly, so it shares CalcSwingTr2's input but defaults to 81
        ' periods.
        Try
            Return CalcEMA(CalcSwingTr1(Ticks), n, -1, False, True)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    '************************************************************************************************************************
    '* Inputs: Ticks - The array of Price/Volume values 
    '*
    '* Used to identify market tops and bottoms.
    '*************************************************************************************************************************
    Public Function CalcSwingRev(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer, Optional ByVal p As Single = 1) As Single()
        Try
            ' A p of 1 or more is read as a whole-number percent and divided by 100, so 5 becomes
            ' 0.05; a p below 1 is used as a fraction as it stands.
            If p >= 1 Then p /= 100

            Dim fReversals(Ticks.GetUpperBound(0)) As Single
            Dim bTrnDown As Boolean = False
            Dim bTrnUp As Boolean = False

            ' The two flags record the last marked direction. A low mark is recorded only if the
            ' last mark was not already a low, when the bar's low is at or below (1 - p) times
            ' GetHHLL element 0. A high mark is recorded only if the last mark was not already a
            ' high, when the bar's low is at or above (1 + p) times element 1. Marks therefore
            ' alternate, and unmarked bars stay 0. With p = 0.05 and element 0 at 100, a low of 95
            ' records 95.
            For I = n - 1 To Ticks.GetUpperBound(0)
                Dim HHLL() As Single = GetHHLL(Ticks, I - n + 1, I)

                If Not (bTrnUp = False AndAlso bTrnDown) AndAlso (Ticks(I).Low <= (1 - p) * HHLL(0)) Then
                    fReversals(I) = Ticks(I).Low
                    bTrnDown = True
                    bTrnUp = False
                ElseIf Not (bTrnDown = False AndAlso bTrnUp) AndAlso (Ticks(I).Low >= (1 + p) * HHLL(1)) Then
                    fReversals(I) = Ticks(I).High
                    bTrnUp = True
                    bTrnDown = False
                End If
            Next

            Return fReversals
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

End Module
