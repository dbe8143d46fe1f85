Imports System.Math
Imports ClassLibrary.mdlCommon

Partial Public Module mdlBusLogic

    ''' <summary>Calculate Ultimate Oscillator</summary>
    Public Function CalcUO(Ticks() As TickData, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer) As Single()
        ' Any exception, including an index error from periods that exceed the bar count, is
        ' logged and yields an empty array. Callers must check Length before indexing.
        Try
            'Declarations
            Dim UO() As Single
            Dim l, i, iMax As Integer
            Dim BP(), TR(), BPn1(), TRn1(), BPn2(), TRn2(), BPn3(), TRn3() As Single

            'Get BP and TR
            iMax = Ticks.GetUpperBound(0)
            ReDim BP(iMax)
            ReDim TR(iMax)

            ' Each value needs the previous close, so index 0 of BP and TR stays zero.
            For i = 1 To iMax
                BP(i) = Ticks(i).Close - Min(Ticks(i).Low, Ticks(i - 1).Close)
                TR(i) = Max(Ticks(i).High, Ticks(i - 1).Close) - Min(Ticks(i).Low, Ticks(i - 1).Close)
            Next i

            'Get first n1 BPs and TRs
            ReDim BPn1(iMax)
            ReDim TRn1(iMax)
            ReDim BPn2(iMax)
            ReDim TRn2(iMax)
            ReDim BPn3(iMax)
            ReDim TRn3(iMax)

            ' The windows are nested, so n1 <= n2 <= n3 <= iMax must hold or the loops read
            ' outside the arrays.
            For l = 1 To n1
                BPn1(n1) += BP(l)
                TRn1(n1) += TR(l)
            Next l

            ' The first n2 sum extends the n1 seed rather than re-adding it.
            BPn2(n2) = BPn1(n1)
            TRn2(n2) = TRn1(n1)
            For l = n1 + 1 To n2
                ' A rolling sum adds the newest bar and drops the bar n1 back, so each step costs
                ' one addition regardless of window length.
                BPn1(l) = BPn1(l - 1) + BP(l) - BP(l - n1)
                TRn1(l) = TRn1(l - 1) + TR(l) - TR(l - n1)

                BPn2(n2) += BP(l)
                TRn2(n2) += TR(l)
            Next l

            BPn3(n3) = BPn2(n2)
            TRn3(n3) = TRn2(n2)
            For l = n2 + 1 To n3
                BPn1(l) = BPn1(l - 1) + BP(l) - BP(l - n1)
                TRn1(l) = TRn1(l - 1) + TR(l) - TR(l - n1)
                BPn2(l) = BPn2(l - 1) + BP(l) - BP(l - n2)
                TRn2(l) = TRn2(l - 1) + TR(l) - TR(l - n2)
                BPn3(n3) += BP(l)
                TRn3(n3) += TR(l)
            Next l

            For l = n3 + 1 To iMax
                BPn1(l) = BPn1(l - 1) + BP(l) - BP(l - n1)
                TRn1(l) = TRn1(l - 1) + TR(l) - TR(l - n1)
                BPn2(l) = BPn2(l - 1) + BP(l) - BP(l - n2)
                TRn2(l) = TRn2(l - 1) + TR(l) - TR(l - n2)
                BPn3(l) = BPn3(l - 1) + BP(l) - BP(l - n3)
                TRn3(l) = TRn3(l - 1) + TR(l) - TR(l - n3)
            Next l

            'Get Ultimate Oscillator
            ReDim UO(iMax)
            ' Entries before n3 stay zero because not all three windows are full there.
            For l = n3 To iMax
                ' The weights are 4, 2 and 1 over 7. For example, ratios of 0.5, 0.6 and 0.7 give
                ' 100*(2+1.2+0.7)/7 = 55.71. A zero TR sum gives NaN or Infinity.
                UO(l) = 100 * (4 * BPn1(l) / TRn1(l) + 2 * BPn2(l) / TRn2(l) + BPn3(l) / TRn3(l)) / 7
            Next l

            'Return UO
            Return UO
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Average Directional Movement Index</summary>
    Public Function CalcADX(ByVal Ticks() As TickData, ByVal n As Integer) As Single(,)
        Try
            'Declarations
            Dim l, i, iMax As Integer
            Dim ADX(,) As Single
            Dim HighMove(), LowMove(), TR(), ADMSumPlus(), ADMSumMinus(), TRSum() As Single
            Dim Temp, LowDiff As Single

            'Get High and Low move
            iMax = Ticks.GetUpperBound(0)
            ReDim HighMove(iMax)
            ReDim LowMove(iMax)
            ReDim TR(iMax)
            For i = 1 To iMax
                Temp = Ticks(i).High - Ticks(i - 1).High
                LowDiff = Ticks(i - 1).Low - Ticks(i).Low
                ' Only the larger of the up move and down move is kept, and an exact tie records
                ' neither. Index 0 stays zero because there is no prior bar.
                If Temp > 0 OrElse LowDiff > 0 Then
                    If Temp > LowDiff Then HighMove(i) = Temp
                    If Temp < LowDiff Then LowMove(i) = LowDiff
                End If
                TR(i) = GetDailyTR(Ticks(i).High, Ticks(i).Low, Ticks(i - 1).Close)
            Next

            'Get sums; ADMSumPlus, ADMSumMinus and TRSum
            ADMSumPlus = CalcSum(HighMove, n)
            ADMSumMinus = CalcSum(LowMove, n)
            TRSum = CalcSum(TR, n)

            ReDim ADX(iMax, 2)
            Dim AveragedDI As Single
            For l = n To (n - 1) * 2
                ' Column 0 holds the plus DI, column 2 the minus DI and column 1 the smoothed
                ' index.
                ADX(l, 0) = ADMSumPlus(l) / TRSum(l) * 100
                ADX(l, 2) = ADMSumMinus(l) / TRSum(l) * 100
                AveragedDI += Abs(ADX(l, 0) - ADX(l, 2)) / (ADX(l, 0) + ADX(l, 2)) * 100
            Next
            ' The seed is the mean of the n-1 directional values at indices n..2n-2. For n=14
            ' those are indices 14..26, so the seed sits at 26 and smoothing starts at 27.
            ADX(2 * n - 2, 1) = AveragedDI / (n - 1)

            Temp = 0
            For l = 2 * n - 1 To iMax
                ADX(l, 0) = ADMSumPlus(l) / TRSum(l) * 100
                ADX(l, 2) = ADMSumMinus(l) / TRSum(l) * 100
                Temp = Abs(ADX(l, 0) - ADX(l, 2)) / (ADX(l, 0) + ADX(l, 2)) * 100
                ' Each step keeps (n-1)/n of the previous value and adds 1/n of today's. For
                ' example, previous 20, today 34 and n=14 give (20*13+34)/14 = 21. A NaN from a
                ' bar whose two DIs sum to zero persists in every later value.
                ADX(l, 1) = (ADX(l - 1, 1) * (n - 1) + Temp) / n
            Next

            'Return
            Return ADX
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(,) {}
        End Try
    End Function

    ''' <summary>
    ''' Same as CalcADX but returns only the smoothed index. di and diOld are the plus and minus DI.
    ''' </summary>
    Public Function CalcADX1(Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            'Declarations
            Dim l, i, iMax As Integer
            Dim HighMove(), ADX(), LowMove(), TR(), ADMSumPlus(), ADMSumMinus(), TRSum() As Single
            Dim Temp, LowDiff As Single

            'Get High and Low move
            iMax = Ticks.GetUpperBound(0)
            ReDim HighMove(iMax)
            ReDim LowMove(iMax)
            ReDim TR(iMax)
            For i = 1 To iMax
                Temp = Ticks(i).High - Ticks(i - 1).High
                LowDiff = Ticks(i - 1).Low - Ticks(i).Low
                If Temp > 0 OrElse LowDiff > 0 Then
                    If Temp > LowDiff Then
                        HighMove(i) = Temp
                    End If
                    If Temp < LowDiff Then
                        LowMove(i) = LowDiff
                    End If
                End If
                TR(i) = GetDailyTR(Ticks(i).High, Ticks(i).Low, Ticks(i - 1).Close)
            Next

            'Get sums; ADMSumPlus, ADMSumMinus and TRSum
            ADMSumPlus = CalcSum(HighMove, n)
            ADMSumMinus = CalcSum(LowMove, n)
            TRSum = CalcSum(TR, n)

            ReDim ADX(iMax)
            Dim di, diOld As Single, AveragedDI As Single
            For l = n To (n - 1) * 2
                di = ADMSumPlus(l) / TRSum(l) * 100
                diOld = ADMSumMinus(l) / TRSum(l) * 100
                AveragedDI += Abs(di - diOld) / (di + diOld) * 100
            Next
            ADX(2 * n - 2) = AveragedDI / (n - 1)


            Temp = 0
            For l = 2 * n - 1 To iMax
                di = ADMSumPlus(l) / TRSum(l) * 100
                diOld = ADMSumMinus(l) / TRSum(l) * 100
                Temp = Abs(di - diOld) / (di + diOld) * 100
                ' Smoothing starts from the seed at 2n-2, so all entries below it are zero.
                ADX(l) = (ADX(l - 1) * (n - 1) + Temp) / n
            Next

            'Return
            Return ADX
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Average Directional Movement Index Rating</summary>
    Public Function CalcADXR(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            'Declaration
            Dim ADX() As Single = CalcADX1(Ticks, n)
            Dim ADXR(Ticks.GetUpperBound(0)) As Single
            Dim i As Integer

            'Calculate
            For i = n To Ticks.GetUpperBound(0)
                ' Averages the ADX at i with the value n bars earlier. An empty array from
                ' CalcADX1 makes this throw, and the result is then empty.
                ADXR(i) = CSng((ADX(i) + ADX(i - n)) * 0.5)
            Next

            'Return
            Return ADXR
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Absolute Price Oscillator = MA(short) - MA(long)</summary>
    ''' <param name="MovAvg">Choose one from enum eMovAvg</param>
    ''' <param name="n1">Number of periods for the short moving average</param>
    ''' <param name="n2">Number of periods for the long moving average</param>
    ''' <returns>Single array of size = Ticks_size</returns>
    Public Function CalcAPO(ByVal MovAvg As eStudies, ByVal Ticks() As TickData, ByVal n1 As Integer, ByVal n2 As Integer) As Single()
        Try
            'Declaration
            Dim ShortMA() As Single = CalcMA(MovAvg, Ticks, n1, eHLC.Close)
            Dim LongMA() As Single = CalcMA(MovAvg, Ticks, n2, eHLC.Close)
            Dim APO(Ticks.GetUpperBound(0)) As Single
            Dim i As Integer

            'Calculate
            For i = n2 - 1 To Ticks.GetUpperBound(0)
                ' Starts where the second average is first filled, so n2 is taken to be the longer
                ' period.
                APO(i) = ShortMA(i) - LongMA(i)
            Next

            'Return
            Return APO
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Aroon indicator</summary>
    ''' <returns>Aroon up and Aroon down</returns>
    Public Function CalcAroon(ByVal Ticks() As TickData, ByVal n As Integer) As Single(,)
        Try
            'Declarations
            Dim Aroon(,) As Single
            Dim i, iMax As Integer
            Dim PeriodsSinceHHLL() As Integer

            'Calculate
            iMax = Ticks.GetUpperBound(0)
            ReDim Aroon(iMax, 1)
            ' Positions are 1-based within the window, so the newest bar scores 100. With n=25, an
            ' extreme on the oldest bar scores 4.
            For i = n - 1 To iMax
                PeriodsSinceHHLL = GetPeriodsSinceHHLL(Ticks, i - n + 1, i)
                Aroon(i, 0) = CDbl(PeriodsSinceHHLL(0)) / n * 100
                Aroon(i, 1) = CDbl(PeriodsSinceHHLL(1)) / n * 100
            Next i

            'Return Aroon
            Return Aroon
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(,) {}
        End Try
    End Function


    ''' <summary>
    ''' Returns the 1-based positions of the highest and lowest bar in iSt..iEn, in that order.
    ''' </summary>
    Private Function GetPeriodsSinceHHLL(ByVal Ticks() As TickData, ByVal iSt As Integer, ByVal iEn As Integer) As Integer()
        Try
            'Declarations
            Dim i, PeriodHH, PeriodLL As Integer
            Dim HH, LL, Temp As Single

            'Get HH and LL
            PeriodHH = 1 : PeriodLL = 1
            ' Taking Max with Close lets a bar whose High is below its Close still count at its
            ' Close.
            HH = Max(Ticks(iSt).High, Ticks(iSt).Close)
            ' A Low that is zero or negative is treated as missing, and the Close is used instead.
            If Ticks(iSt).Low > 0 Then
                LL = Ticks(iSt).Low
            Else
                LL = Ticks(iSt).Close
            End If
            For i = iSt + 1 To iEn
                Temp = Max(Ticks(i).High, Ticks(i).Close)
                ' Strict comparisons mean a tie keeps the earlier bar.
                If Temp > HH Then
                    HH = Temp
                    PeriodHH = i - iSt + 1

                End If
                If Ticks(i).Low > 0 Then
                    Temp = Ticks(i).Low
                Else
                    Temp = Ticks(i).Close
                End If
                If Temp < LL Then
                    LL = Temp
                    PeriodLL = i - iSt + 1
                End If
            Next

            'Return
            Return New Integer() {PeriodHH, PeriodLL}
        Catch ex As Exception
            ErrorLog(ex)
            Return New Integer() {}
        End Try
    End Function

    ''' <summary>Calculate Aroon Oscillator</summary>
    ''' <returns>Aroon Oscillator; Aroon up minus Aroon down</returns>
    Public Function CalcAO(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            'Declaration
            Dim Aroon(,) As Single = CalcAroon(Ticks, n)
            Dim AO(Ticks.GetUpperBound(0)) As Single
            Dim i As Integer

            For i = n - 1 To Ticks.GetUpperBound(0)
                ' Both terms lie in (0, 100], so the difference stays strictly between -100 and
                ' 100.
                AO(i) = Aroon(i, 0) - Aroon(i, 1)
            Next

            'Return
            Return AO
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function


    ''' <summary>Calculate significant swings</summary>
    ''' <param name="Ticks">Assumes first Ticks element is the last new Tick</param>
    ''' <param name="T">Swing limit</param>
    Public Function CalcASwing(ByVal Ticks() As TickData, ByVal T As Single) As Single()
        Try
            'Declare swing indicator
            Dim Swing() As Single = CalcSwing(Ticks, T)
            Dim SwingAmp(Ticks.GetUpperBound(0)) As Single
            Dim i As Integer

            'Get significant swing amplitudes
            For i = 2 To Ticks.GetUpperBound(0)
                ' Indices 0 and 1 stay zero.
                SwingAmp(i) = Swing(i - 1) - Swing(i)
            Next

            'Return
            Return SwingAmp
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Bollinger Band Oscillator</summary>
    ''' <param name="n">Number of periods; Default n=20</param>
    ''' <param name="sd">Standard deviations; Default sd=2</param>
    ''' <returns>Single array of size = Ticks_size</returns>
    Public Function CalcBBO(ByVal Ticks() As TickData, ByVal n As Integer, ByVal sd As Integer) As Single()
        Try
            'Declarations
            Dim BB(,) As Single = CalcBollBand(Ticks, n, sd, eHLC.Close)
            Dim Temp() As Single = New Single(Ticks.GetUpperBound(0)) {}
            Dim i As Integer

            'Calculate
            For i = n To Ticks.GetUpperBound(0)
                ' Gives 0 at the column-2 band and 1 at the column-0 band. For example, close 105
                ' between 100 and 110 gives 0.5. Zero width gives NaN or Infinity.
                Temp(i) = (Ticks(i).Close - BB(i, 2)) / (BB(i, 0) - BB(i, 2))
            Next i

            'Return O
            Return Temp
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function


    ''' <summary>Calculate Bollinger Band Width</summary>
    ''' <param name="n">Number of periods; Default n=20</param>
    ''' <param name="sd">Standard deviations; Default sd=2</param>
    ''' <returns>Single array of size = Ticks_size</returns>
    Public Function CalcBBW(ByVal Ticks() As TickData, ByVal n As Integer, ByVal sd As Integer) As Single()
        Try
            'Declarations
            Dim BB(,) As Single = CalcBollBand(Ticks, n, sd, eHLC.Close)
            Dim temp() As Single = New Single(Ticks.GetUpperBound(0)) {}
            Dim i As Integer

            'Calculate
            For i = n To Ticks.GetUpperBound(0)
                temp(i) = BB(i, 0) - BB(i, 2)
            Next i

            'Return
            Return (temp)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Disparity Index = ((close - MA()) / MA()) * 100</summary>
    ''' <param name="n">number of periods; default = 14</param>
    Public Function CalcDIX(ByVal MA As eStudies, ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            'Declarations
            Dim Temp() As Single
            Dim DIX() As Single
            Dim i As Integer

            'Code
            Temp = CalcMA(MA, Ticks, n, eHLC.Close)
            ReDim DIX(Ticks.GetUpperBound(0))
            For i = n - 1 To Ticks.GetUpperBound(0)
                ' For example, close 110 against an average of 100 gives 10.
                DIX(i) = ((Ticks(i).Close - Temp(i)) / Temp(i)) * 100
            Next i

            'Return
            Return DIX
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Detrended Price Oscillator</summary>
    Public Function CalcDPO(ByVal MA As eStudies, ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            'Declarations
            Dim Temp() As Single = CalcMA(MA, Ticks, n, eHLC.Close)
            Dim i, Max As Integer
            Dim DPO() As Single

            'Get Detrended Price oscillator
            Max = Ticks.GetUpperBound(0)
            ReDim DPO(Max)
            For i = n \ 2 To Max
                ' Compares today's close with the average n\2-1 bars later, using integer
                ' division. For n=20, i starts at 10 and t = i+9.
                Dim t As Integer = i + n \ 2 - 1
                ' Bars whose shifted index passes the end, or whose average is not positive, stay
                ' zero.
                If t <= Max AndAlso Temp(t) > 0 Then
                    DPO(i) = Ticks(i).Close - Temp(t)
                End If
            Next i

            'Return DPO
            Return DPO
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate fish</summary>
    ''' <param name="n">Number of periods; Default is 10</param>
    ''' <returns>Single array of size = Ticks_size</returns>
    Public Function CalcFish(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal PriceType As eHLC = eHLC.Median) As Single()
        Try
            'Declarations
            Dim i, iMax As Integer
            Dim HHLL(), Value1, Log1(), Value2 As Single

            'Get fisher transform of price
            ReDim Log1(Ticks.GetUpperBound(0))
            HHLL = GetHHLL(Ticks, 0, n - 1)
            ' The window's high and low re-centre the price, scaled as in the loop below, before
            ' the log. A flat window (HHLL(0) = HHLL(1)) divides by zero, which shows up as NaN
            ' or Infinity rather than as an exception.
            Value1 = 0.66 * (((Ticks(n - 1)(PriceType) - HHLL(1)) / (HHLL(0) - HHLL(1))) - 0.5)
            Log1(n - 1) = System.Math.Log((1 + Value1) / (1 - Value1))
            For i = n To Ticks.GetUpperBound(0)
                HHLL = GetHHLL(Ticks, i - n + 1, i)
                ' The new value is 0.66 of the re-centred price plus 0.67 of the previous value,
                ' so it depends on every earlier bar. A NaN here carries forward into every later
                ' entry.
                Value2 = 0.66 * (((Ticks(i)(PriceType) - HHLL(1)) / (HHLL(0) - HHLL(1))) - 0.5) + 0.67 * Value1
                Log1(i) = 0.5 * System.Math.Log((1 + Value2) / (1 - Value2)) + 0.5 * Log1(i - 1)
                Value1 = Value2
            Next

            'Return
            Return Log1
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate inverse Fisher transform of RSI</summary>
    ''' <param name="n">Number of periods; Default is 5</param>
    ''' <param name="n1">Number of periods of weighted moving average; Default is 10</param>
    Public Function CalcIFishRSI(ByVal Ticks() As TickData, ByVal n As Integer, ByVal n1 As Integer, Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        Try
            'Declarations
            Dim RSI() As Single = CalcRSI(Ticks, n, HLC)
            Dim i, iMax As Integer
            Dim DayValue(), Value(), IFisher() As Single

            'Normalize RSI; assign DayValue
            iMax = Ticks.GetUpperBound(0)
            ReDim DayValue(iMax)
            For i = n - 1 To iMax
                ' Scales RSI 0..100 onto -5..5. For example, an RSI of 70 gives 2.
                DayValue(i) = 0.1 * (RSI(i) - 50)
            Next

            'Get weighted moving average
            Value = CalcWMA(DayValue, n1)

            'Get inverse Fisher transform
            ReDim IFisher(iMax)
            ' This is the first index where the weighted average spans n1 valid RSI values.
            For i = n + n1 - 2 To iMax
                ' This equals tanh(Value), so results lie in -1..1. For example, 2 gives about
                ' 0.964.
                IFisher(i) = (Exp(2 * Value(i)) - 1) / (Exp(2 * Value(i)) + 1)
            Next

            'Return
            Return IFisher
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Forcast Oscillator</summary>
    ''' <param name="n">Number of periods; Default is 10</param>
    ''' <returns>Single array of size = Ticks_size</returns>
    Public Function CalcFOsc(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            'Declarations
            Dim TSF() As Single = CalcTSF(Ticks, n)
            Dim i As Integer
            Dim FOsc() As Single

            'Get forcast oscillator
            ReDim FOsc(Ticks.GetUpperBound(0))
            For i = n - 1 To Ticks.GetUpperBound(0)
                ' Uses the forecast from the previous bar. With n below 2, TSF(-1) throws and the
                ' whole result is empty. For example, close 100 against a forecast of 98 gives 2.
                FOsc(i) = (Ticks(i).Close - TSF(i - 1)) * 100 / Ticks(i).Close
            Next i

            'Return
            Return FOsc
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Geometric average price oscillator = LOG(HH - LL) / LOG(n)</summary>
    ''' <param name="n">Number of periods; Default is 5</param>
    Public Function CalcGAPO(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            'Declaration
            Dim GAPO() As Single
            Dim HHLL() As Single
            Dim i As Integer

            'Get Geometric average price oscillator
            ReDim GAPO(Ticks.GetUpperBound(0))
            For i = n - 1 To Ticks.GetUpperBound(0)
                HHLL = GetHHLL(Ticks, i - n + 1, i)
                ' For example, n=5 with a range of 25 gives Log(25)/Log(5) = 2. A zero range gives
                ' -Infinity, and n=1 divides by Log(1) = 0.
                GAPO(i) = Log(HHLL(0) - HHLL(1)) / Log(n)
            Next i

            'Return GAPO
            Return GAPO
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate "KST" Indicator</summary>
    ''' <param name="MovAvg">Movingaverage</param>
    ''' <param name="n1">Periods for first moving average</param>
    ''' <param name="sf1">Smooth factor for first moving average: n1 ~ sf1</param>
    ''' <param name="n2">Periods for second moving average</param>
    ''' <param name="sf2">Smooth factor for second moving average: n2 ~ 2* (sf2 - 1)/(n2 + 1)</param>
    ''' <param name="n3">Periods for third moving average</param>
    ''' <param name="sf3">Smooth factor for third moving average: n3 ~ 2* (sf3 - 1)/(n3 + 1)</param>
    ''' <param name="n4">Periods for fourth moving average</param>
    ''' <param name="sf4">Smooth factor for fourth moving average: n4 ~ 2* (sf4 - 1)/(n4 + 1)</param>
    Public Function CalcKST(ByVal MovAvg As eStudies, _
                            ByVal Ticks() As TickData, _
                            ByVal n1 As Integer, _
                            ByVal sf1 As Integer, _
                            ByVal n2 As Integer, _
                            ByVal sf2 As Integer, _
                            ByVal n3 As Integer, _
                            ByVal sf3 As Integer, _
                            ByVal n4 As Integer, _
                            ByVal sf4 As Integer, _
                            Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        Try
            'Declarations
            Dim MovAvg1(), MovAvg2(), MovAvg3(), MovAvg4(), KST() As Single
            Dim i As Integer

            'Determine moving average
            MovAvg1 = New Single() {}
            MovAvg2 = New Single() {}
            MovAvg3 = New Single() {}
            MovAvg4 = New Single() {}
            ' Only SMA and EMA are supported.
            If MovAvg = eStudies.SMA Then
                'Get simple moving averages MovAvg = CalcMA(..) saves an intermediate array
                MovAvg1 = CalcMA(MovAvg, CalcROC(Ticks, n1, HLC), sf1)
                MovAvg2 = CalcSMA(CalcROC(Ticks, n2, HLC), sf2)
                MovAvg3 = CalcSMA(CalcROC(Ticks, n3, HLC), sf3)
                MovAvg4 = CalcSMA(CalcROC(Ticks, n4, HLC), sf4)
            ElseIf MovAvg = eStudies.EMA Then
                'Get smoothed EMAs
                MovAvg1 = CalcEMA(CalcROC(Ticks, n1, HLC), sf1, -1, False, True)
                MovAvg2 = CalcEMA(CalcROC(Ticks, n2, HLC), sf2, -1, False, True)
                MovAvg3 = CalcEMA(CalcROC(Ticks, n3, HLC), sf3, -1, False, True)
                MovAvg4 = CalcEMA(CalcROC(Ticks, n4, HLC), sf4, -1, False, True)
            Else
                ' Any other average type returns an empty array without logging.
                Return New Single() {}
            End If

            'Calculate KST
            ReDim KST(Ticks.GetUpperBound(0))
            For i = n4 - 1 To Ticks.GetUpperBound(0)
                ' The rate-of-change averages are weighted 1 to 4 over 10. The loop start assumes
                ' n4 is the longest period.
                KST(i) = (MovAvg1(i) + 2 * MovAvg2(i) + 3 * MovAvg3(i) + 4 * MovAvg4(i)) / 10
            Next i

            'Return
            Return KST
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Linear Regression Oscillator</summary>
    ''' <param name="smoothN">Number of periods for smoothing</param>
    ''' <param name="n">Number of period for regression</param>
    ''' <returns>Single array of size = Ticks_size</returns>
    Public Function CalcLROsc(ByVal Ticks() As TickData, ByVal n As Integer, Optional ByVal smoothN As Integer = -1) As Single()
        Try
            Dim LROsc() As Single
            ReDim LROsc(Ticks.GetUpperBound(0))
            ' -1 means no smoothing; any other value smooths the closes before the regression.
            If smoothN = -1 Then
                Dim LRF() As Single = CalcLRF(Ticks, n)
                For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                    LROsc(i) = (Ticks(i).Close - LRF(i)) * 100 / StdDev(Ticks, i - n + 1, i, eHLC.Close)
                Next i
            Else
                Dim sTicks As Single() = CalcSMA(Ticks, smoothN, eHLC.Close)
                Dim sLRF() As Single = CalcLRF(sTicks, n)
                For i As Integer = n - 1 To Ticks.GetUpperBound(0)
                    ' The distance from the regression line is expressed as a percentage of the
                    ' window's standard deviation. For example, 105 against 100 with a deviation
                    ' of 2.5 gives 200. A zero deviation gives NaN or Infinity.
                    LROsc(i) = (sTicks(i) - sLRF(i)) * 100 / StdDev(sTicks, i - n + 1, i)
                Next i
            End If

            Return LROsc

        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>Calculate Moving Average Convergence Divergence</summary>
    ''' <param name="nLong">Number of periods for long EMA line</param>
    ''' <param name="nShort">Number of periods for short EMA line</param>
    ''' <param name="HLC">Price type selection; default is Close price</param>
    ''' <returns>Single array of size = Ticks_size</returns>
    Public Function CalcMACD(ByVal Ticks() As TickData, ByVal nLong As Integer, ByVal nShort As Integer, Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        Try
            'Declarations
            Dim LongEMA(), ShortEMA(), MACD() As Single
            Dim i, iMax, temp As Integer

            'Assure nLong >= nShort
            If nLong < nShort Then
                ' The swap only affects the local copies because the parameters are ByVal.
                temp = nShort
                nShort = nLong
                nLong = temp
            End If

            'Get EMAs
            LongEMA = CalcEMA(Ticks, nLong, -1, False, HLC)
            ShortEMA = CalcEMA(Ticks, nShort, -1, False, HLC)

            'Calculate MACD
            iMax = LongEMA.GetUpperBound(0)
            ReDim MACD(iMax)
            ' Entries before nLong stay zero. With 26 and 12, the first value is at index 26.
            For i = nLong To iMax
                MACD(i) = ShortEMA(i) - LongEMA(i)
            Next i

            'Return MACD
            Return MACD
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

End Module
