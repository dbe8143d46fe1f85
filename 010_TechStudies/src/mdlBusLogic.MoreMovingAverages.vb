' Computes a set of adaptive and weighted moving averages over price bars, each public Calc
' function returning values sized to its input, with leading bars that lack enough history left at
' zero. The two fractal averages, CalcFRAMA and CalcModfFRAMA, share CalcSlope and GetHHLL to
' measure the high-low range per bar of a window and of its two halves, and turn the comparison
' into a smoothing factor. The other functions either slide a fixed window and weight its closes
' (EPMA, TRIMA, SWMA, MMA) or run a recursive filter seeded by a simple average (WWMA, SMMA),
' while MAMA chains several Hilbert stages per bar. Each function logs a caught exception through
' ErrorLog and then returns zeros or its type's default instead of throwing.
Imports ClassLibrary.mdlCommon
Partial Public Module mdlBusLogic
    ''' <summary>
    ''' From bar n-1 on, D = log2((N1+N2)/N3) compares the range per bar of each half with that of
    ''' the whole window. A straight trend gives a ratio of 2 and D = 1, so alpha = exp(0) = 1. A
    ''' window whose halves each span the full range gives a ratio of 4 and D = 2, so alpha =
    ''' exp(-4.6), about 0.01. The result is an exponential average of closes using that per-bar
    ''' alpha.
    ''' </summary>
    Public Function CalcFRAMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            ' Too few bars returns all zeros; n must be at least 2 because index n-2 is written
            ' next, and n = 1 throws and ends in the catch.
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}
            Dim aFRAMA() As Single = New Single(Ticks.GetUpperBound(0)) {}
            ' Seeds the recursion, so the first computed bar, n-1, blends from this close.
            aFRAMA(n - 2) = Ticks(n - 2).Close
            ' can start with FRAMA [i-1] instead of close[i-1]
            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                ' o1..i is the n-bar window and o2..i its last n\2 bars; n = 10, i = 9 gives
                ' halves 0..4 and 5..9, while n = 11, i = 10 gives 0..5 and 6..10, so the older
                ' part takes the odd bar.
                Dim o1 As Integer = i - (n - 1)
                Dim o2 As Integer = i - ((n \ 2) - 1)
                Dim e As Integer = i
                Dim N1 As Single = CalcSlope(Ticks, o1, o2 - 1)
                Dim N2 As Single = CalcSlope(Ticks, o2, e)
                Dim N3 As Single = CalcSlope(Ticks, o1, e)
                ' A flat window has no range and is treated as D = 1.
                Dim D As Single = 1.0F
                ' If N3 is positive but both halves are flat, Log(0) is negative infinity, alpha
                ' becomes infinite and the clamp below turns it into 1.
                If N3 > 0 Then D = (Math.Log(N1 + N2) - Math.Log(N3)) / Math.Log(2)
                Dim alpha As Single = Math.Exp(-4.6 * (D - 1.0!))
                ' Keeps each step between 1% of the distance to the close and a full jump to it.
                alpha = Math.Min(Math.Max(alpha, 0.01F), 1.0F)
                aFRAMA(i) = aFRAMA(i - 1) + alpha * (Ticks(i).Close - aFRAMA(i - 1))
            Next
            Return aFRAMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Returns the high-low range of bars iStart..iEnd divided by their inclusive count; a high of
    ''' 12 and low of 10 over bars 5..9 gives 2/5 = 0.4. It returns 0 when GetHHLL hands back an
    ''' empty array or an exception is caught, since the function then ends without a Return.
    ''' </summary>
    Private Function CalcSlope(ByVal Ticks() As TickData, ByVal iStart As Integer, ByVal iEnd As Integer) As Single
        Try
            Dim hhll() As Single = GetHHLL(Ticks, iStart, iEnd)
            If hhll.Length > 0 Then
                Return ((hhll(0) - hhll(1))) / ((iEnd - iStart) + 1)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Scans bars iSt..iEn inclusive and returns {highest, lowest}; a bar's high is the larger of
    ''' High and Close, and a Low of zero or below is replaced by Close so close-only bars still
    ''' count. If iEn is below iSt only bar iSt is used.
    ''' </summary>
    Private Function GetHHLL(ByVal Ticks() As TickData, ByVal iSt As Integer, ByVal iEn As Integer) As Single()
        Try
            Dim dm As Single = Math.Max(Ticks(iSt).High, Ticks(iSt).Close)
            Dim dhl As Single
            If Ticks(iSt).Low > 0 Then dhl = Ticks(iSt).Low Else dhl = Ticks(iSt).Close
            Dim m As Single

            For i As Integer = (iSt + 1) To iEn
                m = Math.Max(Ticks(i).High, Ticks(i).Close)
                If (m > dm) Then dm = m
                If Ticks(i).Low > 0 Then
                    m = Ticks(i).Low
                Else
                    m = Ticks(i).Close
                End If
                If m < dhl Then
                    dhl = m
                End If
            Next

            Dim ret(1) As Single
            ret(0) = dm
            ret(1) = dhl
            Return ret
        Catch ex As Exception
            ErrorLog(ex)
            ' The zero-filled array makes CalcSlope end up with 0, either from 0 - 0 or through
            ' its own catch when the array is too short.
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Same {highest, lowest} scan over plain values iSt..iEn inclusive, without the High/Close and
    ''' zero-Low substitutions.
    ''' </summary>
    Private Function GetHHLL(ByVal aTicks() As Single, ByVal iSt As Integer, ByVal iEn As Integer) As Single()
        Try
            Dim dm As Single = aTicks(iSt)
            Dim dhl As Single = aTicks(iSt)

            For i As Integer = (iSt + 1) To iEn
                If (aTicks(i) > dm) Then dm = aTicks(i)
                If aTicks(i) < dhl Then
                    dhl = aTicks(i)
                End If
            Next

            Dim ret(1) As Single
            ret(0) = dm
            ret(1) = dhl
            Return ret
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(aTicks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Row i of the result holds MAMA in column 0 and FAMA in column 1. Rows 0..11 stay zero and
    ''' the recursions start from those zeros, so early values ramp up from 0. Each bar smooths
    ''' closes, passes seven-value windows through Hilbert four times, smooths the results into a
    ''' period ip and a phase dt, and sets alpha from the phase change between bars.
    ''' </summary>
    Public Function CalcMAMA(ByVal Ticks() As TickData, Optional ByVal fl As Single = 0.5F, Optional ByVal sl As Single = 0.05F) As Single(,)
        Try
            If Ticks.Length < 12 Then Return New Single(Ticks.Length - 1, 1) {}

            Dim c1 As Integer = Ticks.Length - 1
            Dim smooth() As Single = New Single(c1) {}
            Dim detrender() As Single = New Single(c1) {}
            Dim q1 As Single() = New Single(c1) {}
            Dim i1 As Single() = New Single(c1) {}
            Dim jI() As Single = New Single(c1) {}
            Dim jQ() As Single = New Single(c1) {}
            Dim phase() As Single = New Single(c1) {}
            Dim Rl() As Single = New Single(c1) {}
            Dim ip As Single() = New Single(c1) {}
            Dim dt As Single() = New Single(c1) {}
            Dim MAMA_FAMA(c1, 1) As Single

            ' Vars for each loop
            Dim alpha As Single, deltaPhase As Single, q1ja As Single, i1jq As Single
            ' save ranges
            Dim buf() As Single = New Single(6) {}
            For i As Integer = 12 To Ticks.Length - 1
                ' Weighted average of the last four closes with weights 4, 3, 2, 1, which sum to
                ' 10.
                smooth(i) = (4 * Ticks(i).Close + 3 * Ticks(i - 1).Close + 2 * Ticks(i - 2).Close + Ticks(i - 3).Close) / 10
                ' Detrender
                Array.Copy(smooth, i - 6, buf, 0, buf.Length)
                ' Hilbert gets the seven values ending at bar i and the previous period; since
                ' smooth is filled only from bar 12, the first calls see mostly zeros.
                detrender(i) = Hilbert(buf, ip(i - 1))
                ' compute InPhase and Quadrature components
                Array.Copy(detrender, i - 6, buf, 0, buf.Length)
                q1(i) = Hilbert(buf, ip(i - 1))
                ' i1 is the detrender delayed by three bars.
                i1(i) = detrender(i - 3)
                ' Compute PaseAdvance of components by 90' o
                Array.Copy(i1, i - 6, buf, 0, buf.Length)
                q1ja = Hilbert(buf, ip(i - 1))
                Array.Copy(q1, i - 6, buf, 0, buf.Length)
                i1jq = Hilbert(buf, ip(i - 1))
                ' Phasor addition for 3 bar averaging
                jI(i) = 0.2 * (i1(i) - i1jq) + 0.8 * jI(i - 1)
                jQ(i) = 0.2 * (q1(i) + q1ja) + 0.8 * jQ(i - 1)
                ' Get homodyne discriminator
                Rl(i) = 0.2 * (jI(i) * jI(i - 1) + jQ(i) * jQ(i - 1)) + 0.8 * Rl(i - 1)
                phase(i) = 0.2 * (jI(i) * jQ(i - 1) - jQ(i) * jI(i - 1)) + 0.8 * phase(i - 1)

                If Rl(i) <> 0 AndAlso phase(i) <> 0 Then
                    ' 57.29577951308232 is 180/π, so the arctangent is in degrees and the period
                    ' is 360 over that angle; an angle of 36 degrees gives 10 bars.
                    ip(i) = 360 / (57.29577951308232 * Math.Atan(phase(i) / Rl(i)))
                Else
                    ip(i) = ip(i - 1)
                End If
                ' Limit dI//dt
                ip(i) = Math.Max(Math.Min(ip(i), 1.5 * ip(i - 1)), 0.67 * ip(i - 1))
                ip(i) = Math.Min(Math.Max(6, ip(i)), 50)
                ' smooth it
                ip(i) = 0.2 * ip(i) + 0.8 * ip(i - 1)

                ' When i1 is 0 the phase stays 0 instead of dividing by zero.
                If i1(i) <> 0 Then
                    dt(i) = 57.29577951308232 * Math.Atan(q1(i) / i1(i))
                End If

                ' deltaPhase is the phase drop since the last bar, floored at 1 degree, so
                ' fl/deltaPhase never exceeds fl. With fl = 0.5 and sl = 0.05, a 5 degree drop
                ' gives alpha 0.1, and any drop past 10 degrees falls to the floor 0.05.
                deltaPhase = Math.Max((dt(i - 1) - dt(i)), 1)
                alpha = Math.Max(fl / deltaPhase, sl)
                MAMA_FAMA(i, 0) = alpha * Ticks(i).Close + (1 - alpha) * MAMA_FAMA(i - 1, 0)
                ' FAMA follows MAMA with the smaller factor fl*alpha, such as 0.5*0.1 = 0.05.
                MAMA_FAMA(i, 1) = fl * alpha * MAMA_FAMA(i, 0) + (1 - fl * alpha) * MAMA_FAMA(i - 1, 1)
            Next
            Return MAMA_FAMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1, 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Builds a series of 2*WMA(ceil(n/2)) - WMA(n) from CalcWMA, then sums its last round(sqrt(n))
    ''' values through GetWtSum and divides by SumOfAP(1, nSqt, 1).
    ''' </summary>
    Public Function CalcHMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}
            Dim aWMAFull() As Single = CalcWMA(Ticks, n, eHLC.Close)
            ' Math.Ceiling(n / 2) uses floating division, so n = 9 gives a half length of 5.
            Dim aWMAHalf() As Single = CalcWMA(Ticks, Math.Ceiling(n / 2), eHLC.Close)
            Dim M() As TickData = New TickData(Ticks.Length - 1) {}

            For i As Integer = 0 To M.Length - 1
                ' Bars where the full WMA is not positive leave M's Close at 0.
                If aWMAFull(i) > 0.0F Then M(i).Close = 2.0F * aWMAHalf(i) - aWMAFull(i)
            Next

            ' n = 9 gives 3, and n = 20, with a square root of about 4.47, gives 4.
            Dim nSqt As Integer = Math.Round(Math.Sqrt(n), 0)
            Dim wSum As Double = SumOfAP(1F, nSqt, 1F)
            Dim aHMA() As Single = New Single(M.GetUpperBound(0)) {}
            Dim s As Double
            ' Starts at the first i whose window i-(nSqt-1)..i begins at bar n-1; n = 9 with nSqt
            ' = 3 starts at i = 10 with window 8..10.
            For i As Integer = n + nSqt - 2 To Ticks.GetUpperBound(0)
                s = GetWtSum(M, i - (nSqt - 1), i, eHLC.Close)
                aHMA(i) = s / wSum
            Next

            Return aHMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Bar n-1 holds the simple average of the first n closes, and each later bar moves 1/n of the
    ''' way to its close; n = 14 keeps 13/14 of the previous value.
    ''' </summary>
    Public Function CalcWWMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}

            Dim sum As Double
            Dim aWWMA() As Single = New Single(Ticks.GetUpperBound(0)) {}
            Dim f As Single = 1 / n
            ' the first value is an SMA value
            For i As Integer = 0 To n - 1
                sum += Ticks(i).Close
            Next
            aWWMA(n - 1) = sum / n
            For i As Integer = n To Ticks.GetUpperBound(0)
                aWWMA(i) = Ticks(i).Close * f + aWWMA(i - 1) * (1 - f)
            Next
            Return aWWMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Same smoothing for an indicator series: leading zeros are skipped as having no data, and the
    ''' seed average covers the n values from the first nonzero one. Zeros after that point are
    ''' averaged in as ordinary values.
    ''' </summary>
    Public Function CalcWWMA(ByVal aTicks() As Single, ByVal n As Integer) As Single()
        Try
            If aTicks.Length < n Then Return New Single(aTicks.Length - 1) {}

            Dim sum As Double
            Dim aWWMA() As Single = New Single(aTicks.GetUpperBound(0)) {}
            Dim f As Single = 1 / n
            Dim i1 As Integer = 0
            ' If every value is zero, or fewer than n values follow the first nonzero one,
            ' indexing runs past the end and the catch returns zeros.
            While (aTicks(i1) = 0.0F)
                i1 += 1
            End While
            Dim m As Integer = i1 + n - 1
            ' the first value is an SMA value
            For i As Integer = i1 To m
                sum += aTicks(i)
            Next
            aWWMA(i1 + n - 1) = sum / n
            For i As Integer = i1 + n To aTicks.GetUpperBound(0)
                aWWMA(i) = aTicks(i) * f + aWWMA(i - 1) * (1 - f)
            Next

            Return aWWMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(aTicks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' For each bar from n-1 it copies the n closes ending there into ct, oldest first, and weights
    ''' them in GetEPMA.
    ''' </summary>
    Public Function CalcEPMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}
            Dim aEWMA() As Single = New Single(Ticks.GetUpperBound(0)) {}
            Dim ct() As TickData = New TickData(n - 1) {}

            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                Array.Copy(Ticks, i - n + 1, ct, 0, n)
                aEWMA(i) = GetEPMA(ct, n)
            Next
            Return aEWMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Bar i of the window gets weight 3i - n + 2, and those weights sum to n(n+1)/2, the divisor,
    ''' so they are normalised. For n = 4 they are -2, 1, 4, 7 over 10, and the oldest bar's weight
    ''' turns negative once n exceeds 2. A caught exception ends without a Return and yields 0.
    ''' </summary>
    Private Function GetEPMA(ByVal aTicks() As TickData, ByVal n As Integer) As Single
        Try
            If aTicks.Length < n Then Return 0.0F

            Dim sum As Double
            For i As Integer = 0 To n - 1
                sum += aTicks(i).Close * ((3 * i) - n + 2)
            Next
            Return sum / ((n * (n + 1)) / 2)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Same sliding window over plain values, weighted by the Single GetEPMA.
    ''' </summary>
    Public Function CalcEPMA(ByVal aValues() As Single, ByVal n As Integer) As Single()
        Try
            If aValues.Length < n Then Return New Single(aValues.Length - 1) {}

            Dim aEPMA() As Single = New Single(aValues.GetUpperBound(0)) {}
            Dim std() As Single = New Single(n - 1) {}

            For i As Integer = n - 1 To aValues.GetUpperBound(0)
                Array.Copy(aValues, i - n + 1, std, 0, n)
                aEPMA(i) = GetEPMA(std, n)
            Next
            Return aEPMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(aValues.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Single counterpart of the weighting above, returning 0 when the window is shorter than n or
    ''' an exception is caught.
    ''' </summary>
    Private Function GetEPMA(ByVal aValues1() As Single, ByVal n As Integer) As Single
        Try
            If aValues1.Length < n Then Return 0.0F

            Dim sum As Double
            For i As Integer = 0 To n - 1
                sum += aValues1(i) * ((3 * i) - n + 2)
            Next
            Return sum / ((n * (n + 1)) / 2)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Like CalcFRAMA, but D2 is mapped to an equivalent EMA length c between p and q, and k =
    ''' 2/(c+1) is the smoothing factor. The lookback m is ceil((q-p)/4)*2 + p capped at n-1, so the
    ''' defaults give ceil(49.75)*2 + 1 = 101, and n = 20 gives m = 19.
    ''' </summary>
    Public Function CalcModfFRAMA(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal p As Integer = 1, Optional ByVal q As Integer = 200) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}

            Dim modfFRAMA() As Single = New Single(Ticks.GetUpperBound(0)) {}
            Dim m As Integer = Math.Min((CInt(Math.Ceiling((q - p) * 0.25)) * 2) + p, n - 1)
            Dim sum As Double
            For i As Integer = 0 To m - 1
                sum += Ticks(i).Close
            Next
            ' Seed: bar m-1 is the simple average of the first m closes.
            modfFRAMA(m - 1) = sum / m

            For i As Integer = m To Ticks.GetUpperBound(0)
                ' iM..i spans m+1 bars and iH..i its last (m+1)\2; m = 19, i = 19 gives halves
                ' 0..9 and 10..19.
                Dim iM As Integer = i - m
                Dim iH As Integer = i - (((m + 1) \ 2) - 1)
                Dim E2 As Integer = i
                Dim N1 As Single = CalcSlope(Ticks, iM, iH - 1)
                Dim N2 As Single = CalcSlope(Ticks, iH, E2)
                Dim N3 As Single = CalcSlope(Ticks, iM, E2)
                ' A flat window has no range and is treated as D2 = 1.
                Dim D2 As Single = 1.0F
                If N3 > 0 Then D2 = (Math.Log(N1 + N2) - Math.Log(N3)) / Math.Log(2)
                ' With q = 200 and p = 1, D2 = 1 gives ed2 = 1, w = 1, c = 1 and k = 1, while D2 =
                ' 2 gives ed2 = 2/201, w = 200, c = 200 and k = 2/201. The clamp holds k in that
                ' range when D2 falls outside 1..2.
                Dim lamda As Single = Math.Log(2 / (q + 1))
                Dim ed2 As Single = Math.Exp(lamda * (D2 - 1))
                Dim w As Single = (2 - ed2) / ed2
                Dim c As Single = (((q - p) * ((w - 1) / (q - 1))) + p)
                Dim k As Single = 2 / (c + 1.0F)
                k = Math.Min(Math.Max(k, 2 / (q + 1)), 1)
                modfFRAMA(i) = modfFRAMA(i - 1) + k * (Ticks(i).Close - modfFRAMA(i - 1))
            Next
            Return modfFRAMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Each n-bar window is weighted by GetTRIMASum and divided by pWTSum, the total of those
    ''' weights.
    ''' </summary>
    Public Function CalcTRIMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}

            ' Closed form for the weight total: n = 5 gives (35 + 1)/4 = 9 = 1+2+3+2+1, and n = 4
            ' gives 24/4 = 6 = 1+2+2+1.
            Dim pWTSum As Double = ((n * (n + 2)) + (n Mod 2)) / 4
            Dim aTRIMA() As Single = New Single(Ticks.GetUpperBound(0)) {}
            Dim s As Double
            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                s = GetTRIMASum(Ticks, i - n + 1, i, n)
                aTRIMA(i) = s / pWTSum
            Next
            Return aTRIMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' j is the 1-based position in the window, and the Max term folds the rising weight back down
    ''' past the middle. n / 2 is floating division, so for n = 5, j = 4 gives 4 - (2*1.5 - 1) = 2.
    ''' </summary>
    Private Function GetTRIMASum(ByVal Ticks() As TickData, ByVal iStart As Integer, ByVal iEnd As Integer, ByVal n As Integer) As Double
        Try
            Dim sum As Double
            Dim W As Single

            For i As Integer = iStart To iEnd
                Dim j As Integer = i - iStart + 1
                W = j - Math.Max(((j - (n / 2)) * 2) - 1, 0)
                sum += Ticks(i).Close * W
            Next
            Return sum
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Single-array counterpart of the TickData version, with the same weights and divisor.
    ''' </summary>
    Public Function CalcTRIMA(ByVal Ticks() As Single, ByVal n As Integer) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}

            Dim pWTSum As Double = ((n * (n + 2)) + (n Mod 2)) / 4
            Dim aTRIMA() As Single = New Single(Ticks.GetUpperBound(0)) {}
            Dim s As Double
            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                s = GetTRIMASum(Ticks, i - n + 1, i, n)
                aTRIMA(i) = s / pWTSum
            Next
            Return aTRIMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Same triangular weights over plain values, returning 0 if an exception is caught.
    ''' </summary>
    Private Function GetTRIMASum(ByVal Ticks() As Single, ByVal iStart As Integer, ByVal iEnd As Integer, ByVal n As Integer) As Double
        Try
            Dim sum As Double
            Dim W As Single

            For i As Integer = iStart To iEnd
                Dim j As Integer = i - iStart + 1
                W = j - Math.Max(((j - (n / 2)) * 2) - 1, 0)
                sum += Ticks(i) * W
            Next
            Return sum
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Sine-weighted average over each n-bar window ending at bar i, computed by GetSWMA.
    ''' </summary>
    Public Function CalcSWMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}

            Dim aSWMA() As Single = New Single(Ticks.GetUpperBound(0)) {}

            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                aSWMA(i) = GetSWMA(Ticks, i - n + 1, i, n)
            Next
            Return aSWMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' The bar k places into the window (k = 1 oldest, n newest) gets weight sin(kπ/(n+1)), so the
    ''' weights are symmetric and peak in the middle; n = 3 gives about 0.707, 1, 0.707, normalised
    ''' by den.
    ''' </summary>
    Private Function GetSWMA(ByVal Ticks() As TickData, ByVal iStart As Integer, ByVal iEnd As Integer, ByVal n As Integer) As Single
        Try
            Dim num As Double
            Dim den As Double
            For i As Integer = iStart To iEnd
                Dim W As Double = Math.Sin(((n - (iEnd - i)) / (n + 1)) * Math.PI)
                num += Ticks(i).Close * W
                den += W
            Next
            Return num / den
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' After the seed at n-1, Sum tracks n times the previous value up to Single rounding, so each
    ''' step gives (prev*(n-1) + close)/n. Closes 1, 2, 3 with n = 3 give 2 and Sum 6, and a close
    ''' of 5 then makes Sum 9 and SMMA 3.
    ''' </summary>
    Public Function CalcSMMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}

            Dim SMMA() As Single = New Single(Ticks.GetUpperBound(0)) {}
            Dim Sum As Double
            For i As Integer = 0 To n - 1
                Sum += Ticks(i).Close
            Next
            SMMA(n - 1) = Sum / n
            For i As Integer = n To Ticks.GetUpperBound(0)
                Sum += Ticks(i).Close - SMMA(i - 1)
                SMMA(i) = Sum / n
            Next
            Return SMMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' For each n-bar window, GetMMA returns the mean plus a slope term.
    ''' </summary>
    Public Function CalcMMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            If Ticks.Length < n Then Return New Single(Ticks.Length - 1) {}

            Dim aMMA() As Single = New Single(Ticks.GetUpperBound(0)) {}

            For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                aMMA(i) = GetMMA(Ticks, i - n + 1, i, n)
            Next
            Return aMMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' wSum weights closes by their offset from the window centre, (2j-1-n)/2 for j = 1..n, which
    ''' makes the result the newest bar's value on the least-squares line through the window. For n
    ''' = 3 the offsets are -1, 0, 1, and closes 1, 2, 3 give 2 + 6*2/12 = 3.
    ''' </summary>
    Private Function GetMMA(ByVal Ticks() As TickData, ByVal iStart As Integer, ByVal iEnd As Integer, ByVal n As Integer) As Single
        Try
            Dim sum As Double
            Dim wSum As Double
            For i As Integer = iStart To iEnd
                sum += Ticks(i).Close
                ' Division is floating, so even n gives half offsets, such as -1.5, -0.5, 0.5, 1.5
                ' for n = 4.
                wSum += ((2 * (i - iStart + 1) - 1 - n) / 2) * Ticks(i).Close
            Next
            Return sum / n + 6 * wSum / ((n + 1) * n)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

End Module
