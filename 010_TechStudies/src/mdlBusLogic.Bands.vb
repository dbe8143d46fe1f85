Imports ClassLibrary

Partial Public Module mdlBusLogic

    ''' <summary>
    ''' b1wk: Calculates Keltner Bands
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">The time span over which the averages are calculated.</param>
    ''' <returns>Multidimensional arrays containing the calculated points</returns>
    Public Function CalcKeltnerOrg(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single(,)
        '---------------------------------------------------
        Try

            ' Bands sit one average range from the SMA of the typical price, with no multiplier.
            ' Columns are upper, central and lower. Rows start at 0, so the warm-up rows hold
            ' whatever CalcSMA returns there.
            Dim nBound As Integer = Ticks.GetUpperBound(0)

            'Calculate Central Line
            Dim CL As Single() = CalcSMA(Ticks, n, eHLC.Typical)
            Dim Range As Single() = CalcSMA(Ticks, n, eHLC.Range)
            Dim KBnd(nBound, 2) As Single

            'Set the values of the central line, the upper and the lower bands
            '----------------------------------------------------------------
            For Ix As Integer = 0 To nBound

                KBnd(Ix, 0) = CL(Ix) + Range(Ix)    'Upper Band
                KBnd(Ix, 1) = CL(Ix)                'Central Line
                KBnd(Ix, 2) = CL(Ix) - Range(Ix)    'Lower Band
            Next

            Return KBnd
        Catch ex As Exception
            ErrorLog(ex)
            ' Failure returns a zero-filled array of the same shape rather than the empty array
            ' the other studies return.
            Return (New Single(Ticks.Length - 1, 2) {})
        End Try
    End Function

    ''' <summary>
    ''' b5wk: Calculates Keltner Bands
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">The time span over which the central line moving average will be calculated.</param>
    ''' <param name="nATR">The time span over which the average true range is calculated</param>
    ''' <param name="iMult">The distance upper or lower band is placed from the central line.
    ''' Expressed as a multiple of the average true range.</param>
    ''' <returns>Multidimensional arrays containing the calculated points</returns>
    Public Function CalcKeltnerPop(ByVal Ticks() As mdlStruct.TickData,
                                   ByVal n As Integer,
                                   ByVal nATR As Integer,
                                   Optional ByVal iMult As Single = 2.5) As Single(,)
        '----------------------------------------------------------------------

        Try
            Dim nBound As Integer = Ticks.GetUpperBound(0)

            ' calculate the EMAs
            '----------------
            Dim CL As Single() = CalcEMA(Ticks, n, -1, False, eHLC.Close)

            ' calculate the ATRs
            '---------------
            Dim ATRvals As Single() = CalcATR(Ticks, nATR)

            ' output array
            '--------
            Dim KBnd(nBound, 2) As Single
            ' Rows before Max(n, nATR) - 1 stay zero so that both averages have a full window. For
            ' example, n = 20 and nATR = 10 gives the first band at row 19.
            Dim iStart As Integer = Math.Max(n, nATR)
            For Ix As Integer = iStart - 1 To nBound

                ' With the default iMult of 2.5 and an ATR of 2, the bands sit 5 from the EMA.
                KBnd(Ix, 0) = CL(Ix) + iMult * ATRvals(Ix)  ' Upper Band
                KBnd(Ix, 1) = CL(Ix)                        ' Central Line
                KBnd(Ix, 2) = CL(Ix) - iMult * ATRvals(Ix)  ' Lower Band
            Next

            Return KBnd
        Catch ex As Exception
            ErrorLog(ex)
            ' Failure returns a 0-by-0 array, and the error is logged, not rethrown.
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b8wk: Kirshenbaum Bands are volatility bands placed a dynamic number of standard errors away from a moving 
    ''' average of price. This study is based on the work of Dr. Edward Kirshenbaum, and is a modification of a much a simpler technique sometimes called error bands.
    ''' In the Kirshenbaum system, the number of standard errors can increase when the market become disorderly, 
    ''' and the bands themselves thus become a measure of disorder. As the number of standard errors changes, 
    ''' the bands respond by widening or narrowing. The moving averages used (either SMA or EMA) are not the subject of 
    ''' the Kirshenbaum technique and need to be selected by the trader according to circumstances.
    ''' Trading recommendations are:
    ''' + When prices are moving between the bands, the market is orderly and range trading can work well.
    ''' + When prices move outside the bands, the market is disorderly, and trading is not recommended.
    ''' + Much like the Bollinger Bands, the closer the bands get, the more likely a breakout is in the offing.
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">The time span over which the moving average will be calculated and compared to price.</param>
    ''' <param name="n1">the time span over which the average of the distance between price and SMA is calculated
    ''' over. This factor is used as the basis for calculating the upper and lower band.</param>
    ''' <param name="stdErr">specifies the number of errors above or below the moving average where the upper 
    ''' and lower bands are placed, e.g., 2 to create 2 standard errors.</param>
    ''' <returns>Multidimensional arrays containing the calculated points</returns>
    Public Function CalcKirshBand(ByVal Ticks() As mdlStruct.TickData,
                                  ByVal n As Integer, ByVal n1 As Integer,
                                  ByVal stdErr As Single) As Single(,)
        '-------------------------------------------------------------------
        Try

            ' calculate EMA N points
            Dim EMAv() As Single = CalcEMA(Ticks, n, -1, False, eHLC.Close)
            Dim AvgErr(Ticks.GetUpperBound(0)) As Single
            Dim KBnd(Ticks.GetUpperBound(0), 2) As Single
            ' Rows before n - 1 stay zero. The error window holds n1 bars ending at Ix, so it
            ' stays inside the array only when n1 <= n.
            For Ix As Integer = n - 1 To Ticks.GetUpperBound(0)
                AvgErr(Ix) = GetAvgErr(Ticks, Ix - n1 + 1, Ix, n1)
                ' For example, EMA 50, average error 1.5 and stdErr 2 give bands at 53 and 47.
                KBnd(Ix, 0) = EMAv(Ix) + AvgErr(Ix) * stdErr    ' Upper Band
                KBnd(Ix, 1) = EMAv(Ix)                          ' Central Line
                KBnd(Ix, 2) = EMAv(Ix) - AvgErr(Ix) * stdErr    ' Lower Band
            Next

            Return KBnd
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b5wk: calculates MA of espouse parameters and envelopes it by the actual StdDev of the past line for the duration.
    ''' </summary>
    ''' <param name="MovAvg">Indicator of whether Simple, Exponential etc. average will be calculate.</param>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">Time span over which the moving average will be calculated.</param>
    ''' <param name="nSD">Time span over which the Standard Deviation will be calculated.</param>
    ''' <param name="m">The percentage of StdDev plotted above the Moving Average.</param>
    ''' <param name="p">The percentage of StdDev plotted below the Moving Average.</param>
    ''' <returns>Multidimensional arrays containing the calculated points</returns>
    Public Function CalcMAEnv(ByVal MovAvg As eStudies,
                              ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer, ByVal nSD As Integer,
                              ByVal m As Single, ByVal p As Single) As Single(,)
        '-----------------------------------------------------------------------------
        Try

            Dim aMA As Single() = CalcMA(MovAvg, Ticks, n, eHLC.Close)
            Dim dStdDev As Single = 0.0
            Dim CL(Ticks.GetUpperBound(0), 2) As Single
            ' The loop starts at n, so rows 0 to n - 1 stay zero. The StdDev window runs from Ix -
            ' nSD to Ix, which stays inside the array only when nSD <= n.
            For Ix As Integer = n To Ticks.GetUpperBound(0)

                dStdDev = StdDev(Ticks, Ix - nSD, Ix, eHLC.Close)

                ' m and p multiply the standard deviation as plain factors: a StdDev of 2 with m =
                ' 1.5 puts the upper band 3 above the average.
                CL(Ix, 0) = aMA(Ix) + dStdDev * m   'percentage of StdDev plotted above the Moving Average.
                CL(Ix, 1) = aMA(Ix)                 'Central Line
                CL(Ix, 2) = aMA(Ix) - dStdDev * p   'percentage of StdDev plotted below the Moving Average.
            Next

            Return CL
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function


    ''' <summary>
    ''' b5wk, b6wk: calculates MA of espouse parameters and envelopes it by the actual StdDev of the past line for the duration.
    ''' </summary>
    ''' <param name="MovAvg">Indicator of whether Simple, Exponential etc. average will be calculate.</param>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">Time span over which the moving average will be calculated.</param>
    ''' <param name="perU">The percentage of the Moving Average above which upper band is desired.</param>
    ''' <param name="perL">Percent below the Moving Average that the lower band is plotted. 
    ''' If param4 is not set, input the same value as param3.
    ''' </param>
    ''' <returns>Multidimensional arrays containing the calculated points</returns>
    Public Function CalcMAEnv(ByVal MovAvg As eStudies,
                              ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer,
                              Optional ByVal perU As Single = 0.025, Optional ByVal perL As Single = -1) As Single(,)
        '-----------------------------------------------------------------------------------------------------------
        Try

            ' -1 means "same as perU", so -1 itself cannot be requested as a lower percentage.
            If perL = -1 Then perL = perU   '-----------------------------------------------'Handling optional values
            Dim aMA As Single() = CalcMA(MovAvg, Ticks, n, eHLC.Close)
            Dim CL(Ticks.GetUpperBound(0), 2) As Single
            ' Rows 0 to n - 1 stay zero.
            For Ix As Integer = n To Ticks.GetUpperBound(0)

                ' perU and perL are fractions: an average of 100 with the default 0.025 gives
                ' 102.5 and 97.5.
                CL(Ix, 0) = aMA(Ix) * (1 + perU) 'Percentage above the SMA is plotted
                CL(Ix, 1) = aMA(Ix)              'Central Line
                CL(Ix, 2) = aMA(Ix) * (1 - perL) 'Percentage below the SMA is plotted
            Next
            Return CL
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b6w7: Calculates the Darvas Box study.
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <returns>Multidimensional arrays containing the Darvas Boxes.</returns>
    Public Function CalcDarvas(ByVal Ticks() As mdlStruct.TickData) As Single(,)
        '----------------------------------------------------------------------

        Try
            ' Uppy and Lowie hold the box top and bottom for every bar. The labels act as states:
            ' StartBox climbs highs, NewLow follows falling lows, and Loop3 and Loop4 resume those
            ' runs. Every step that advances BarNo jumps to Finish once it passes nBound. The
            ' result has one row per bar, with column 0 the top and column 1 the bottom.
            Dim Result(,) As Single
            Dim HighIndex As Integer

            Dim Uppy() As Single
            Dim Lowie() As Single
            Dim LowIndex As Integer
            Dim UpBox As Integer
            Dim BarNo As Integer
            Dim nBound As Integer = Ticks.GetUpperBound(0)

            ' Lowie entries that no branch writes keep the default 0 until a replot covers them.
            ReDim Uppy(nBound)
            ReDim Lowie(nBound)
            UpBox = 0
            BarNo = 0

StartBox:
            ' A new box starts here. HighIndex marks its first bar so the replot below can flatten
            ' the whole box once its top and bottom are settled.
            HighIndex = BarNo
            LowIndex = BarNo

            'Check to see if the High of the next bar is higher than the high of this bar.
            'If so then take the higher price and keep looking for a high.
            Uppy(BarNo) = Ticks(BarNo).High
            BarNo = BarNo + 1
Loop3:
            ' At least two bars are needed, because this first test reads Ticks(1) before any
            ' bound check. While each bar makes a higher high, the top follows it, so the top is
            ' fixed only after bars fail to exceed it.
            Do While Uppy(BarNo - 1) < Ticks(BarNo).High

                Uppy(BarNo) = Ticks(BarNo).High
                BarNo = BarNo + 1

                If BarNo > nBound Then GoTo Finish
            Loop

            Uppy(BarNo) = Uppy(BarNo - 1)
            BarNo = BarNo + 1

            If BarNo > nBound Then GoTo Finish

            ' I need to look two bars back because the new high (using the current bar)
            ' has been lower than the current high
            ' This allows us to find a proper high for the bar sequence....
            If Uppy(BarNo - 2) < Ticks(BarNo).High Then

                Uppy(BarNo) = Ticks(BarNo).High
                BarNo = BarNo + 1

                If BarNo > nBound Then GoTo Finish
                GoTo Loop3
            End If

            ' The top is now fixed. This bar's low seeds the bottom, which then moves down with
            ' lower lows until the lows stop falling.
            Uppy(BarNo) = Uppy(BarNo - 2)
            Lowie(BarNo) = Ticks(BarNo).Low
            BarNo = BarNo + 1

            If BarNo > nBound Then GoTo Finish

            Do
                If Uppy(BarNo - 1) < Ticks(BarNo).High Then

                    Uppy(BarNo) = Ticks(BarNo).High
                    BarNo = BarNo + 1

                    If BarNo > nBound Then GoTo Finish
                    GoTo Loop3
                End If

                ' If the Low of the next bar is higher (on the down arrow) then hold
                ' that value until the Low is lower than the stored Low value
                ' This sets the low to be used later
                Uppy(BarNo) = Uppy(BarNo - 1)

                If Lowie(BarNo - 1) > Ticks(BarNo).Low Then

                    Lowie(BarNo) = Ticks(BarNo).Low
                    BarNo = BarNo + 1

                    If BarNo > nBound Then GoTo Finish
                Else
                    Lowie(BarNo) = Lowie(BarNo - 1)
                    BarNo = BarNo + 1

                    If BarNo > nBound Then GoTo Finish

                    'This if block basically just steps back and finds the second low
                    'prior to a breakout on the upside. This second low is then used
                    'as the low for the Darvas Box
                    If Uppy(BarNo - 1) < Ticks(BarNo).High Then

                        Uppy(BarNo) = Ticks(BarNo).High
                        BarNo = BarNo + 1

                        If BarNo > nBound Then GoTo Finish
                        GoTo Loop3
                    End If

                    Uppy(BarNo) = Uppy(BarNo - 1)

                    If Lowie(BarNo - 2) > Ticks(BarNo).Low Then

                        Lowie(BarNo) = Ticks(BarNo).Low
                        BarNo = BarNo + 1

                        If BarNo > nBound Then GoTo Finish
                    Else
                        Exit Do
                    End If
                End If
            Loop

            Lowie(BarNo) = Lowie(BarNo - 2)

            BarNo = BarNo + 1
            If BarNo > nBound Then GoTo Finish

            ' Using the high and low from the previous bars.
            ' If the current high is higher then you're outside the box, then if it's
            ' lower than a new box is started.
            Do While Not (Ticks(BarNo).High > Uppy(BarNo - 1) OrElse Ticks(BarNo).Low < Lowie(BarNo - 1))

                Uppy(BarNo) = Uppy(BarNo - 1)
                Lowie(BarNo) = Lowie(BarNo - 1)
                BarNo = BarNo + 1

                If BarNo > nBound Then GoTo Finish
            Loop

            ' Bars from HighIndex up to LowIndex - 1 are overwritten with the final top and
            ' bottom. The box then draws as a flat rectangle instead of the stepped values
            ' recorded while it formed.
            LowIndex = BarNo - 1

            ' Replot the box from its start point
            For BarNo1 As Integer = HighIndex To LowIndex - 1
                Uppy(BarNo1) = Uppy(BarNo - 1)
                Lowie(BarNo1) = Lowie(BarNo - 1)
            Next

            ' Setting counters back to zero allows them to start over again for
            ' the upper and lower bound levels applicable to the current series of bars
            UpBox = BarNo
            ' UpBox keeps the first bar after the finished box, so the padding at Finish never
            ' repaints a closed box.
            HighIndex = 0
            LowIndex = 0

            ' Look for a higher high prior to any lows
            If Ticks(BarNo).High > Uppy(BarNo - 1) Then GoTo StartBox

NewLow:
            ' Reached when the bar broke below the box rather than above it. This state mirrors
            ' StartBox: the bottom falls with lower lows before the top is fixed.
            LowIndex = BarNo
            HighIndex = BarNo
            Lowie(BarNo) = Ticks(BarNo).Low
            BarNo = BarNo + 1

            If BarNo >= Ticks.Length Then GoTo Finish

            ' This is used to test to see if the low is being remade.
            ' If so, then constantly make a new low here if the low is lower
            ' than the previous low
Loop4:
            Do While Ticks.Length > BarNo AndAlso Lowie(BarNo - 1) > Ticks(BarNo).Low

                Lowie(BarNo) = Ticks(BarNo).Low
                BarNo = BarNo + 1
                If BarNo > nBound Then GoTo Finish
            Loop

            Lowie(BarNo) = Lowie(BarNo - 1)
            BarNo = BarNo + 1
            If BarNo > nBound Then GoTo Finish

            If Lowie(BarNo - 2) > Ticks(BarNo).Low Then

                Lowie(BarNo) = Ticks(BarNo).Low
                BarNo = BarNo + 1
                If BarNo > nBound Then GoTo Finish
                GoTo Loop4
            End If

            Lowie(BarNo) = Lowie(BarNo - 2)
            ' The bottom is now fixed, and this bar's high seeds the new top, which then rises
            ' with higher highs.
            Uppy(BarNo) = Ticks(BarNo).High
            BarNo = BarNo + 1
            If BarNo > nBound Then GoTo Finish

            ' If the low is remade then this area will determine whether
            ' the high changes along with it.
            Do
                If Lowie(BarNo - 1) > Ticks(BarNo).Low Then

                    Lowie(BarNo) = Ticks(BarNo).Low
                    BarNo = BarNo + 1
                    If BarNo > nBound Then GoTo Finish
                    GoTo Loop4
                End If

                Lowie(BarNo) = Lowie(BarNo - 1)

                ' If the high has changed make equal to the high
                If Uppy(BarNo - 1) < Ticks(BarNo).High Then

                    Uppy(BarNo) = Ticks(BarNo).High
                    BarNo = BarNo + 1
                    If BarNo > nBound Then GoTo Finish
                Else
                    Uppy(BarNo) = Uppy(BarNo - 1)
                    BarNo = BarNo + 1
                    If BarNo > nBound Then GoTo Finish

                    If Lowie(BarNo - 1) > Ticks(BarNo).Low Then

                        Lowie(BarNo) = Ticks(BarNo).Low
                        BarNo = BarNo + 1
                        If BarNo > nBound Then GoTo Finish
                        GoTo Loop4
                    End If

                    Lowie(BarNo) = Lowie(BarNo - 1)
                    If Uppy(BarNo - 2) < Ticks(BarNo).High Then

                        Uppy(BarNo) = Ticks(BarNo).High
                        BarNo = BarNo + 1
                        If BarNo > nBound Then GoTo Finish
                    Else
                        Exit Do
                    End If
                End If
            Loop

            Uppy(BarNo) = Uppy(BarNo - 2)
            BarNo = BarNo + 1
            If BarNo > nBound Then GoTo Finish

            ' This area is used to check to see if both the upper high and the
            ' low are being remade. If they are then an area between the two
            ' highs and lows will have to be replotted.
            Do While Not (Ticks(BarNo).High > Uppy(BarNo - 1) OrElse Ticks(BarNo).Low < Lowie(BarNo - 1))

                Uppy(BarNo) = Uppy(BarNo - 1)
                Lowie(BarNo) = Lowie(BarNo - 1)
                BarNo = BarNo + 1
                If BarNo > nBound Then GoTo Finish
            Loop

            HighIndex = BarNo - 1
            ' Bars from LowIndex - 1, the breakout bar before the new low, up to HighIndex - 1 are
            ' flattened to the final top and bottom.
            For BarCount As Integer = LowIndex - 1 To HighIndex - 1
                Uppy(BarCount) = Uppy(BarNo - 1)
                Lowie(BarCount) = Lowie(BarNo - 1)
            Next BarCount

            UpBox = BarNo
            HighIndex = 0
            LowIndex = 0
            ' One of these two jumps is always taken. The loop above ends normally only on a break
            ' above the top or below the bottom, and the replot never touches bar BarNo - 1.
            If Ticks(BarNo).High > Uppy(BarNo - 1) Then GoTo StartBox
            If Ticks(BarNo).Low < Lowie(BarNo - 1) Then GoTo NewLow

Finish:
            ' Every path arrives here with BarNo = nBound + 1, so BarNo - 1 is the last bar.
            LowIndex = BarNo - 1

            ' The upper limit always works out to nBound - 1. This pads the still-open box, from
            ' its first bar through the second-last bar, with the last bar's top and bottom.
            For barcount As Integer = Math.Max(HighIndex, UpBox) To Math.Max(LowIndex - 1, nBound - 1)

                Uppy(barcount) = Uppy(BarNo - 1)
                Lowie(barcount) = Lowie(BarNo - 1)
            Next barcount

            ReDim Result(nBound, 1)

            For i As Integer = 0 To nBound

                Result(i, 0) = Uppy(i)
                Result(i, 1) = Lowie(i)
            Next
            Return Result

        Catch ex As Exception

            ErrorLog(ex)
            ' Unlike the other studies, failure here returns a single zero cell rather than an
            ' empty array.
            Return New Single(0, 0) {}
        End Try
    End Function

    ''' <summary>
    ''' b29wk: Donchian Channel Algorithm.
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">length of bar on which the channel is based</param>
    ''' <returns>Multidimensional arrays containing the values.</returns>
    Public Function CalcDonchian(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single(,)
        '----------------------------------------------'------ Donchian Channel Algorithm ---'
        Try
            Dim DnCh(Ticks.GetUpperBound(0), 2) As Single
            Dim res() As Single

            ' Each row uses the n bars ending at Ix, and rows before n - 1 stay zero.
            For Ix As Integer = n - 1 To Ticks.GetUpperBound(0)

                res = GetDonCh(Ticks, Ix - n + 1, Ix)
                DnCh(Ix, 0) = res(0)  ' Upper Band
                DnCh(Ix, 1) = res(1)  ' Central Line
                DnCh(Ix, 2) = res(2)  ' Lower Band
            Next

            Return DnCh
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' Gets Donchian Channel points
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="iSt">starting position of the data within the array to be used to calculate the values.</param>
    ''' <param name="iEn">Last items in the array used to calculate the values.</param>
    ''' <returns>An array containing the returned values</returns>
    Private Function GetDonCh(ByVal Ticks() As mdlStruct.TickData, ByVal iSt As Integer, ByVal iEn As Integer) As Single()
        '------------------------------------------------------------------------------------------------------

        Try
            ' Seeding from the first bar of the window means no sentinel extreme is needed.
            Dim DnCh(2) As Single
            ' retrieve bands
            DnCh(0) = Ticks(iSt).High ' -Upper Band
            DnCh(2) = Ticks(iSt).Low '---Lower Band
            For Ix As Integer = iSt + 1 To iEn
                If Ticks(Ix).High > DnCh(0) Then DnCh(0) = Ticks(Ix).High ' Upper Band
                If Ticks(Ix).Low < DnCh(2) Then DnCh(2) = Ticks(Ix).Low 'Lower Band
            Next

            ' For example, highs 10, 12, 11 and lows 8, 9, 7 give upper 12, lower 7 and central
            ' 9.5.
            DnCh(1) = (DnCh(0) + DnCh(2)) / 2 'Central Line

            Return DnCh
        Catch ex As Exception
            ErrorLog(ex)
            ' Failure yields three zeros, so the caller stores a zero row and carries on.
            Return New Single(2) {}
        End Try
    End Function

    ''' <summary>
    ''' b8wk: calculates Average Trading Range
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">lookback period, e.g., 20 to calculate the average trading range for the most 
    ''' recent 20 days.</param>
    ''' <returns>Multidimensional arrays containing channel points points</returns>
    Public Function CalcATRChannel(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer, ByVal nATR As Integer, ByVal fac As Single) As Single(,)
        '-------------------------------------------------------------------------------------------------------------------------------

        Try
            Dim ATR() As Single  '-----------------------------------------'Calculate the values

            ' calculate the EMAs
            '--------------------------------------------------------'Calculate the EMA of the input data
            Dim EMAvals() As Single = CalcEMA(Ticks, n, -1, False, eHLC.Close)

            ' calculate the average ranges
            '-----------------------------------------------------------'Calculate the ATR of the input data
            ATR = CalcATR(Ticks, nATR)

            ' output array
            '--------------------------------------------------------------------------------'Array to store the results
            Dim ATRChan(EMAvals.GetUpperBound(0), 2) As Single
            ' The channel is fac ATR wide on each side, and the ATR is taken over nATR bars. Rows start
            ' once both the EMA and the ATR have values; warm-up rows stay 0. The row count
            ' follows the EMA array, not Ticks.
            For Ix As Integer = Math.Max(n, nATR) - 1 To EMAvals.GetUpperBound(0)
                ATRChan(Ix, 0) = EMAvals(Ix) + fac * ATR(Ix)    'Upper Band
                ATRChan(Ix, 1) = EMAvals(Ix)                  'Central Line
                ATRChan(Ix, 2) = EMAvals(Ix) - fac * ATR(Ix)    'Lower Band
            Next
            '-------------------------------------------------------------------'Return the arrays of values

            Return ATRChan
        Catch ex As Exception

            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b24wk: calculates Acceleration Bands
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="nOff">Number of ticks to be ignored so that set isn't calculated during moving average of length n.</param>
    ''' <returns>Multidimensional array containing calculated values.</returns>
    Public Function CalcAccBand(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer,
                                Optional ByVal nOff As Integer = 0) As Single(,)
        '------------------------------------------------------------------------
        Try
            Dim nBound As Integer = Ticks.GetUpperBound(0)
            Dim AcBd(nBound, 2) As Single
            Dim res() As Single

            ' The loop stops at nBound - nOff because GetAccBand reads bars up to Ix + nOff. The
            ' last nOff rows stay zero, as do rows before n - 1.
            For Ix As Integer = n - 1 To nBound - nOff

                res = GetAccBand(Ticks, Ix - n + 1, Ix, n, nOff)
                AcBd(Ix, 0) = res(0)                    ' Upper Band
                ' The central line is the midpoint of the two bands.
                AcBd(Ix, 1) = (res(0) + res(1)) / 2     ' Central Line
                AcBd(Ix, 2) = res(1)                    ' Lower Band
            Next

            Return AcBd
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function
    ''' <summary>
    ''' Gets Acc/Des Bands points
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="iSt">starting position of the data within the array to be used to calculate the values.</param>
    ''' <param name="iEn">Last items in the array used to calculate the values.</param>
    ''' <returns>An array containing the returned values</returns>
    Private Function GetAccBand(ByVal Ticks() As mdlStruct.TickData, ByVal iSt As Integer, ByVal iEn As Integer,
                                ByVal n As Integer, Optional ByVal nOff As Integer = 0) As Single()
        '-----------------------------------------------------------------------------------------------
        Try
            ' Sums run in Double and are narrowed once at the end. A bar with High + Low = 0 gives
            ' infinity or NaN here rather than an exception.
            Dim Upper, Lower As Double

            Upper = 0.0
            Lower = 0.0

            ' retrieve Upper & Lower Bands
            For Ix As Integer = iSt To iEn
                ' Each bar's High is scaled by 1 + 2 * (High - Low) / midpoint. For High 11 and
                ' Low 9, the range 2 over the midpoint 10 is 0.2, so the term is 11 * 1.4 = 15.4.
                Upper = Upper +
                        Ticks(Ix + nOff).High * (1.0 + 2.0 * ((Ticks(Ix + nOff).High - Ticks(Ix + nOff).Low) /
                        ((Ticks(Ix + nOff).High + Ticks(Ix + nOff).Low) / 2) * 1000 * 0.001))
                Lower = Lower +
                        Ticks(Ix + nOff).Low * (1.0 + 2.0 * ((Ticks(Ix + nOff).High - Ticks(Ix + nOff).Low) /
                        ((Ticks(Ix + nOff).High + Ticks(Ix + nOff).Low) / 2) * 1000 * 0.001))
            Next

            Dim AcBd(1) As Single
            'Calculate the averages for the n periods
            AcBd(0) = CSng(Upper / n)       ' Upper Band
            AcBd(1) = CSng(Lower / n)       ' Lower Band
            Return AcBd
        Catch ex As Exception
            ErrorLog(ex)
            ' An empty array makes res(0) in CalcAccBand throw, so that call then returns its own
            ' empty array.
            Return New Single(-1) {}

        End Try
    End Function

    ''' <summary>
    ''' b21wk: calculates Projection bands Algorithm
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">Number of past periods over which the bands will be projected.</param>
    ''' <returns>Multidimensional arrays containing calculated points </returns>
    Public Function CalcProjBands(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer) As Single(,)
        '------------------------------------------------------------------------------------------------
        Try
            ' There are two columns only, upper from the regression of highs and lower from that
            ' of lows, with no central line. Rows before n - 1 stay zero.
            Dim ProjBand(Ticks.GetUpperBound(0), 1) As Single
            For Ix As Integer = n - 1 To Ticks.GetUpperBound(0)
                ProjBand(Ix, 0) = CalcLinReg(Ticks, Ix - n + 1, Ix, n, eHLC.High)  'Upper Band
                ProjBand(Ix, 1) = CalcLinReg(Ticks, Ix - n + 1, Ix, n, eHLC.Low)   ' Lower Band
            Next

            Return ProjBand
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b4wk: Calculates Linear Regression Price band (Std Err Forecast Based).
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">Time span over which the bands will be calculated.</param>
    ''' <param name="sd">Standard Deviation multiple for Upper and Lower bands.</param>
    ''' <param name="smoothN">Time span of the smoothing average; -1 for no smoothing.</param>
    ''' <returns>Multidimensional arrays containing calculated points </returns>
    Public Function CalcLRBands(ByVal Ticks() As mdlStruct.TickData,
                                ByVal n As Integer, ByVal sd As Integer, Optional ByVal smoothN As Integer = -1) As Single(,)
        '-------------------------------------------------------------------------------------------------------------------
        Try
            Dim LRBand(Ticks.GetUpperBound(0), 2) As Single
            Dim StDv As Single

            ' -1 means no smoothing; any other value is a smoothing period.
            If smoothN = -1 Then
                ' no smoothing, direct from data
                '---------------------------------

                ' calculate Linear Regression forecast
                '--------------------------------------
                Dim LRF() As Single = CalcLRF(Ticks, n)

                For Ix As Integer = n - 1 To Ticks.GetUpperBound(0)

                    ' calculate and save bands
                    StDv = StdDev(Ticks, Ix - n + 1, Ix, eHLC.Close)
                    ' sd is an Integer, so only whole multiples are possible. A forecast of 100
                    ' with StdDev 1.5 and sd 2 gives 103 and 97.
                    LRBand(Ix, 0) = LRF(Ix) + sd * StDv    ' Upper Bouunds
                    LRBand(Ix, 1) = LRF(Ix)                ' Central Line
                    LRBand(Ix, 2) = LRF(Ix) - sd * StDv    ' Lower Bounds
                Next
            Else
                ' apply smoothing beforehand
                '------------------------------

                ' calculate a smoothed introductory line
                ' here, I used a simple moving average
                '----------------------------------------------
                Dim CL() As Single = CalcSMA(Ticks, smoothN, eHLC.Close)

                ' calculate Linear Regression forecast
                ' derived from the smoothed line
                '-------------------------------------------
                Dim LRF() As Single = CalcLRF(CL, n)

                For Ix As Integer = n - 1 To Ticks.GetUpperBound(0)

                    ' calculate and save bands
                    ' remember, standard deviation is derived from the smoothed line
                    '--------------------------------------------------------------------
                    StDv = StdDev(CL, Ix - n + 1, Ix)
                    ' Both the forecast and the deviation come from the smoothed line, not from
                    ' the raw closes.
                    LRBand(Ix, 0) = LRF(Ix) + sd * StDv    ' Upper Bouunds
                    LRBand(Ix, 1) = LRF(Ix)                ' Central Line
                    LRBand(Ix, 2) = LRF(Ix) - sd * StDv    ' Lower Bounds
                Next Ix
            End If

            Return LRBand
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b4wk: calculates Standard Error Bands
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="n">averaging period.</param>
    ''' <param name="factor">Multiple of the standard error to plot bands.</param>
    ''' <returns>Multidimensional arrays containing calculated points </returns>
    Public Function CalcStdErrB(ByVal Ticks() As mdlStruct.TickData, ByVal n As Integer, ByVal factor As Single) As Single(,)
        '-----------------------------------------------------------------------------------------------------------------
        Try
            Dim CL() As Single
            Dim StErr As Single
            Dim StdErrB(Ticks.GetUpperBound(0), 2) As Single

            ' calculate a moving average
            '----------------------------
            CL = CalcEPMA(Ticks, n)

            ' The standard error uses the n bars ending at Ix, and rows before n - 1 stay zero.
            For Ix As Integer = n - 1 To Ticks.GetUpperBound(0)

                StErr = GetStdErr(Ticks, Ix - n + 1, Ix, n)
                StdErrB(Ix, 0) = CL(Ix) + factor * StErr    ' Upper Band
                StdErrB(Ix, 1) = CL(Ix)                     ' Central Line
                StdErrB(Ix, 2) = CL(Ix) - factor * StErr    ' Lower Band
            Next

            Return StdErrB
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b5wk: calculates Timing Difference-Ranging Perimeter.
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <returns>Multidimensional arrays containing calculated points </returns>
    Public Function CalcTD_RP(ByVal Ticks() As mdlStruct.TickData) As Single(,)
        '------------------------------------------------------------------------
        Try
            ' If Close or the prior Open is NaN, no branch matches and Perimeter keeps the
            ' previous bar's value.
            Dim Perimeter As Single ' --------------------------------------------------'Central perimeter
            Dim nBound As Integer = Ticks.GetUpperBound(0)
            Dim TDrp(nBound, 1) As Single

            ' The loop starts at 1 because each bar is compared with the previous bar's open, so
            ' row 0 stays zero. Column 0 is the upper band and column 1 the lower.
            For Ix As Integer = 1 To nBound

                ' calculate bands
                '----------------
                If Ticks(Ix).Close < Ticks(Ix - 1).Open Then
                    '----------------------If the central line is smaller
                    Perimeter = (Ticks(Ix).High + 2 * Ticks(Ix).Low + Ticks(Ix).Close) / 2

                ElseIf Ticks(Ix).Close > Ticks(Ix - 1).Open Then

                    ' ------------------------------------------If the central line is larger
                    Perimeter = (2 * Ticks(Ix).High + Ticks(Ix).Low + Ticks(Ix).Close) / 2

                ElseIf Ticks(Ix).Close = Ticks(Ix - 1).Open Then

                    ' ------------------------------------------------If the central line is same
                    Perimeter = (Ticks(Ix).High + Ticks(Ix).Low + 2 * Ticks(Ix).Close) / 2

                End If

                ' export data to main chart
                '--------------------------------------------------Return result with highs, lows, close
                TDrp(Ix, 0) = Perimeter - Ticks(Ix).Low    ' Upper Band
                ' For example, High 12, Low 8 and Close 11 above the prior open give a perimeter
                ' of (24 + 8 + 11) / 2 = 21.5, an upper band of 13.5 and a lower band of 9.5.
                TDrp(Ix, 1) = Perimeter - Ticks(Ix).High   ' Lower Band

            Next Ix
            Return TDrp
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b5wk,8:  calculates Tom DeMark's Pivots, Points and Variables
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <returns>Multidimensional arrays containing calculated points </returns>
    Public Function CalcPVPT(ByVal Ticks() As mdlStruct.TickData) As Single(,)
        '-------------------------------------------------------------------
        Try
            Dim nBound As Integer = Ticks.GetUpperBound(0)
            ' Columns 0 and 3 are the pivot plus and minus the bar's range value. Columns 1 and 2
            ' reflect the pivot about the low and about the high.
            Dim PVPT(nBound, 3) As Single
            Dim Pivot As Single
            ' Each row is built from the previous bar only, so row 0 stays zero.
            For Ix As Integer = 1 To nBound
                Pivot = Ticks(Ix - 1)(eHLC.Typical)
                PVPT(Ix, 0) = Pivot + Ticks(Ix - 1)(eHLC.Range)    ' Upper Band
                ' For example, Pivot 10, Low 8 and High 12 give 12 in column 1 and 8 in column 2.
                PVPT(Ix, 1) = 2.0 * Pivot - Ticks(Ix - 1).Low      ' Upper Band
                PVPT(Ix, 2) = 2.0 * Pivot - Ticks(Ix - 1).High     '  Lower Band
                PVPT(Ix, 3) = Pivot - Ticks(Ix - 1)(eHLC.Range)    ' Lower Band
            Next

            Return PVPT
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

    ''' <summary>
    ''' b5wk: Calculates ZigZag Bands
    ''' </summary>
    ''' <param name="Ticks">The input data from which the values are calculated.</param>
    ''' <param name="Chg">Minimum change, in percent, that marks a turning point.</param>
    ''' <returns>Multidimensional arrays containing calculated points </returns>
    Public Function CalcZigZag(ByVal Ticks() As mdlStruct.TickData, Optional ByVal Chg As Single = 0.03) As Single(,)
        '--------------------------------------------------------------------------------------------------------
        Try
            Dim Up, LUp As Single
            Dim LIx As Integer
            Dim WasUp As Boolean
            Dim uBound As Integer
            ' Chg is taken in percent. A value of 3 becomes 0.03, so a 3% move is needed to turn;
            ' the default 0.03 becomes 0.0003, a 0.03% move.
            Chg /= 100

            ' At least two bars are needed, since the starting direction comes from the first two
            ' closes.
            WasUp = Ticks(1).Close > Ticks(0).Close
            ' arrays to save index and values of turning points
            LIx = 0
            ' Up is the extreme of the current leg (the highest close going up, the lowest going
            ' down) and LIx is its bar. LUp is the last stored turning price.
            Up = Ticks(0).Close
            LUp = Ticks(0).Close
            ' Points are stored as columns, with row 0 the bar index and row 1 the close, because
            ' ReDim Preserve can only grow the last dimension. Bar 0 is always the first point.
            Dim ZZB(1, 0) As Single
            ZZB(0, 0) = 0
            ZZB(1, 0) = Ticks(0).Close

            ' A close equal to the previous close changes nothing.
            For Ix As Integer = 1 To Ticks.GetUpperBound(0)

                ' test for an Up day
                '-------------------------------------------Test if Ticks day is higher than the day before
                If Ticks(Ix).Close > Ticks(Ix - 1).Close Then

                    ' ----------------------------------------------If WasUp is true 
                    If WasUp AndAlso Ticks(Ix).Close > LUp * (1 + Chg) Then

                        ' then update the latest up value
                        If Ticks(Ix).Close > Up Then
                            Up = Ticks(Ix).Close
                            LIx = Ix
                        End If

                        ' test for up move
                    ElseIf Not WasUp AndAlso Ticks(Ix).Close > Up * (1 + Chg) Then

                        ' For example, with Up = 100 and Chg = 5, a close above 105 flips the leg
                        ' to up.
                        WasUp = True
                        uBound = ZZB.GetUpperBound(1)
                        ' If the extreme equals the last stored price, nothing is appended, and
                        ' LUp, Up and LIx also keep their old values.
                        If Up <> ZZB(1, uBound) Then

                            ' ----------------------if Close is not equal to down value
                            ReDim Preserve ZZB(1, uBound + 1)
                            ZZB(0, uBound + 1) = LIx
                            ZZB(1, uBound + 1) = Up

                            ' reset down value to LIx and new Ticks value
                            LUp = Up
                            ' The leg that just ended has been stored, and the close that
                            ' triggered the flip starts the new leg's extreme.
                            Up = Ticks(Ix).Close
                            LIx = Ix
                        End If
                    End If


                ElseIf Ticks(Ix).Close < Ticks(Ix - 1).Close Then

                    ' -----------------------------------------------------------------------------if Ticks day is lower than the previous day 

                    ' test for down move
                    If Not WasUp AndAlso Ticks(Ix).Close < LUp * (1 - Chg) Then

                        ' then check if Ticks value is lower than the latest value
                        If Ticks(Ix).Close < Up Then
                            Up = Ticks(Ix).Close
                            LIx = Ix
                        End If

                        ' test for down move
                    ElseIf WasUp AndAlso Ticks(Ix).Close < Up * (1 - Chg) Then

                        ' -------------------------------if was up and Ticks close value is below the up by the % change
                        WasUp = False
                        ' This mirrors the up reversal: with Up = 100 and Chg = 5, a close below
                        ' 95 flips the leg to down.
                        uBound = ZZB.GetUpperBound(1)
                        If Up <> ZZB(1, uBound) Then
                            ' -IF up value is not equal to the last stored zigzag value
                            ReDim Preserve ZZB(1, uBound + 1)
                            ZZB(0, uBound + 1) = LIx
                            ZZB(1, uBound + 1) = Up
                            LUp = Up
                            Up = Ticks(Ix).Close
                            LIx = Ix
                        End If
                    End If
                End If
            Next
            ' The result has 2 rows and one column per turning point. The leg still in progress is
            ' not appended.
            Return ZZB
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(-1, -1) {}
        End Try
    End Function

End Module
