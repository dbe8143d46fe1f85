' Turns TickData bars into indicator series. Most are arrays sized like the input, with zero
' before each function's warm-up, or an empty array after an exception is passed to ErrorLog.
' Several build on others in this module: CalcCE and CalcPGO read CalcATR, CalcWildVol smooths
' CalcTR, and CalcCMFI and CalcCOsc work from CalcAD's running totals. CalcNotis returns two
' columns per bar, and CalcDI returns one value for the last bar. The seed steps index Ticks(n -
' 1) directly, so fewer than n bars end in the exception path.
Option Explicit On
Imports ClassLibrary.mdlCommon
Imports System.Math
Partial Public Module mdlBusLogic

#Region " CalcCE(...) :: Chandelier Exit "

    ' ! Names: CalcCE
    ' ! Called: None
    ' ! Calls:  CalcATR, GetHHLL
    ' ! References: "The New Science Of Technical Analysis" - by T.Demark... Pg.255
    ' !             "Technical Analysis Of Stocks & Commodities" - Vol.3:9 (428-432)
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcCE(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        ' For each bar, the two values GetHHLL gives for the n bars ending there are pushed apart
        ' by three ATRs: the first minus, the second plus. While Close is above the lower level,
        ' that level is the result; otherwise the upper one is. Example: a first value of 110 and
        ' an ATR of 2 give 104; a close of 105 keeps 104, and a close of 103 switches to the
        ' second value plus 6.
        Try
            Dim arrATR() As Single
            Dim i As Integer
            Dim LongExit, ShortExit As Single
            Dim HHLL() As Single
            Dim arrRes() As Single

            arrATR = CalcATR(Ticks, n)
            ReDim arrRes(Ticks.GetUpperBound(0))

            For i = (n - 1) To Ticks.GetUpperBound(0)
                HHLL = GetHHLL(Ticks, i - n + 1, i)
                LongExit = HHLL(0) - 3 * arrATR(i)
                ShortExit = HHLL(1) + 3 * arrATR(i)
                If Ticks(i).Close > LongExit Then
                    arrRes(i) = LongExit : Else arrRes(i) = ShortExit
                End If
            Next i

            CalcCE = arrRes
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " CalcPGO(...) :: Pretty Good Oscilator "
    ' ! Names: CalcPGO
    ' ! Called: None
    ' ! Calls:  CalcSMA, CalcATR, CalcEMA
    ' ! References: "Technical Analysis Of Stocks & Commodities" - Vol.4:11 (534-539)
    ' !            :"New Trading Dimensions" Bill M. Williams, P.125
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcPGO(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        ' Measures how far Close sits from its n-bar SMA, in units of an ATR smoothed again by
        ' CalcEMA. Example: close 105, SMA 100 and a smoothed ATR of 2.5 give 2.
        Try
            Dim arrSMA(), arrATR(), arrTMP() As Single
            Dim idx, Max As Integer

            arrSMA = CalcSMA(Ticks, n, eHLC.Close)
            arrATR = CalcEMA(CalcATR(Ticks, n), n, -1, False, True)
            ReDim arrTMP(Ticks.GetUpperBound(0))
            Max = Ticks.GetUpperBound(0)
            ' Starts n - 1 bars after CalcATR's first filled bar, which leaves room for the second
            ' smoothing; earlier bars stay zero.
            For idx = 2 * n - 2 To Max
                arrTMP(idx) = (Ticks(idx).Close - arrSMA(idx)) / arrATR(idx)
            Next idx
            CalcPGO = arrTMP

        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " CalcNotis(...) :: DeMark Average "

    ' ! Names: CalcNotis
    ' ! Called: Chart
    ' ! Calls:  None
    ' ! References: "The New Science Of Technical Analysis" - by T.Demark... Pg.244-252
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcNotis(ByVal Ticks() As TickData) As Single(,)
        ' Row 0 stays zero because it has no previous close. Column 0 holds how far High rose
        ' above the previous Close, and column 1 how far Low fell below it, each floored at zero.
        ' Example: previous close 50, high 52 and low 49 give 2 and 1; a gap up with a low of 51
        ' gives 0 in column 1.
        Try
            Dim arrVal(,) As Single
            Dim i, idx As Integer
            Dim a, b As Single
            Dim MaxT As Integer

            MaxT = Ticks.GetUpperBound(0)
            ReDim arrVal(MaxT, 1)
            For i = 1 To MaxT
                a = Max(0, Ticks(i).High - Ticks(i - 1).Close)
                arrVal(i, 0) = a
                b = Max(0, Ticks(i - 1).Close - Ticks(i).Low)
                arrVal(i, 1) = b
            Next i
            CalcNotis = arrVal
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single(,) {}
        End Try
    End Function

#End Region

#Region " Wild Vol... "

    ' ! Names: CalcWildVol
    ' ! Called: None
    ' ! Calls:  CalcTR
    ' ! References: "New Trading Dimensions" Bill M. Williams, p. 222-227
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcWildVol(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        ' Seeds bar n - 1 with that bar's true range alone. Each later bar keeps (n - 1)/n of the
        ' previous value and adds 1/n of its own true range. Example with n = 14: previous 2.0 and
        ' true range 3.4 give (26 + 3.4)/14 = 2.1.
        Try
            Dim arrTR(), arrTMP() As Single
            Dim Max, idx As Integer

            Max = Ticks.GetUpperBound(0)
            arrTR = CalcTR(Ticks)
            ReDim arrTMP(Max)
            arrTMP(n - 1) = arrTR(n - 1)
            For idx = n To Max
                arrTMP(idx) = (arrTMP(idx - 1) * (n - 1) + arrTR(idx)) / n
            Next idx
            CalcWildVol = arrTMP
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " CalcAD(...) :: Accumulation / Distribution "
    ' ! Names: CalcAD
    ' ! Called: CalcCMFI, CalcCOsc
    ' ! Calls: None

    Public Function CalcAD(ByVal Ticks() As TickData) As Long()
        ' Each bar contributes its volume scaled by where Close sits in its range, from -Vol at
        ' the low to +Vol at the high. A bar with High equal to Low contributes zero instead of
        ' dividing by zero. Example: high 12, low 10, close 11.5 and volume 1000 give 500, which
        ' is added to the running total.
        Try
            Dim arrAD() As Long
            Dim idx As Integer
            Dim lAD As Long

            ReDim arrAD(Ticks.GetUpperBound(0))
            With Ticks(0)
                ' Bar 0 has no earlier total, so it holds its own value; CLng rounds each bar's
                ' value before it is summed.
                arrAD(0) = If(.High = .Low, 0, CLng((.Close - .Low - (.High - .Close)) / (.High - .Low) * .Vol))
            End With
            For idx = 1 To Ticks.GetUpperBound(0)
                With Ticks(idx)
                    lAD = If(.High = .Low, 0, CLng((.Close - .Low - (.High - .Close)) / (.High - .Low) * .Vol))
                End With
                arrAD(idx) = arrAD(idx - 1) + lAD
            Next idx
            CalcAD = arrAD
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function

#End Region

#Region " CalcCMFI(...) :: Marc Chaikin's Money Flow Indicator "
    ' ! Names: CalcCMFI
    ' ! Called: None
    ' ! Calls: CalcAD
    ' ! References: "Technical Analysis of Stocks & Commodities" - Vol. 9: 12 (520)
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcCMFI(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            Dim arrRet() As Single
            Dim arrAD() As Long
            Dim lSumAD, lSumVol As Long
            Dim MaxT, idx As Integer

            ReDim arrRet(Ticks.GetUpperBound(0))
            arrAD = CalcAD(Ticks)
            ' Sums n per-bar A/D values and n raw volumes, for bars 0 to n-1.
            For idx = 0 To n - 1
                lSumAD += arrAD(idx) - If(idx > 0, arrAD(idx - 1), 0)
                lSumVol += Ticks(idx).Vol
            Next idx
            ' With Option Strict off, / on two Longs yields a Double stored as Single; 600 over
            ' 3000 gives 0.2.
            arrRet(n - 1) = lSumAD / lSumVol
            MaxT = Ticks.GetUpperBound(0)
            For idx = n To MaxT
                ' Running totals n bars apart differ by exactly the sum over bars idx - n + 1 to
                ' idx, so no inner loop is needed.
                lSumAD = arrAD(idx) - arrAD(idx - n)
                lSumVol += Ticks(idx).Vol - Ticks(idx - n).Vol
                arrRet(idx) = lSumAD / lSumVol
            Next idx
            CalcCMFI = arrRet
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " CalcCOsc(...) :: Marc Chaikin's Chaikin Oscillator "
    ' ! Names: CalcCOsc
    ' ! Called: None
    ' ! Calls: CalcAD, CalcEMA
    ' ! References: "Technical Analysis of Stocks & Commodities" - Vol. 8: 6 (210-216)
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcCOsc(ByVal Ticks() As TickData, ByVal n As Integer) As Long()
        ' Subtracts a 10-period CalcEMA of the A/D running total from a 3-period one; bars before
        ' 10 stay zero.
        Try
            Dim arrRet(), arrAD(), arr3(), arr10() As Long
            Dim MaxT, idx As Integer

            arrAD = CalcAD(Ticks)
            arr3 = CalcEMA(arrAD, 3, -1, False, True)
            arr10 = CalcEMA(arrAD, 10, -1, False, True)

            ReDim arrRet(Ticks.GetUpperBound(0))
            MaxT = Ticks.GetUpperBound(0)
            For idx = 10 To MaxT
                arrRet(idx) = arr3(idx) - arr10(idx)
            Next idx
            CalcCOsc = arrRet
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function
#End Region

#Region " CalcDI(...) :: Price Momentum Trend Strength "
    ' ! Names: CalcDI
    ' ! Called: None
    ' ! Calls: GetHHLL
    ' ! References: "Stocks & Commodities V.10:8 (313-319): Momentum in Motion - Rong Kuan Chong
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcDI(ByVal Ticks() As TickData, ByVal n As Integer) As Single

        ' Seeds bar n - 1 with the mean of the first n volumes and with (High + Low + 2 *
        ' Close)/4. Each later bar splits its volume ratio between an up side and a down side,
        ' smooths both, and maps them to a value between -100 and 100.
        Try
            Dim ALS As Long
            Dim AvgLow() As Long
            Dim AvgPrice() As Single
            Dim AvgUp(), AvgDn() As Single
            Dim HHLL() As Single
            Dim idx As Integer
            Dim Aup, Adn As Single
            Dim dU, dD As Single
            Dim RangeU, RangeD As Single
            Dim SignificanceFx As Single
            Dim Max As Integer
            Dim OutVal() As Single
            Dim k As Single

            Max = Ticks.GetUpperBound(0)

            ReDim AvgLow(Max)
            ReDim AvgPrice(Max)
            ReDim AvgUp(Max)
            ReDim AvgDn(Max)
            ReDim OutVal(Max)

            ALS = 0
            For idx = 0 To n - 1
                ALS = ALS + Ticks(idx).Vol
            Next idx

            AvgLow(n - 1) = ALS / n
            AvgPrice(n - 1) = (Ticks(n - 1).High + Ticks(n - 1).Low + Ticks(n - 1).Close * 2) * 0.25

            ' Perform EMA for Volatility and Average Price.
            For idx = n To Max
                AvgPrice(idx) = (Ticks(idx).High + Ticks(idx).Low + Ticks(idx).Close + Ticks(idx).Close) * 0.25

                HHLL = GetHHLL(Ticks, idx - n, idx)
                Dim Spread As Single = (HHLL(0) - HHLL(1)) / 2

                AvgLow(idx) = (AvgLow(idx - 1) * (n - 1) + Ticks(idx).Vol) / n

                '// Perform DI.
                If AvgPrice(idx) <> 0 AndAlso _
                    AvgPrice(idx - 1) <> 0 AndAlso _
                    Spread <> 0 AndAlso _
                    AvgLow(idx) <> 0 Then

                    ' A bar that fails the zero guard keeps OutVal at zero and leaves AvgUp and
                    ' AvgDn at zero, so the next bar's smoothing restarts from zero. The change is
                    ' taken relative to the smaller price: 100 to 102 gives 0.02.
                    SignificanceFx = (AvgPrice(idx) - AvgPrice(idx - 1)) / Min(AvgPrice(idx), AvgPrice(idx - 1))
                    RangeU = Ticks(idx).Vol / AvgLow(idx)
                    k = (AvgPrice(idx) * 3) / Spread
                    Dim M As Single = (k * Abs(SignificanceFx))
                    ' e^88 is about 1.65e38, just under the largest Single of about 3.4e38.
                    If M > 88 Then M = 88 ' To prevent overflow.
                    RangeD = CType(RangeU / Exp(M), Single)

                    ' The direction of the move gets the full volume ratio and the other side gets
                    ' the damped one; a flat bar gives M = 0, so both sides are equal.
                    If SignificanceFx > 0 Then dU = RangeU : dD = RangeD Else dU = RangeD : dD = RangeU

                    ' Simple Average
                    AvgUp(idx) = (AvgUp(idx - 1) * (n - 1) + dU) / n
                    AvgDn(idx) = (AvgDn(idx - 1) * (n - 1) + dD) / n

                    ' Aup is the smaller smoothed side over the larger, negative when the down
                    ' side leads, and stays 1 if the divisor is zero.
                    Aup = 1
                    If AvgDn(idx) > AvgUp(idx) Then
                        If AvgDn(idx) <> 0 Then Aup = (-1 * AvgUp(idx) / AvgDn(idx))
                    Else
                        If AvgUp(idx) <> 0 Then Aup = (AvgDn(idx) / AvgUp(idx))
                    End If

                    ' Example: AvgUp 2 and AvgDn 1 give Aup 0.5 and an output of 50; swapped, they
                    ' give -0.5 and -50; equal sides give 0.
                    If Aup < 0 Then
                        OutVal(idx) = -1 - Aup
                    Else
                        OutVal(idx) = 1 - Aup
                    End If
                    OutVal(idx) = OutVal(idx) * 100
                End If
            Next idx

            ' After an exception, 0 is returned, the same value as a balanced reading.
            Return OutVal(Max)
        Catch ex As Exception
            ErrorLog(ex)
            Return 0
        End Try
    End Function

#End Region

End Module
