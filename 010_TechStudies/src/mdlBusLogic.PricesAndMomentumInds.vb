' Computes price-based and momentum indicator series from an array of TickData bars, as functions
' added to the mdlBusLogic module. Each public function takes the bar array plus period settings.
' It returns a Single array indexed bar-for-bar like Ticks, or a two-dimensional array with one
' row per bar and one column per band line. Bars before a full window exists are usually left at
' zero. Shared helpers such as CalcMA, CalcSMA, CalcEMA, CalcATR, GetHHLL and CalcSum supply the
' building blocks. Every public function logs exceptions through ErrorLog and returns an empty
' array, while the private helpers log and return 0; Option Strict Off lets Double results be
' narrowed to Single implicitly.
Option Strict Off
Option Explicit On

Imports ClassLibrary.mdlCommon

Partial Public Module mdlBusLogic

    ''' <summary>
    ''' Builds a centre line with an upper and lower band around it: column 0 is the upper band,
    ''' column 1 the n-bar SMA of Close, and column 2 the lower band, which lies factor times the
    ''' ATR taken nOff bars earlier on either side of the centre. For example, with a CMA of 100, an
    ''' ATR of 2 and a factor of 1.5, the columns are 103, 100 and 97.
    ''' </summary>
    Public Function CalcStrollerBand(ByVal Ticks() As TickData, ByVal n As Integer, _
                                  ByVal nATR As Integer, ByVal factor As Single, ByVal nOff As Integer _
                                 ) As Single(,)
        Try

            Dim Outp(,) As Single 'Output Array
            Dim CMA() As Single 'Middle line: Center MA
            Dim ATR() As Single 'ATR values
            Dim Fact As Single 'ATR * factor
            Dim BrkPt As Integer

            CMA = CalcMA(eStudies.SMA, Ticks, n, eHLC.Close)
            ATR = CalcATR(Ticks, nATR)

            ReDim Outp(Ticks.GetUpperBound(0), 2)

            For BrkPt = 0 To Ticks.GetUpperBound(0)
                ' A zero in either input series marks a bar with no value yet, so the whole row
                ' stays at 0 rather than producing a band around zero.
                If CMA(BrkPt) = 0 Or ATR(BrkPt) = 0 Then
                    'Do Nothing
                Else
                    Fact = factor * ATR(BrkPt - nOff)
                    Outp(BrkPt, 0) = CMA(BrkPt) + Fact
                    Outp(BrkPt, 1) = CMA(BrkPt)
                    Outp(BrkPt, 2) = CMA(BrkPt) - Fact
                End If
            Next
            CalcStrollerBand = Outp
        Catch ex As Exception
            ErrorLog(ex)
            ' Bounds of -1 in both dimensions give an empty two-dimensional array, which callers
            ' can tell apart from a real result.
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' Median price per bar is the midpoint of High and Low, so High 10 and Low 6 give 8; the
    ''' result has exactly one entry per tick.
    ''' </summary>
    Public Function CalcMedPr(ByVal Ticks() As TickData) As Single()
        Try

            Dim MedPr() As Single 'Median Price
            Dim LastInd As Integer 'Last bar in Ticks
            Dim i As Integer 'Loop variable

            LastInd = Ticks.GetUpperBound(0)
            ReDim MedPr(LastInd)

            For i = 0 To LastInd
                MedPr(i) = (Ticks(i).High + Ticks(i).Low) / 2
            Next i
            CalcMedPr = MedPr
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Typical price per bar is the mean of High, Low and Close, so 10, 6 and 8 give 8; CalcCCI
    ''' takes its input from this function.
    ''' </summary>
    Public Function CalcTypPr(ByVal Ticks() As TickData) As Single()
        Try

            Dim TypPr() As Single 'Typical Price
            Dim LastInd As Integer 'Last bar in Ticks
            Dim i As Integer 'Loop variable

            LastInd = Ticks.GetUpperBound(0)
            ReDim TypPr(LastInd)

            For i = 0 To LastInd
                TypPr(i) = (Ticks(i).High + Ticks(i).Low + Ticks(i).Close) / 3
            Next i
            CalcTypPr = TypPr
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Weighted close counts Close twice among four values, so High 10, Low 6 and Close 9 give
    ''' (10+6+18)/4 = 8.5.
    ''' </summary>
    Public Function CalcWCl(ByVal Ticks() As TickData) As Single()
        Try

            Dim WCl() As Single 'Weighted Close
            Dim LastInd As Integer 'Last bar in Ticks
            Dim i As Integer 'Loop variable

            LastInd = Ticks.GetUpperBound(0)
            ReDim WCl(LastInd)

            For i = 0 To LastInd
                WCl(i) = (Ticks(i).High + Ticks(i).Low + 2 * Ticks(i).Close) / 4
            Next i
            CalcWCl = WCl
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Donchian-style channel: for each bar from n-1 onward, GetHHLL scans the n bars ending at
    ''' that bar. Column 0 takes element 0, the highest high, and column 1 takes element 1, the
    ''' lowest low. Earlier rows stay 0.
    ''' </summary>
    Public Function CalcPriceChannel(ByVal Ticks() As TickData, _
                                     ByVal n As Integer) As Single(,)
        Try

            Dim Outp(,) As Single 'Output array: Price Channel
            Dim LastInd As Integer 'Last bar in Ticks
            Dim i As Integer 'Loop variable
            Dim hhll() As Single 'Highest High and Lowest Low values in the 'n' bars

            ReDim Outp(Ticks.GetUpperBound(0), 1)
            LastInd = Ticks.GetUpperBound(0)

            ' The window i-n+1..i must start at index 0 or later, so the first full window ends at
            ' n-1.
            For i = n - 1 To LastInd
                hhll = GetHHLL(Ticks, i - n + 1, i)
                Outp(i, 0) = hhll(0)
                Outp(i, 1) = hhll(1)
            Next i
            CalcPriceChannel = Outp
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function
    ''' <summary>
    ''' Produces a rolling average absolute deviation of the chosen price field over n bars, using
    ''' AvgDev for each window. Entries before index n-1 remain 0.
    ''' </summary>
    Public Function CalcAvgDev(ByVal Ticks() As TickData, _
                               ByVal n As Integer, _
                               Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        Try

            Dim Outp() As Single 'Output array
            Dim LastInd As Integer 'Last bar in Ticks
            Dim Ctr As Integer 'loop variable

            ReDim Outp(Ticks.GetUpperBound(0))
            LastInd = Ticks.GetUpperBound(0)

            For Ctr = n - 1 To LastInd
                Outp(Ctr) = AvgDev(Ticks, Ctr - n + 1, Ctr, HLC)
            Next Ctr
            CalcAvgDev = Outp
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Mean absolute deviation of the chosen field over the inclusive range iStart..iEnd, measured
    ''' from the mean that Average returns for the same range. For closes 2, 4 and 6 the mean is 4
    ''' and the absolute deviations sum to 4. With three bars (≤30) the divisor becomes 2, giving 2.
    ''' </summary>
    Private Function AvgDev(ByVal Ticks() As TickData, _
                            ByVal iStart As Integer, _
                            ByVal iEnd As Integer, _
            Optional ByVal HLC As eHLC = eHLC.Close) As Single
        Try

            Dim sum As Double 'Sum of values
            Dim nBars As Integer 'Number of bars
            Dim avg As Single 'Average value
            Dim i As Integer 'Loop variable

            sum = 0
            nBars = iEnd - iStart + 1
            avg = Average(Ticks, iStart, iEnd, HLC)
            For i = iStart To iEnd
                sum = sum + Math.Abs(Ticks(i).Value(HLC) - avg)
            Next i
            ' Small windows of 30 bars or fewer divide by one less than the bar count, a
            ' sample-style correction; larger windows divide by the full count.
            If nBars <= 30 Then
                nBars = nBars - 1
            End If
            AvgDev = CType(sum / nBars, Single)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function
    ''' <summary>
    ''' Standard error of estimate for a least-squares line fitted to Close over iSt..iEn, with x
    ''' running 0..n-1 from the window start. The caller must pass n equal to iEn - iSt + 1, because
    ''' n is used as the point count in the formulas while the sums are driven by iSt and iEn.
    ''' </summary>
    Private Function GetAvgErr(ByVal Ticks() As TickData, _
                             ByVal iSt As Integer, _
                             ByVal iEn As Integer, _
                             ByVal n As Integer _
                                ) As Single
        Try

            Dim SumX As Double 'Sum of variable X
            Dim Slope, Intercept, Estimate As Double 'Slope of the regression line, Intercept, estimated y value
            Dim SumXY, AvgXY As Double 'Sum of product 'x' and 'y' values
            Dim SumXX As Double 'Sum of squares of x
            Dim i As Integer 'Loop variable
            Dim SumDev As Double 'Sum of deviations of actual values from expected values, assuming regression line

            SumX = 0 : AvgXY = 0 : SumXY = 0 : SumXX = 0

            For i = iSt To iEn
                ' AvgXY collects the plain sum of closes (the y total), despite its name; SumX and
                ' SumXX are the x total and the sum of x squared.
                SumXY = SumXY + (i - iSt) * Ticks(i).Close
                SumX = SumX + (i - iSt)
                AvgXY = AvgXY + Ticks(i).Close
                SumXX = SumXX + ((i - iSt) ^ 2)
            Next i

            ' This is the usual least-squares slope with numerator and denominator both negated.
            ' For closes 1, 3 and 5 at x = 0, 1, 2, the fit gives slope 2 and intercept 1.
            Slope = (SumX * AvgXY - (n * SumXY)) / ((SumX * SumX) - (n * SumXX))
            Intercept = (AvgXY - Slope * SumX) / n

            SumDev = 0
            For i = 0 To n - 1
                Estimate = Intercept + Slope * i
                SumDev = SumDev + (Ticks(iSt + i).Close - Estimate) * (Ticks(iSt + i).Close - Estimate)
            Next i
            ' Dividing by n - 2 accounts for the two fitted parameters, slope and intercept.
            GetAvgErr = CType(Math.Sqrt(SumDev / (n - 2)), Single)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Fits a slope to the chosen field over iSt..iEn, then projects each bar's value forward to
    ''' the window's last bar. It returns the highest projection for High and the lowest for Low;
    ''' any other field leaves the result at 0.
    ''' </summary>
    Private Function CalcLinReg(ByVal Ticks() As TickData, _
                                ByVal iSt As Integer, _
                                ByVal iEn As Integer, _
                                ByVal n As Integer, _
                                Optional ByVal HLC As eHLC = eHLC.Close) As Single

        Try


            Dim Xi, Yi As Double 'x and y values
            Dim Slope, Intercept As Double
            Dim AvgXY, SumXY, AvgX, SumX, AvgY, SumY, SumXX As Double
            Dim i As Integer 'Loop variable
            Dim Estimate As Double 'Estimate of projected value, assuming trend continuing
            Dim LinRegCh As Double 'End result:Total of estimated values

            SumX = 0 : SumY = 0 : AvgXY = 0 : SumXY = 0 : SumXX = 0
            Yi = 0

            For i = iSt To iEn
                Yi = Ticks(i).Value(HLC)
                ' The x values are offset by n instead of starting at 0. A constant shift in x
                ' does not change the least-squares slope, which is the only fit result used
                ' below.
                SumXY = SumXY + (i - n) * Yi
                SumX = SumX + (i - n)
                SumY = SumY + Yi
                SumXX = SumXX + ((i - n) ^ 2)
            Next i

            Slope = ((SumX * SumY) - (n * SumXY)) / ((SumX ^ 2) - (n * SumXX))
            Intercept = 0
            LinRegCh = 0
            ' i counts the bars remaining to the end of the window: when i is n-1 it reads the
            ' first bar (iSt), and when i is 0 it reads the last. Adding Slope * i moves each
            ' value to the window's end along the fitted trend.
            For i = n - 1 To 0 Step -1
                Yi = Ticks(iSt + n - i - 1).Value(HLC)
                If HLC = eHLC.High Then
                    LinRegCh = Math.Max(Yi + (Slope * i), LinRegCh)
                ElseIf HLC = eHLC.Low Then
                    ' For Low, LinRegCh still being 0 or below is taken to mean that no value has
                    ' been set yet, so the first projection is taken as it is and Min is applied
                    ' after that.
                    If LinRegCh > 0 Then
                        LinRegCh = Math.Min(Yi + (Slope * i), LinRegCh)
                    Else
                        LinRegCh = Yi + (Slope * i)
                    End If
                End If
            Next i

            CalcLinReg = CType(LinRegCh, Single)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Standard error of the mean of Close over iSt..iEn: the sample standard deviation (divisor n
    ''' - 1) divided by the square root of n. For closes 1, 2 and 3, SumDev is 2, sqrt(2/2) is 1,
    ''' and 1/sqrt(3) is about 0.577. n must equal the number of bars in the range.
    ''' </summary>
    Private Function GetStdErr(ByVal Ticks() As TickData, _
                              ByVal iSt As Integer, _
                              ByVal iEn As Integer, _
                              ByVal n As Integer _
                             ) As Single
        Try

            Dim Avg As Single 'Average
            Dim Sum As Double 'Sum of values
            Dim SumDev As Double 'Sum of deviations from average
            Dim i As Integer 'Loop variable

            Sum = 0
            For i = iSt To iEn
                Sum = Sum + Ticks(i).Close
            Next i
            Avg = CType(Sum / n, Single)
            SumDev = 0
            For i = iSt To iEn
                SumDev = SumDev + (Ticks(i).Close - Avg) ^ 2
            Next i
            GetStdErr = CType((Math.Sqrt(SumDev / (n - 1))) / (Math.Sqrt(n)), Single)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Same computation as the TickData overload, applied to a plain Single array so that derived
    ''' series can be measured as well.
    ''' </summary>
    Private Function GetStdErr(ByVal aTicks() As Single, _
                              ByVal iSt As Integer, _
                              ByVal iEn As Integer, _
                              ByVal n As Integer _
                             ) As Single
        Try

            Dim Avg As Single 'Average
            Dim Sum As Double 'Sum of values
            Dim SumDev As Double 'Sum of deviations from average
            Dim i As Integer 'Loop variable

            Sum = 0
            For i = iSt To iEn
                Sum = Sum + aTicks(i)
            Next i
            Avg = CType(Sum / n, Single)
            SumDev = 0
            For i = iSt To iEn
                SumDev = SumDev + (aTicks(i) - Avg) ^ 2
            Next i
            GetStdErr = CType((Math.Sqrt(SumDev / (n - 1))) / (Math.Sqrt(n)), Single)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Commodity Channel Index: the typical price's distance from its n-bar SMA, divided by 0.015
    ''' times the mean absolute deviation. For typical prices 10, 11 and 12 with n = 3, the SMA is
    ''' 11 and SumDev is 2. The deviation term is then 0.015*2/3 = 0.01, so CCI = (12-11)/0.01 =
    ''' 100.
    ''' </summary>
    Public Function CalcCCI(ByVal Ticks() As TickData, _
                            ByVal n As Integer) As Single()
        Try

            Dim LastInd As Integer ' last bar in Ticks
            Dim TypP() As Single 'Typical price
            Dim SMA() As Single 'n-day Simple MA
            Dim SumDev As Double 'Sum of deviations from mean
            Dim CCI() As Single 'CCI : output array
            Dim i, j As Integer 'Loop variable

            LastInd = Ticks.GetUpperBound(0)
            TypP = CalcTypPr(Ticks)
            SMA = CalcSMA(TypP, n)

            ReDim CCI(LastInd)
            For i = n - 1 To LastInd
                SumDev = 0
                For j = i - n + 1 To i
                    ' Every deviation in the window is measured from the current bar's SMA value,
                    ' not from the SMA at each earlier bar.
                    SumDev = SumDev + Math.Abs(SMA(i) - TypP(j))
                Next j
                CCI(i) = CType(((TypP(i) - SMA(i)) / (0.015 * SumDev / n)), Single)
            Next i
            CalcCCI = CCI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Adds the n1-bar and n2-bar absolute rates of change from CalcROCAbs for each bar, then
    ''' smooths the total with the moving-average type and length the caller chooses. The length of
    ''' the summed series comes from the n1 result, so both ROC arrays are expected to be the same
    ''' length.
    ''' </summary>
    Public Function CalcCopInd(ByVal Ticks() As TickData, _
                               ByVal n1 As Integer, _
                               ByVal n2 As Integer, _
                               ByVal HLC As eHLC, _
                               ByVal MovAvg As eStudies, _
                               ByVal nMA As Integer _
                               ) As Single()
        Try

            Dim LastInd As Integer 'Last bar in Ticks
            Dim RC1() As Single, RC2() As Single 'Rate of change; n1 bar & n2 bar
            Dim RC() As Single ' n1-day ROC abs + n2 day ROC abs; output array
            Dim i As Integer 'Loop variable

            RC1 = CalcROCAbs(Ticks, n1, HLC)
            RC2 = CalcROCAbs(Ticks, n2, HLC)
            LastInd = RC1.GetUpperBound(0)
            ReDim RC(LastInd)
            For i = 0 To LastInd
                RC(i) = RC1(i) + RC2(i)
            Next i
            CalcCopInd = CalcMA(MovAvg, RC, nMA)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Chande Momentum Oscillator over n bar-to-bar close changes: (up total - down total) / (up
    ''' total + down total) * 100. Results run from -100 to 100, and 0 is used when there was no
    ''' movement. Changes of +2, -1 and +1 give up 3 and down 1, so (3-1)/4*100 = 50. At least n+1
    ''' bars are needed, or the indexing throws and an empty array is returned.
    ''' </summary>
    Public Function CalcCMO(ByVal Ticks() As TickData, _
                            ByVal n As Integer) As Single()
        Try

            Dim CMO() As Single 'CMO; output array
            Dim SumUp, SumDn As Double 'Sum of all postive/negative values of n consequtive bars
            Dim i As Integer 'Loop variable
            Dim Diff As Single 'Today's Close - yesterday's close
            Dim pDiff, nDiff As Single 'Today's Close - yesterday's close,-1 x n bars ago's close - 'n + 1' bars ago's close

            SumUp = 0 : SumDn = 0
            ' The first window covers the changes at bars 1..n, so the first output lands at index
            ' n.
            For i = 1 To n
                Diff = Ticks(i).Close - Ticks(i - 1).Close
                SumUp = SumUp + Math.Max(Diff, 0)
                SumDn = SumDn + Math.Min(Diff, 0) * -1
            Next i
            ReDim CMO(Ticks.GetUpperBound(0))
            CMO(n) = If(SumUp + SumDn = 0, 0, CType(((SumUp - SumDn) / (SumUp + SumDn)) * 100, Single))

            ' Running window: each step adds the newest change (pDiff, at bar i) and removes the
            ' change that leaves the window (nDiff, at bar i-n). This keeps the sums matching the
            ' last n changes without re-summing them.
            For i = n + 1 To Ticks.GetUpperBound(0)
                nDiff = Ticks(i - n).Close - Ticks(i - n - 1).Close
                pDiff = Ticks(i).Close - Ticks(i - 1).Close
                SumUp = SumUp + Math.Max(pDiff, 0) - Math.Max(nDiff, 0)
                SumDn = SumDn + (Math.Min(pDiff, 0) * -1) - (Math.Min(nDiff, 0) * -1)
                CMO(i) = If(SumUp + SumDn = 0, 0, CType(((SumUp - SumDn) / (SumUp + SumDn)) * 100, Single))
            Next i
            CalcCMO = CMO
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Scores each candle as one number from weighted parts. Body colour is +BodyColorWt for up,
    ''' -BodyColorWt for down, and 0 for a doji. Body size and each shadow are scaled against twice
    ''' their series average and capped at their weights; the upper shadow adds and the lower shadow
    ''' subtracts. The open gap from the previous close is scaled by the average gap.
    ''' </summary>
    Public Function CalcCandleCode(ByVal Ticks() As TickData, _
                                   Optional ByVal BodyColorWt As Integer = 32, _
                                   Optional ByVal BodySizeWt As Integer = 32, _
                                   Optional ByVal UppShdwWt As Integer = 16, _
                                   Optional ByVal LwrShdwWt As Integer = 16, _
                                   Optional ByVal GapWt As Integer = 8 _
                                   ) As Single()

        Try


            Dim SumBodyLen As Double 'Total length of the candles' bodies
            Dim SumGapLen As Double 'Total length of the candles' gaps
            Dim SumUppShdwLen As Double, SumLwrShdwLen As Double 'Total length of upper and lower shadows
            Dim AvgBodyLen As Single 'Average Length of a candle's body
            Dim AvgGapLen As Single 'Average Length of a candle's gap
            Dim AvgUppShdwLen As Single, AvgLwrShdwLen As Single 'Average length of upper and lower shadows
            Dim BodyColor As Single 'Value showing color of candle's body
            Dim BodySize As Single 'Value showing the size of candle's body
            Dim LwrShdwSize As Single, UppShdwSize As Single 'Value of the lower and upper shadows
            Dim GapVal As Single 'Value of the gap, if any
            Dim LastInd As Integer 'Last bar in Ticks
            Dim i As Integer 'Loop variable
            Dim CandleCode() As Single 'Candle code for each bar in Ticks

            LastInd = Ticks.GetUpperBound(0)
            ' Bar 0 contributes body and shadow lengths but no gap, because it has no previous
            ' close; the gap total starts at bar 1.
            SumBodyLen += Math.Abs(Ticks(0).Open - Ticks(0).Close)
            SumUppShdwLen += Ticks(0).High - Math.Max(Ticks(0).Open, Ticks(0).Close)
            SumLwrShdwLen += Math.Min(Ticks(0).Open, Ticks(0).Close) - Ticks(0).Low
            For i = 1 To LastInd
                SumBodyLen += Math.Abs(Ticks(i).Open - Ticks(i).Close)
                SumUppShdwLen += Ticks(i).High - Math.Max(Ticks(i).Open, Ticks(i).Close)
                SumLwrShdwLen += Math.Min(Ticks(i).Open, Ticks(i).Close) - Ticks(i).Low
                SumGapLen += Ticks(i).Open - Ticks(i - 1).Close
            Next i
            AvgBodyLen = SumBodyLen / LastInd
            AvgUppShdwLen = SumUppShdwLen / LastInd
            AvgLwrShdwLen = SumLwrShdwLen / LastInd
            AvgGapLen = SumGapLen / (LastInd - 1)

            ReDim CandleCode(LastInd)
            ' Bar 0 is skipped because it has no previous bar for the gap term, so CandleCode(0)
            ' stays 0.
            For i = 1 To LastInd
                If Ticks(i).Close > Ticks(i).Open Then
                    BodyColor = BodyColorWt
                ElseIf Ticks(i).Open > Ticks(i).Close Then
                    BodyColor = -1 * BodyColorWt
                Else
                    BodyColor = 0
                End If
                ' A body more than twice the average gets the full weight; smaller bodies scale in
                ' a straight line. With an average body of 2 and a body of 1, the score is 32 * 1
                ' / 4 = 8 at the default weight.
                If Math.Abs(Ticks(i).Open - Ticks(i).Close) > (AvgBodyLen * 2) Then
                    BodySize = BodySizeWt
                Else
                    BodySize = BodySizeWt * Math.Abs(Ticks(i).Open - Ticks(i).Close) / (AvgBodyLen * 2)
                End If
                If (Ticks(i).High - Math.Max(Ticks(i).Open, Ticks(i).Close)) > 2 * AvgUppShdwLen Then
                    UppShdwSize = UppShdwWt
                Else
                    UppShdwSize = UppShdwWt * (Ticks(i).High - Math.Max(Ticks(i).Open, Ticks(i).Close)) / (2 * AvgUppShdwLen)
                End If
                If (Math.Min(Ticks(i).Open, Ticks(i).Close) - Ticks(i).Low) > 2 * AvgLwrShdwLen Then
                    LwrShdwSize = LwrShdwWt
                Else
                    LwrShdwSize = LwrShdwWt * (Math.Min(Ticks(i).Open, Ticks(i).Close) - Ticks(i).Low) / (2 * AvgLwrShdwLen)
                End If
                ' The gap term has no cap and keeps its sign, so a gap twice the average gives 2 *
                ' GapWt, and a gap against the average direction gives a negative value.
                GapVal = GapWt * (Ticks(i).Open - Ticks(i - 1).Close) / AvgGapLen
                CandleCode(i) = BodyColor + BodySize + UppShdwSize - LwrShdwSize + GapVal
            Next i
            CalcCandleCode = CandleCode
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Commodity Selection Index: ADXR times ATR times a constant money-flow factor. That factor
    ''' comes from mv, the square root of mgn and (150 + comm). It is computed once, so only ADXR
    ''' and ATR vary by bar.
    ''' </summary>
    Public Function CalcCSI(ByVal Ticks() As TickData, _
                            ByVal n As Integer, _
                            ByVal mv As Single, _
                            ByVal mgn As Single, _
                            ByVal comm As Single _
                           ) As Single()
        Try

            Dim ADXR() As Single 'ADXR
            Dim ATR() As Single 'ATR
            Dim MoneyFlow As Single 'Multiplication factor : Money Flow
            Dim CSI() As Single 'CSI : the output array
            Dim i As Integer 'Loop values

            MoneyFlow = CType(100 * (mv / (Math.Sqrt(mgn)) / (150 + comm)), Single)
            ADXR = CalcADXR(Ticks, n)
            ATR = CalcATR(Ticks, n)
            ReDim CSI(Ticks.GetUpperBound(0))
            ' Output starts at 2n-1, which gives ADXR room to fill its n-bar window over values
            ' that already need n bars. Earlier entries stay 0.
            For i = 2 * n - 1 To Ticks.GetUpperBound(0)
                CSI(i) = MoneyFlow * ADXR(i) * ATR(i)
            Next i
            CalcCSI = CSI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' DeMarker: each bar's rise in High and fall in Low from the previous bar, each floored at 0,
    ''' are averaged over n bars. The result is the rise share of the total, times 100. Average rise
    ''' 3 and fall 1 give 75. Because both averages use the same n, the ratio equals the ratio of
    ''' the sums.
    ''' </summary>
    Public Function CalcDeMarkInd(ByVal Ticks() As TickData, _
                                  ByVal n As Integer _
                                 ) As Single()
        Try

            Dim DeMarkInd() As Single 'DeMark Indicator
            Dim HighDiff(), LowDiff() As Single 'Daily high - previous day high; previous day's low - daily low
            Dim SumHD(), SumLD() As Single 'HighDiff for 'n' days; LowDiff for 'n' days
            Dim LastInd As Integer 'Last bar in Ticks
            Dim i As Integer 'Loop variable

            LastInd = Ticks.GetUpperBound(0)
            ReDim HighDiff(LastInd)
            ReDim LowDiff(LastInd)
            For i = 1 To LastInd
                HighDiff(i) = Math.Max(Ticks(i).High - Ticks(i - 1).High, 0)
                LowDiff(i) = Math.Max(Ticks(i - 1).Low - Ticks(i).Low, 0)
            Next i
            SumHD = CalcSMA(HighDiff, n)
            SumLD = CalcSMA(LowDiff, n)

            ReDim DeMarkInd(LastInd)
            For i = n - 1 To LastInd
                ' When there was no movement, the bar is left at 0 instead of dividing by zero.
                If (SumHD(i) + SumLD(i)) <> 0 Then
                    DeMarkInd(i) = SumHD(i) / (SumHD(i) + SumLD(i)) * 100
                End If
            Next i

            CalcDeMarkInd = DeMarkInd
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Dynamic momentum index: an RSI whose look-back changes with volatility. VR is the standard
    ''' deviation of Close over nSD bars, and VRMA is its nMA-bar SMA.
    ''' </summary>
    Public Function CalcDMI(ByVal Ticks() As TickData, _
                            ByVal n As Integer, _
                            ByVal nSD As Integer, _
                            ByVal nMA As Integer) As Single()
        Try

            Dim LastInd As Integer 'Last bar in Ticks
            Dim VR() As Single 'Standard deviation of the last nSD bars
            Dim VRMA() As Single 'Short term MA of the standard deviation
            Dim i As Integer 'loop index
            Dim Period As Integer 'int (14/VR)
            Dim DMI() As Single 'DMI; output array

            LastInd = Ticks.GetUpperBound(0)
            ReDim VR(LastInd)
            For i = nSD - 1 To LastInd
                VR(i) = StdDev(Ticks, i - nSD + 1, i, eHLC.Close)
            Next i
            VRMA = CalcSMA(VR, nMA)

            ReDim DMI(LastInd)
            ' This is the first bar where the nSD window and an nMA window over VR are both
            ' complete.
            For i = nSD + nMA - 2 To LastInd
                ' The look-back is 14 divided by the volatility ratio, rounded to an Integer. VR
                ' twice its average gives a 7-bar RSI, and VR at half its average gives 28 bars.
                ' Math.Max below keeps the window from starting before bar 0.
                Period = CType(14 / (VR(i) / VRMA(i)), Integer)
                DMI(i) = CalcSingleRSI(Ticks, System.Math.Max(i - Period + 1, 0), i)
            Next i

            CalcDMI = DMI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Directional Movement Index. On each bar only the larger of the up move (High rise) or down
    ''' move (Low drop) counts, and ties or moves with no positive side count as neither. Up move,
    ''' down move and true range are summed over n bars. Then +DI and -DI are each total over the
    ''' range total times 100, and DX = |+DI - -DI| / (+DI + -DI) * 100.
    ''' </summary>
    Public Function CalcDX(ByVal Ticks() As TickData, _
                           ByVal n As Integer) As Single()
        Try

            Dim LastInd As Integer 'Last bar in Ticks
            Dim HighDiff() As Single 'High - Prev. day high
            Dim LowDiff() As Single 'Prev. day low - low
            Dim TR() As Single 'True range: max of (H-L., H-PC., L-PC.)
            Dim DX() As Single 'DX; output array
            Dim i As Integer 'Loop variable
            Dim hval, lval As Single 'DIP, DIM
            Dim diff As Single 'hval - lval

            LastInd = Ticks.GetUpperBound(0)
            ReDim HighDiff(LastInd), LowDiff(LastInd), TR(LastInd)
            For i = 1 To LastInd
                hval = Ticks(i).High - Ticks(i - 1).High
                lval = Ticks(i - 1).Low - Ticks(i).Low
                If hval > 0 Or lval > 0 Then
                    If (hval > lval) Then
                        HighDiff(i) = hval
                    ElseIf (hval < lval) Then
                        LowDiff(i) = lval
                    End If
                End If
                TR(i) = GetDailyTR(Ticks(i).High, Ticks(i).Low, Ticks(i - 1).Close)
            Next i
            HighDiff = CalcSum(HighDiff, n)
            LowDiff = CalcSum(LowDiff, n)
            TR = CalcSum(TR, n)

            ReDim DX(LastInd)
            ' Starts at n because bar 0 has no previous bar. For example, sums of 6 up, 2 down and
            ' 20 range give +DI 30 and -DI 10, so DX = 20/40*100 = 50.
            For j As Integer = n To LastInd
                hval = (HighDiff(j) / TR(j)) * 100
                lval = (LowDiff(j) / TR(j)) * 100
                diff = Math.Abs(hval - lval)
                DX(j) = (diff / (hval + lval)) * 100
            Next j
            CalcDX = DX
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Double-smoothed stochastic. Num is Close minus the n-bar lowest low, and Dm is the n-bar
    ''' range. Both are smoothed by an r-period EMA and then an s-period EMA, and the ratio of the
    ''' smoothed values times 100 gives an oscillator normally between 0 and 100.
    ''' </summary>
    Public Function CalcDSS(ByVal Ticks() As TickData, _
                            ByVal n As Integer, _
                            ByVal r As Integer, _
                            ByVal s As Integer) As Single()
        Try

            Dim LastInd As Integer 'Last bar in Ticks
            Dim Num() As Single 'Temporary array (based on Close-low) 'n' days
            Dim Dm() As Single 'Temporary array (based on high-low) 'n' days
            Dim i, j As Integer 'loop variable
            Dim NumDS(), DmDS() As Single
            Dim Dm0() As Single 'Highest high and lowest low of the 'n' days
            Dim DSS() As Single 'Output array

            LastInd = Ticks.GetUpperBound(0)
            ReDim Num(LastInd)
            ReDim Dm(LastInd)
            For i = n - 1 To LastInd
                ' Element 0 of the GetHHLL result is the highest high and element 1 the lowest
                ' low, as CalcPriceChannel also reads them.
                Dm0 = GetHHLL(Ticks, i - n + 1, i)
                Num(i) = Ticks(i).Close - Dm0(1)
                Dm(i) = Dm0(0) - Dm0(1)
            Next i
            ' Both series pass through the same two EMA stages, so numerator and denominator stay
            ' matched bar for bar.
            NumDS = CalcEMA(CalcEMA(Num, r, -1, False, True), s, -1, False, True)
            DmDS = CalcEMA(CalcEMA(Dm, r, -1, False, True), s, -1, False, True)

            ReDim DSS(LastInd)
            For j = r + s - 2 To LastInd
                DSS(j) = (NumDS(j) / DmDS(j)) * 100
            Next j
            CalcDSS = DSS
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    Public Function CalcHPI(ByVal Ticks() As TickData, _
                            ByVal c As Integer, _
                            ByVal fac As Single) As Single()
        Try

            Dim HPI() As Single
            Dim i As Integer

            ReDim HPI(Ticks.GetUpperBound(0))
            For i = 1 To Ticks.GetUpperBound(0)
            Next i

            CalcHPI = HPI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Kairi: the n1-bar SMA of Close as a percentage of the n2-bar SMA, so 105 over 100 gives 105.
    ''' </summary>
    Public Function CalcKairi(ByVal Ticks() As TickData, ByVal n1 As Integer, _
                              ByVal n2 As Integer) As Single()
        Try

            Dim Bar As Integer
            Dim SMA1(), SMA2() As Single
            Dim Kairi() As Single

            SMA1 = CalcSMA(Ticks, n1, eHLC.Close)
            SMA2 = CalcSMA(Ticks, n2, eHLC.Close)

            ' n1 is reused to hold the longer period, so output begins only where both averages
            ' cover a full window; earlier bars stay 0.
            n1 = System.Math.Max(n1, n2)
            ReDim Kairi(Ticks.GetUpperBound(0))
            For Bar = n1 - 1 To Ticks.GetUpperBound(0)
                Kairi(Bar) = SMA1(Bar) / SMA2(Bar) * 100
            Next Bar

            CalcKairi = Kairi
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
End Module
