' Computes moving-average series over price bars (TickData), plain Single arrays and Long arrays.
' The CalcMA overloads choose a calculator from an eStudies value. Most calculators return an
' array the same length as the input, with zeros before the first complete window. The composite
' averages (DEMA, TEMA, T3, GDEMA) feed CalcEMA's output back into the Single overload of CalcEMA,
' which skips leading zeros to find where the previous stage begins. Exceptions are caught and
' passed to ErrorLog, and a zero-filled or empty array is returned instead; no state is shared
' between calls.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon

Partial Public Module mdlBusLogic

#Region "Moving Averages"

    ''' <summary>
    ''' Builds a new array on every call that pairs each eStudies value with its display name, in a
    ''' fixed order.
    ''' </summary>
    Public Function GetCommonInds() As clsValDescPair()

        Dim CommonInds() As clsValDescPair = _
             {New clsValDescPair(eStudies.SMA, "Simple Moving Average"), _
             New clsValDescPair(eStudies.WMA, "Weighted Moving Average"), _
             New clsValDescPair(eStudies.EMA, "Exponential Moving Average"), _
             New clsValDescPair(eStudies.BollBand, "Bollinger Band"), _
             New clsValDescPair(eStudies.PSAR, "Parabolic SAR"), _
             New clsValDescPair(eStudies.RSI, "Relative Strength Index"), _
             New clsValDescPair(eStudies.MACD, "Moving Average Convergence Divergence"), _
             New clsValDescPair(eStudies.StocS, "Stochastic Oscillator Slow"), _
             New clsValDescPair(eStudies.ROC, "Rate of Change"), _
             New clsValDescPair(eStudies.ATR, "Average True Range"), _
             New clsValDescPair(eStudies.ADX, "Average Directional Index (ADX)"), _
             New clsValDescPair(eStudies.MFI, "Money Flow Index"), _
             New clsValDescPair(eStudies.WillR, "Williams %R"), _
             New clsValDescPair(eStudies.OBV, "On Balance Volume")}

        Return CommonInds

    End Function

    ''' <summary>
    ''' Dispatches on MovAvg for bar input. Only SMA, WMA and EMA receive HLC; TEMA is always given
    ''' eHLC.Close, and the rest get just Ticks and n. An unlisted study or an exception both yield
    ''' a zero-length array, so callers that index by bar must allow for that.
    ''' </summary>
    Public Function CalcMA(ByVal MovAvg As eStudies, ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        Try
            Select Case MovAvg
                Case eStudies.SMA
                    Return CalcSMA(Ticks, n, HLC)
                Case eStudies.WMA
                    Return CalcWMA(Ticks, n, HLC)
                Case eStudies.EMA
                    Return CalcEMA(Ticks, n, -1, False, HLC)
                Case eStudies.DEMA
                    Return CalcDEMA(Ticks, n)
                Case eStudies.TEMA
                    Return CalcTEMA(Ticks, n, eHLC.Close)
                Case eStudies.FRAMA
                    Return CalcFRAMA(Ticks, n)
                Case eStudies.HMA
                    Return CalcHMA(Ticks, n)
                Case eStudies.WWMA
                    Return CalcWWMA(Ticks, n)
                Case eStudies.EPMA
                    Return CalcEPMA(Ticks, n)
                Case eStudies.TRIMA
                    Return CalcTRIMA(Ticks, n)
                Case eStudies.SWMA
                    Return CalcSWMA(Ticks, n)
                Case eStudies.SMMA
                    Return CalcSMMA(Ticks, n)
                Case eStudies.MMA
                    Return CalcMMA(Ticks, n)
                Case eStudies.VWMA
                    Return CalcVWMA(Ticks, n)
                Case eStudies.ZeroLag
                    Return CalcZeroLag(Ticks, n)
                Case Else
                    Return New Single() {}
            End Select
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>
    ''' Dispatch for a plain Single series, covering fewer studies than the TickData overload;
    ''' ZeroLag is served by CalcEMA with bZeroLag set. An unlisted study gives a zero-length array,
    ''' while an exception gives a zero-filled array of the input length.
    ''' </summary>
    Public Function CalcMA(ByVal MovAvg As eStudies, ByVal Ticks() As Single, ByVal n As Integer) As Single()
        Try
            Select Case MovAvg
                Case eStudies.SMA
                    Return CalcSMA(Ticks, n)
                Case eStudies.WMA
                    Return CalcWMA(Ticks, n)
                Case eStudies.EMA
                    Return CalcEMA(Ticks, n, -1, False, True)
                Case eStudies.TRIMA
                    Return CalcTRIMA(Ticks, n)
                Case eStudies.WWMA
                    Return CalcWWMA(Ticks, n)
                Case eStudies.EPMA
                    Return CalcEPMA(Ticks, n)
                Case eStudies.ZeroLag
                    Return CalcEMA(Ticks, n, -1, True, True)
                Case Else
                    Return New Single() {}
            End Select
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Keeps a running Double sum and slides it, adding the newest value and removing the one n
    ''' bars back, so each bar costs O(1). Entries 0 to n-2 stay zero. Example with n=3 and closes
    ''' 1,2,3,4: the sum is 6, so SMA(2)=2; then 6+4-1=9, so SMA(3)=3, giving {0,0,2,3}. Input
    ''' shorter than n returns all zeros; n below 1 makes the SMA(n-1) store throw, and the catch
    ''' returns zeros.
    ''' </summary>
    Public Function CalcSMA(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        Dim dSum As Double
        Dim i, j As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim SMA(Ticks.GetUpperBound(0)) As Single
            For i = 0 To n - 1
                ' Ticks(i)(HLC) reads the price field chosen by HLC through TickData's default
                ' indexer.
                dSum += Ticks(i)(HLC)
            Next
            SMA(n - 1) = CSng(dSum / n)
            For j = n To Ticks.GetUpperBound(0)
                dSum += Ticks(j)(HLC) - Ticks(j - n)(HLC)
                SMA(j) = CSng(dSum / n)
            Next
            Return SMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Same sliding-sum method as the TickData version, applied directly to the values in Data.
    ''' </summary>
    Public Function CalcSMA(ByVal Data() As Single, ByVal n As Integer) As Single()
        Dim dSum As Double
        Dim i, j As Integer
        Try
            If Data.Length < n Then
                Return New Single(Data.Length - 1) {}
            End If
            Dim SMA(Data.GetUpperBound(0)) As Single
            For i = 0 To n - 1
                dSum += Data(i)
            Next
            SMA(n - 1) = CSng(dSum / n)
            For j = n To Data.GetUpperBound(0)
                dSum += Data(j) - Data(j - n)
                SMA(j) = CSng(dSum / n)
            Next
            Return SMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Data.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Each window's weighted sum is recomputed from scratch by GetWtSum, so the cost is O(N·n).
    ''' The oldest bar in a window has weight 1 and the newest has weight n, and every sum is
    ''' divided by the same dDenom. Entries before n-1 stay zero.
    ''' </summary>
    Public Function CalcWMA(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        Dim dWtSum, dDenom As Double
        Dim i As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim WMA(Ticks.GetUpperBound(0)) As Single
            dDenom = SumOfAP(1, n, 1)
            ' The first full window, ending at n-1, is handled before the loop, so the loop can
            ' begin at n.
            dWtSum = GetWtSum(Ticks, 0, n - 1, HLC)
            WMA(n - 1) = CSng(dWtSum / dDenom)
            For i = n To Ticks.GetUpperBound(0)
                dWtSum = GetWtSum(Ticks, i - n + 1, i, HLC)
                WMA(i) = CSng(dWtSum / dDenom)
            Next
            Return WMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Single-array version of CalcWMA: the same fixed denominator and the same full recomputation
    ''' of each window.
    ''' </summary>
    Public Function CalcWMA(ByVal aTicks() As Single, ByVal n As Integer) As Single()
        Dim dWtSum, dDenom As Double
        Dim i As Integer
        Try
            If aTicks.Length < n Then
                Return New Single(aTicks.Length - 1) {}
            End If
            Dim WMA(aTicks.GetUpperBound(0)) As Single
            dDenom = SumOfAP(1, n, 1)
            dWtSum = GetWtSum(aTicks, 0, n - 1)
            WMA(n - 1) = CSng(dWtSum / dDenom)
            For i = n To aTicks.GetUpperBound(0)
                dWtSum = GetWtSum(aTicks, i - n + 1, i)
                WMA(i) = CSng(dWtSum / dDenom)
            Next
            Return WMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(aTicks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Multiplies each value by its 1-based position within iStart..iEnd. Example: values 1,2,3
    ''' give 1·1+2·2+3·3=14. If an exception occurs, it is logged and the function's default return
    ''' value of 0 is used.
    ''' </summary>
    Private Function GetWtSum(ByVal Ticks() As TickData, ByVal iStart As Integer, ByVal iEnd As Integer, Optional ByVal HLC As eHLC = eHLC.Close) As Double
        Dim dSum As Double
        Dim i As Integer
        Try
            dSum = 0
            For i = iStart To iEnd
                dSum += Ticks(i)(HLC) * (i - iStart + 1)
            Next
            GetWtSum = dSum
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same 1..n positional weighting as the TickData overload, reading the values directly from
    ''' aTicks.
    ''' </summary>
    Private Function GetWtSum(ByVal aTicks() As Single, ByVal iStart As Integer, ByVal iEnd As Integer) As Double
        Dim dSum As Double
        Dim i As Integer
        Try
            dSum = 0
            For i = iStart To iEnd
                dSum += aTicks(i) * (i - iStart + 1)
            Next
            GetWtSum = dSum
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' The series is seeded at index n-1 with the simple average of the first n values, then
    ''' follows EMA(j)=price·k+EMA(j-1)·(1-k). A k of -1 or 0 is replaced by 2/(n+1). Example: n=3
    ''' gives k=0.5; closes 1,2,3,4 give EMA(2)=2 and EMA(3)=4·0.5+2·0.5=3.
    ''' </summary>
    Public Function CalcEMA(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal k As Single = -1, Optional ByVal bZeroLag As Boolean = False, Optional ByVal hlc As eHLC = eHLC.Close) As Single()
        Dim dSum As Double
        Dim i, j As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim EMA(Ticks.GetUpperBound(0)) As Single
            If k = -1 OrElse k = 0 Then k = CSng(2 / (1 + n))
            For i = 0 To n - 1
                dSum += Ticks(i)(hlc)
            Next
            EMA(n - 1) = CSng(dSum / n)
            For j = n To Ticks.GetUpperBound(0)
                If bZeroLag Then
                    ' In zero-lag mode the input is 2·price minus the price (n-1)\2 bars earlier;
                    ' the \ is integer division. Example: n=5 gives a lag of 2, so the input is
                    ' 2·P(j)-P(j-2).
                    EMA(j) = (2 * Ticks(j)(hlc) - Ticks(j - (n - 1) \ 2)(hlc)) * k + EMA(j - 1) * (1 - k)
                Else
                    EMA(j) = Ticks(j)(hlc) * k + EMA(j - 1) * (1 - k)
                End If
            Next
            Return EMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Unlike the TickData overload, only k=-1 is replaced here; k=0 is used as given. With
    ''' bSkipZeros set, leading zeros (such as the warm-up zeros of an earlier average) are stepped
    ''' over, and the seed is placed at iStart+n-1. Example: an n=3 EMA output has zeros at 0 and 1,
    ''' so an EMA of it seeds at 2+3-1=4. Only leading zeros are skipped, never zeros in the middle
    ''' of the series.
    ''' </summary>
    Public Function CalcEMA(ByVal Ticks() As Single, ByVal n As Integer, Optional ByVal k As Single = -1, Optional ByVal bZeroLag As Boolean = False, Optional ByVal bSkipZeros As Boolean = True) As Single()
        Dim dSum As Double
        Dim iStart, i, j As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim EMA(Ticks.GetUpperBound(0)) As Single
            If k = -1 Then k = CSng(2 / (1 + n))
            iStart = 0
            If bSkipZeros Then
                ' If every value is zero, or fewer than n values follow the first non-zero one,
                ' indexing goes past the end and the catch returns all zeros.
                Do While Ticks(iStart) = 0
                    iStart += 1
                Loop
            End If
            For i = iStart To iStart + n - 1
                dSum += Ticks(i)
            Next
            EMA(iStart + n - 1) = CSng(dSum / n)
            For j = iStart + n To Ticks.GetUpperBound(0)
                If bZeroLag Then
                    EMA(j) = (2 * Ticks(j) - Ticks(j - (n - 1) \ 2)) * k + EMA(j - 1) * (1 - k)
                Else
                    EMA(j) = Ticks(j) * k + EMA(j - 1) * (1 - k)
                End If
            Next
            Return EMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Long version with no up-front length check, so input that is too short fails inside the
    ''' loops and returns zeros through the catch. CLng rounds each value to the nearest whole
    ''' number, and that rounded value becomes EMA(j-1) for the next step, so the rounding carries
    ''' forward.
    ''' </summary>
    Public Function CalcEMA(ByVal Ticks() As Long, ByVal n As Integer, Optional ByVal k As Single = -1, Optional ByVal bZeroLag As Boolean = False, Optional ByVal bSkipZeros As Boolean = True) As Long()
        Dim dSum As Double
        Dim iStart, i, j As Integer
        Try
            Dim EMA(Ticks.GetUpperBound(0)) As Long
            If k = -1 Then k = CSng(2 / (1 + n))
            iStart = 0
            If bSkipZeros Then
                Do While Ticks(iStart) = 0
                    iStart += 1
                Loop
            End If
            For i = iStart To iStart + n - 1
                dSum += Ticks(i)
            Next
            EMA(iStart + n - 1) = CLng(dSum / n)
            For j = iStart + n To Ticks.GetUpperBound(0)
                If bZeroLag Then
                    EMA(j) = CLng((2 * Ticks(j) - Ticks(j - (n - 1) \ 2)) * k + EMA(j - 1) * (1 - k))
                Else
                    EMA(j) = CLng(Ticks(j) * k + EMA(j - 1) * (1 - k))
                End If
            Next
            Return EMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Computes the same study for three periods and packs the results into a [bar, 0..2] array,
    ''' where column 0 holds n1, column 1 holds n2 and column 2 holds n3. If CalcMA returns a
    ''' zero-length array (an unlisted study or a failure), the indexing below throws and an empty
    ''' 0×0 array is returned.
    ''' </summary>
    Public Function CalcMultMA(ByVal Ticks() As TickData, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal MovAvg As eStudies, Optional ByVal HLC As eHLC = eHLC.Close) As Single(,)
        Dim i As Integer
        Try
            Dim MA(Ticks.GetUpperBound(0), 2) As Single
            ' All three series are built from the same HLC field.
            Dim MA1() As Single = CalcMA(MovAvg, Ticks, n1, HLC)
            Dim MA2() As Single = CalcMA(MovAvg, Ticks, n2, HLC)
            Dim MA3() As Single = CalcMA(MovAvg, Ticks, n3, HLC)
            For i = 0 To Ticks.GetUpperBound(0)
                MA(i, 0) = MA1(i)
                MA(i, 1) = MA2(i)
                MA(i, 2) = MA3(i)
            Next
            Return MA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' Uses 2·EMA1 − EMA2 of the closes. EMA1's first value is at n-1, and EMA2 (an EMA of EMA1
    ''' with zeros skipped) starts n-1 bars later, at 2n-2. Example: with n=3, EMA1 starts at 2,
    ''' EMA2 at 4, and DEMA is filled from index 4.
    ''' </summary>
    Public Function CalcDEMA(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Dim i As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim EMA1() As Single = CalcEMA(Ticks, n, -1, False, eHLC.Close)
            Dim EMA2() As Single = CalcEMA(EMA1, n, -1, False, True)
            Dim DEMA(Ticks.GetUpperBound(0)) As Single
            For i = 2 * n - 2 To EMA2.Length - 1
                DEMA(i) = 2 * EMA1(i) - EMA2(i)
            Next
            Return DEMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Uses 3·EMA1 − 3·EMA2 + EMA3, chaining one more EMA than DEMA. Each stage adds n-1 bars of
    ''' warm-up, so the output starts at 3n-3 (index 6 for n=3).
    ''' </summary>
    Public Function CalcTEMA(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal hlc As eHLC = eHLC.Close) As Single()
        Dim i As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim EMA1() As Single = CalcEMA(Ticks, n, -1, False, hlc)
            Dim EMA2() As Single = CalcEMA(EMA1, n, -1, False, True)
            Dim EMA3() As Single = CalcEMA(EMA2, n, -1, False, True)
            Dim TEMA(Ticks.GetUpperBound(0)) As Single
            For i = 3 * n - 3 To EMA3.Length - 1
                TEMA(i) = 3 * EMA1(i) - 3 * EMA2(i) + EMA3(i)
            Next
            Return TEMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Chains six EMAs, each starting n-1 bars after the one before, so EMA6 and the output begin
    ''' at 6(n-1). The four coefficients come from v and always sum to 1, so a constant input
    ''' reproduces itself. Example: v=0.7 gives c1=-0.343, c2=2.499, c3=-6.069 and c4=4.913.
    ''' </summary>
    Public Function CalcT3(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal v As Single = 0.7) As Single()
        Dim c1, c2, c3, c4 As Single
        Dim iStart, i As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim EMA1() As Single = CalcEMA(Ticks, n, -1, False, eHLC.Close)
            Dim EMA2() As Single = CalcEMA(EMA1, n, -1, False, True)
            Dim EMA3() As Single = CalcEMA(EMA2, n, -1, False, True)
            Dim EMA4() As Single = CalcEMA(EMA3, n, -1, False, True)
            Dim EMA5() As Single = CalcEMA(EMA4, n, -1, False, True)
            Dim EMA6() As Single = CalcEMA(EMA5, n, -1, False, True)
            c1 = CSng(-1 * v ^ 3)
            c2 = CSng(3 * v ^ 2 + 3 * v ^ 3)
            c3 = CSng(-3 * v - 6 * v ^ 2 - 3 * v ^ 3)
            c4 = CSng(1 + 3 * v + v ^ 3 + 3 * v ^ 2)
            Dim T3(Ticks.GetUpperBound(0)) As Single
            iStart = 6 * (n - 1)
            For i = iStart To Ticks.GetUpperBound(0)
                T3(i) = c1 * EMA6(i) + c2 * EMA5(i) + c3 * EMA4(i) + c4 * EMA3(i)
            Next
            Return T3
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Blends the first and second EMA of the closes as EMA1·(1-v)+EMA2·v, starting where EMA2
    ''' starts at 2n-2. With the default v=0.7, each value is 0.3·EMA1+0.7·EMA2.
    ''' </summary>
    Public Function CalcGDEMA(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal v As Single = 0.7) As Single()
        Dim i As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim EMA1() As Single = CalcEMA(Ticks, n, -1, False, eHLC.Close)
            Dim EMA2() As Single = CalcEMA(EMA1, n, -1, False, True)
            Dim GDEMA(Ticks.GetUpperBound(0)) As Single
            For i = 2 * n - 2 To EMA2.Length - 1
                GDEMA(i) = EMA1(i) * (1 - v) + EMA2(i) * v
            Next
            Return GDEMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' The Single input may already carry leading zeros, so the start is found by scanning EMA2 for
    ''' its first non-zero value instead of assuming 2n-2. If EMA2 is all zeros, the scan runs past
    ''' the end and the catch returns zeros.
    ''' </summary>
    Public Function CalcGDEMA(ByVal Ticks() As Single, ByVal n As Integer, Optional ByVal v As Single = 0.7) As Single()
        Dim iStart, i As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim EMA1() As Single = CalcEMA(Ticks, n, -1, False, True)
            Dim EMA2() As Single = CalcEMA(EMA1, n, -1, False, True)
            Dim GDEMA(Ticks.GetUpperBound(0)) As Single
            iStart = 0
            Do While EMA2(iStart) = 0
                iStart += 1
            Loop
            For i = iStart To EMA2.Length - 1
                GDEMA(i) = EMA1(i) * (1 - v) + EMA2(i) * v
            Next
            Return GDEMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' Seeded with the close at index nCMO, then smoothed with alpha=2/(n+1) scaled by |CMO|/100.
    ''' Bars with a larger |CMO| move the average more, and a CMO of 0 leaves it unchanged. Example:
    ''' n=9 gives alpha=0.2, so a CMO of 50 gives a factor of 0.1. The length guard checks n only;
    ''' an nCMO past the last bar throws and zeros are returned.
    ''' </summary>
    Public Function CalcVIDYA(ByVal Ticks() As TickData, ByVal nCMO As Integer, ByVal n As Integer) As Single()
        Dim sngAlpha As Single
        Dim i As Integer
        Dim sngFactor As Single
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim CMO() As Single = CalcCMO(Ticks, nCMO)
            Dim VIDYA(Ticks.GetUpperBound(0)) As Single
            VIDYA(nCMO) = Ticks(nCMO).Close
            sngAlpha = CSng(2 / (1 + n))
            For i = nCMO + 1 To Ticks.GetUpperBound(0)
                sngFactor = sngAlpha * Math.Abs(CMO(i)) / 100
                VIDYA(i) = sngFactor * Ticks(i).Close + (1 - sngFactor) * VIDYA(i - 1)
            Next
            Return VIDYA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

    ''' <summary>
    ''' For each bar from n onward, the efficiency ratio is |net change over n bars| divided by the
    ''' sum of the absolute bar-to-bar changes in that span. It is mapped between the slow and fast
    ''' constants and squared. With p=2 and q=31 (fast≈0.667, slow=0.0625), ER=1 gives a factor of
    ''' about 0.444 and ER=0 gives about 0.0039. The volatility loop makes each bar cost O(n).
    ''' </summary>
    Public Function CalcAMA(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal p As Integer = 2, Optional ByVal q As Integer = 31) As Single()
        Dim dFast, dSlow As Double
        Dim sngChange As Single
        Dim dER As Double
        Dim i As Integer
        Dim dSC, dVolatility As Double
        Dim j As Integer
        Try
            If Ticks.Length < n Then
                Return New Single(Ticks.Length - 1) {}
            End If
            Dim AMA(Ticks.GetUpperBound(0)) As Single
            dFast = 2 / (p + 1)
            dSlow = 2 / (q + 1)
            For i = n To Ticks.GetUpperBound(0)
                sngChange = Ticks(i - n).Close - Ticks(i).Close
                dVolatility = 0
                For j = i - n To i - 1
                    dVolatility += Math.Abs(Ticks(j).Close - Ticks(j + 1).Close)
                Next
                ' When volatility is zero the ratio is set to 0, so a flat window cannot cause a
                ' division by zero; that window gets the slowest smoothing.
                If dVolatility = 0 Then dER = 0 Else dER = Math.Abs(sngChange / dVolatility)
                dSC = (dER * (dFast - dSlow) + dSlow) ^ 2
                If i = n Then
                    ' The first value has no earlier AMA, so the previous close stands in as its
                    ' starting point.
                    AMA(i) = CSng(Ticks(i - 1).Close + dSC * (Ticks(i).Close - Ticks(i - 1).Close))
                Else
                    AMA(i) = CSng(AMA(i - 1) + dSC * (Ticks(i).Close - AMA(i - 1)))
                End If
            Next
            Return AMA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(Ticks.Length - 1) {}
        End Try
    End Function

#End Region

End Module
