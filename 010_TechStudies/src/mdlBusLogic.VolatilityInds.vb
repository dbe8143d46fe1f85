' Computes volatility series from TickData bars. GetDailyTR supplies the per-bar true range used
' by CalcATR, CalcNATR and CalcTR. CalcATR and CalcNATR seed a plain mean at bar n - 1 and then
' smooth recursively; CalcNATR does this on ranges taken as a percent of Close. CalcCHV measures
' the rate of change of a smoothed high-low range. CalcRVIOrig splits rolling standard deviations
' into up and down bars, CalcRVI averages it over High and Low, and CalcInertia smooths that
' result with CalcEPMA. Each public function returns an array sized like the input with zeros
' before its warm-up, or an empty array after passing an exception to ErrorLog.
Option Explicit On
Option Strict On

Imports ClassLibrary.mdlCommon
Imports System.Math
Partial Public Module mdlBusLogic

#Region " ATR(...) :: Gary Jenks' Average True Range "

    ' ! Names: CalcATR, GetDailyTR
    ' ! Called: mdlBL: CalcCE
    ' ! Calls:  None
    ' ! References: "New Trading Dimensions" Bill M. Williams, p. 222-227
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcATR(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        ' Seeds bar n - 1 with the mean of n ranges: bar 0's High minus Low, since it has no
        ' previous close, and the true ranges of bars 1 to n - 1. Later bars keep (n - 1)/n of the
        ' previous average and add 1/n of the new true range. Example with n = 3: ranges 2, 3 and
        ' 1 seed 2, and a true range of 5 then gives (4 + 5)/3 = 3.
        Try
            Dim arrTMP() As Single
            Dim aSum As Double
            Dim dTR As Single
            Dim i As Integer
            Dim idx As Integer

            dTR = Ticks(0).High - Ticks(0).Low
            aSum = dTR
            For i = 1 To n - 1
                dTR = GetDailyTR(Ticks(i).High, Ticks(i).Low, Ticks(i - 1).Close)
                aSum = aSum + dTR
            Next i
            ReDim arrTMP(Ticks.GetUpperBound(0))
            arrTMP(n - 1) = CType(aSum / n, Single)
            For idx = n To Ticks.GetUpperBound(0)
                dTR = GetDailyTR(Ticks(idx).High, Ticks(idx).Low, Ticks(idx - 1).Close)
                arrTMP(idx) = (arrTMP(idx - 1) * (n - 1) + dTR) / n
            Next idx
            CalcATR = arrTMP
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>
    ''' Takes the largest of High minus Low and the distances of High and Low from the previous
    ''' Close, so a gap counts. Example: previous close 50, high 53 and low 52 give max(1, 3, 2) =
    ''' 3. After an exception it returns the default 0.
    ''' </summary>
    Private Function GetDailyTR(ByVal CurrHigh As Single, ByVal CurrLow As Single, ByVal PrevClose As Single) As Single
        Try
            Dim hl As Single
            Dim hc As Single
            Dim lc As Single

            hl = CurrHigh - CurrLow
            hc = Abs(CurrHigh - PrevClose)
            lc = Abs(CurrLow - PrevClose)
            GetDailyTR = Max(hl, Max(hc, lc))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region " CHV(...) :: J. Chaikin's Volatility Indicator "

    ' ! Names: CalcCHV
    ' ! Called: None
    ' ! Calls: CalcEMA
    ' ! References: "The Technical Analysis Of Stocks & Commodities" Vol. 1 No. 1 Pg. 94
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcCHV(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        ' Smooths each bar's High minus Low with CalcEMA over n, then reports its rate of change
        ' from bar n on, so idx - 1 never falls below n - 1.
        Try
            Dim arrTMP(), arrTMP1(), arrTMP2() As Single
            Dim MaxT As Integer
            Dim i, idx As Integer

            MaxT = Ticks.GetUpperBound(0)
            ReDim arrTMP1(MaxT)
            For i = 0 To MaxT
                arrTMP1(i) = Ticks(i).High - Ticks(i).Low
            Next i
            arrTMP2 = CalcEMA(arrTMP1, n, -1, False, True)
            ReDim arrTMP(MaxT)
            For idx = n To MaxT
                ' Percent change of this bar's smoothed range against the previous bar's, divided by
                ' this bar's smoothed range. Example: 2.0 then 2.5 gives (2.5-2.0)/2.5*100 = 20. A
                ' zero range gives a Single infinity or NaN, not an exception.
                arrTMP(idx) = (arrTMP2(idx) - arrTMP2(idx - 1)) / arrTMP2(idx) * 100
            Next idx
            CalcCHV = arrTMP
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " Inertia... "

    ' ! Names: CalcInertia
    ' ! Called: None
    ' ! Calls: CalcEPMA, CalcRVI
    ' ! References: "New Trading Dimensions" Bill M. Williams, Pg. 180
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcInertia(ByVal Ticks() As TickData, ByVal n As Integer, ByVal nSD As Integer) As Single()
        ' Uses n both for CalcRVI and for the CalcEPMA that smooths its result, and passes nSD
        ' through unchanged.
        Try
            Dim arrRVI() As Single
            arrRVI = CalcRVI(Ticks, n, nSD)
            CalcInertia = CalcEPMA(arrRVI, n)
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " NATR(...) :: Gary Jenks' Normalized Average True Range "

    ' ! Names: CalcNATR, GetDailyTR
    ' ! Called: None
    ' ! Calls:  None
    ' ! References: "New Trading Dimensions" Bill M. Williams, p. 222-227
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcNATR(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        ' Follows CalcATR step for step, but divides each bar's range by that bar's Close and
        ' multiplies by 100. Example: a true range of 2 on a close of 50 counts as 4.
        Try
            Dim arrTMP() As Single
            Dim aSum As Double
            Dim dTR As Single
            Dim i As Integer
            Dim idx As Integer

            dTR = Ticks(0).High - Ticks(0).Low
            dTR = 100 * (dTR / Ticks(0).Close)
            aSum = dTR
            For i = 1 To n - 1
                dTR = GetDailyTR(Ticks(i).High, Ticks(i).Low, Ticks(i - 1).Close)
                dTR = 100 * (dTR / Ticks(i).Close)
                aSum = aSum + dTR
            Next i
            ReDim arrTMP(Ticks.GetUpperBound(0))
            arrTMP(n - 1) = CType(aSum / n, Single)
            For idx = n To Ticks.GetUpperBound(0)
                dTR = GetDailyTR(Ticks(idx).High, Ticks(idx).Low, Ticks(idx - 1).Close)
                dTR = 100 * (dTR / Ticks(idx).Close)
                arrTMP(idx) = (arrTMP(idx - 1) * (n - 1) + dTR) / n
            Next idx
            CalcNATR = arrTMP
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " RVI(...) :: J. Dorsey's Relative Volatility Index "
    ' ! Names: CalcRVI
    ' ! Called: CalcInertia
    ' ! Calls: CalcRVIOrig
    ' ! References: "Technical Indicators" Eng. Joes Vulcans
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcRVI(ByVal Ticks() As TickData, ByVal n As Integer, ByVal nSD As Integer) As Single()
        ' Averages the High-based and Low-based runs of CalcRVIOrig, starting at n + nSD - 2, the
        ' first bar those runs fill.
        Try
            Dim arrRVI(), arrH() As Single, arrL() As Single
            Dim Max, idx As Integer

            arrH = CalcRVIOrig(Ticks, n, nSD, eHLC.High)
            arrL = CalcRVIOrig(Ticks, n, nSD, eHLC.Low)
            ReDim arrRVI(Ticks.GetUpperBound(0))
            Max = Ticks.GetUpperBound(0)
            For idx = n + nSD - 2 To Max
                arrRVI(idx) = (arrH(idx) + arrL(idx)) / 2
            Next idx
            CalcRVI = arrRVI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ' ! Names: CalcRVIOrig()
    ' ! Called: CalcRVI
    ' ! Calls: StdDev
    ' ! References: "Stocks & Commodities" V.10:10 (420-427): J.Dorsey
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcRVIOrig(ByVal Ticks() As TickData, ByVal n As Integer, ByVal nSD As Integer, Optional ByVal HLC As eHLC = eHLC.Close) As Single()
        ' From bar nSD - 1, each bar gets the standard deviation of the chosen price over its
        ' nSD-bar window. It goes in the up array if that price rose from the previous bar and in
        ' the down array otherwise, so ties count as down. The first n entries of each array are
        ' averaged to seed bar n + nSD - 2, and later bars use CalcATR's (n - 1)/n smoothing. The
        ' output is 100 * up/(up + down); up 3 and down 1 give 75.
        Try
            Dim MaxT, idx, idx1, idx2 As Integer
            Dim avrgTP, avrgSD As Single
            Dim arrRVI(), arrCHTP(), arrCHST() As Single
            Dim sumTP, sumSD As Double
            Dim mySD, tmpSD As Single

            MaxT = Ticks.GetUpperBound(0)
            ReDim arrCHTP(MaxT)
            ReDim arrCHST(MaxT)
            ReDim arrRVI(MaxT)
            ' An nSD below 2 makes the first comparison read Ticks(-1), which throws and ends in
            ' an empty array.
            For idx = nSD - 1 To MaxT
                mySD = 0
                tmpSD = 0
                If Ticks(idx)(HLC) > Ticks(idx - 1)(HLC) Then
                    arrCHTP(idx) = StdDev(Ticks, idx - nSD + 1, idx, HLC)
                Else
                    arrCHST(idx) = StdDev(Ticks, idx - nSD + 1, idx, HLC)
                End If
            Next idx
            sumTP = 0
            sumSD = 0
            For idx1 = nSD - 1 To n + nSD - 2
                sumTP = sumTP + arrCHTP(idx1)
                sumSD = sumSD + arrCHST(idx1)
            Next idx1
            avrgTP = CType(sumTP / n, Single)
            avrgSD = CType(sumSD / n, Single)
            ' If both averages are zero, the Single division gives NaN rather than an exception.
            arrRVI(n + nSD - 2) = 100 * (avrgTP / (avrgTP + avrgSD))
            For idx2 = n + nSD - 1 To MaxT
                avrgSD = (avrgSD * (n - 1) + arrCHST(idx2)) / n
                avrgTP = (avrgTP * (n - 1) + arrCHTP(idx2)) / n
                arrRVI(idx2) = 100 * (avrgTP / (avrgTP + avrgSD))
            Next idx2
            CalcRVIOrig = arrRVI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " TR(...) :: J. Dorsey's True Range "

    ' ! Names: CalcTR, GetDailyTR
    ' ! Called: CalcWildVol
    ' ! Calls:  None
    ' ! References: "New Trading Dimensions" Bill M. Williams, p. 222-227
    ' ! File: mdlBusLogic.bas ! Finished: [  /  /     ] !

    Public Function CalcTR(ByVal Ticks() As TickData) As Single()
        ' Bar 0 stays zero because it has no previous close; every other bar gets GetDailyTR
        ' against the prior Close.
        Try
            Dim arrTMP() As Single
            Dim MaxT As Integer
            Dim i As Integer

            ReDim arrTMP(Ticks.GetUpperBound(0))
            For i = 1 To Ticks.GetUpperBound(0)
                arrTMP(i) = GetDailyTR(Ticks(i).High, Ticks(i).Low, Ticks(i - 1).Close)
            Next i
            CalcTR = arrTMP
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

End Module
