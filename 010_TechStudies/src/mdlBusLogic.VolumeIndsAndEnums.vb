' Builds price-volume indicator series from an array of TickData bars and declares the enums that
' name studies and price fields. Each Calc function sizes its result to the input's upper bound.
' It fills the result from a start index (0, 1, n, n-1 or a base bar) onward and leaves earlier
' slots at zero, so the results line up index for index with the bars. Each function catches any
' exception, passes it to ErrorLog and returns an empty array, so callers should check the length
' before indexing. CalcUI relies on the Single overload of CalcMovSum, and CalcVA reads the median
' through TickData's eHLC-indexed default property.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

Imports ClassLibrary

Partial Public Module mdlBusLogic


    ''' <summary>
    ''' Ranks each bar against the previous one: 1 is a higher close on higher volume, 2 a higher
    ''' close on lower volume, 3 a lower close on lower volume and 4 a lower close on higher volume.
    ''' Bar 0 keeps 0, as does any bar whose close or volume equals the previous bar's. Example: a
    ''' close of 10 then 10.5, on volume of 800 then 600, gives 2.
    ''' </summary>
    Public Function CalcPVRank(ByVal Ticks() As TickData) As Integer()
        Try
            Dim PVRank() As Integer
            ReDim PVRank(Ticks.GetUpperBound(0))
            For i As Integer = 1 To Ticks.GetUpperBound(0)
                If Ticks(i).Close > Ticks(i - 1).Close AndAlso Ticks(i).Vol > Ticks(i - 1).Vol Then
                    PVRank(i) = 1
                ElseIf Ticks(i).Close > Ticks(i - 1).Close AndAlso Ticks(i).Vol < Ticks(i - 1).Vol Then
                    PVRank(i) = 2
                ElseIf Ticks(i).Close < Ticks(i - 1).Close AndAlso Ticks(i).Vol < Ticks(i - 1).Vol Then
                    PVRank(i) = 3
                ElseIf Ticks(i).Close < Ticks(i - 1).Close AndAlso Ticks(i).Vol > Ticks(i - 1).Vol Then
                    PVRank(i) = 4
                End If
            Next
            Return PVRank
        Catch ex As Exception
            ErrorLog(ex)
            Return New Integer() {}
        End Try
    End Function
    ''' <summary>
    ''' Keeps a running total of each bar's volume scaled by the fractional change in its close from
    ''' the previous bar; bar 0 stays 0. Example: volume 1000 with the close going from 10 to 10.5
    ''' adds 1000*0.5/10 = 50. CLng rounds each increment to a whole number before it is added, so
    ''' fractions never accumulate.
    ''' </summary>
    Public Function CalcPVT(ByVal Ticks() As TickData) As Long()
        Try
            Dim PVT As Long = 0
            Dim arrPVT() As Long
            ReDim arrPVT(Ticks.GetUpperBound(0))
            For i As Integer = 1 To Ticks.GetUpperBound(0)
                PVT += CLng(CType(Ticks(i).Vol, Single) * (Ticks(i).Close - Ticks(i - 1).Close) / _
                                Ticks(i - 1).Close)
                arrPVT(i) = PVT
            Next
            Return arrPVT
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function
    ''' <summary>
    ''' Keeps a running volume total that adds a bar's volume when its close rises by more than MTV
    ''' over the previous close and subtracts it otherwise. Flat bars and a rise exactly equal to
    ''' MTV also subtract. Example with MTV 0.25: a rise of 0.3 adds the volume, while a rise of
    ''' 0.25 or 0.1 subtracts it.
    ''' </summary>
    Public Function CalcTVI(ByVal Ticks() As TickData, ByVal MTV As Single) As Long()
        Try
            Dim TVI As Long = 0
            Dim arrTVI() As Long
            ReDim arrTVI(Ticks.GetUpperBound(0))
            For i As Integer = 1 To Ticks.GetUpperBound(0)
                If Ticks(i).Close - Ticks(i - 1).Close > MTV Then
                    TVI += Ticks(i).Vol
                Else
                    TVI -= Ticks(i).Vol
                End If
                arrTVI(i) = TVI
            Next
            Return arrTVI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function
    ''' <summary>
    ''' Keeps a running sum of close minus median, (high+low)/2, times volume, so closes in the
    ''' upper half of the range add volume and closes in the lower half remove it. Example: high 12,
    ''' low 10, close 11.5 and volume 200 add 0.5*200 = 100.
    ''' </summary>
    Public Function CalcVA(ByVal Ticks() As TickData) As Long()
        Try
            Dim VA As Long = 0
            Dim arrVA() As Long
            ReDim arrVA(Ticks.GetUpperBound(0))
            For i As Integer = 1 To Ticks.GetUpperBound(0)
                VA = VA + CLng((Ticks(i).Close - Ticks(i)(eHLC.Median)) * Ticks(i).Vol)
                arrVA(i) = VA
            Next
            Return arrVA
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function
    ''' <summary>
    ''' Copies the volumes into a Long array so CalcEMA can smooth them twice, with periods n1 and
    ''' n2. It then reports the gap between the two averages as a percentage of the n1 average.
    ''' Example: averages of 1100 and 1000 give 100/1100*100 ≈ 9.09.
    ''' </summary>
    Public Function CalcVO(ByVal Ticks() As TickData, ByVal n1 As Integer, ByVal n2 As Integer) As Single()
        Try
            Dim intLen As Integer = Ticks.GetUpperBound(0)
            Dim VolArr(intLen) As Long
            For i As Integer = 0 To intLen
                VolArr(i) = Ticks(i).Vol
            Next
            Dim arrVolEMA1() As Long = CalcEMA(VolArr, n1, -1, False, True)
            Dim arrVolEMA2() As Long = CalcEMA(VolArr, n2, -1, False, True)
            Dim VO(Ticks.GetUpperBound(0)) As Single
            ' Output starts at n2-1, and every slot before that stays 0.
            For i As Integer = (n2 - 1) To intLen
                VO(i) = CType(((CType(arrVolEMA1(i) - arrVolEMA2(i), Double) / arrVolEMA1(i)) * 100), Single)
            Next
            Return VO
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Gives the percentage change of each bar's volume against the bar n positions earlier,
    ''' rounded to a whole number. Example: with n 5, a volume of 150 against 100 five bars back
    ''' gives 50. Slots 0 to n-1 stay 0.
    ''' </summary>
    Public Function CalcVolROC(ByVal Ticks() As TickData, ByVal n As Integer) As Long()
        Try
            Dim ROC(Ticks.GetUpperBound(0)) As Long
            For i As Integer = n To Ticks.GetUpperBound(0)
                ROC(i) = CLng((CType(Ticks(i).Vol, Double) / CType(Ticks(i - n).Vol, Double) - 1) * 100)
            Next
            Return ROC
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function
    ''' <summary>
    ''' On an up close it adds the close minus the lower of this bar's low and the previous close.
    ''' On a down close it adds the close minus the higher of this bar's high and the previous
    ''' close, which is never positive. An unchanged close adds nothing but still records the total.
    ''' Example: previous close 10, low 9.8 and close 10.4 add 0.6.
    ''' </summary>
    Public Function CalcWAD(ByVal Ticks() As TickData) As Single()
        Try
            Dim WAD As Single = 0
            Dim arrWAD() As Single
            ReDim arrWAD(Ticks.GetUpperBound(0))
            For i As Integer = 1 To Ticks.GetUpperBound(0)
                If Ticks(i).Close > Ticks(i - 1).Close Then
                    WAD += Ticks(i).Close - Math.Min(Ticks(i).Low, Ticks(i - 1).Close)
                ElseIf Ticks(i).Close < Ticks(i - 1).Close Then
                    WAD += Ticks(i).Close - Math.Max(Ticks(i).High, Ticks(i - 1).Close)
                End If
                arrWAD(i) = WAD
            Next
            Return arrWAD
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>
    ''' Gives each bar's open-to-close move divided by its high-low range, starting at bar 0 because
    ''' no previous bar is needed. Example: open 10, close 11, high 12 and low 9 give 1/3. The
    ''' result lies between -1 and 1 whenever the open and close sit inside the range.
    ''' </summary>
    Public Function CalcBOP(ByVal Ticks() As TickData) As Single()
        Try
            Dim DailyBOP() As Single
            ReDim DailyBOP(Ticks.GetUpperBound(0))
            For i As Integer = 0 To Ticks.GetUpperBound(0)
                DailyBOP(i) = (Ticks(i).Close - Ticks(i).Open) / (Ticks(i).High - Ticks(i).Low)
            Next
            Return DailyBOP
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    Public Function CalcUI(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            Dim intLen As Integer = Ticks.GetUpperBound(0)

            Dim PctDD(intLen) As Single
            Dim UI(intLen) As Single
            ' The running peak is seeded from bar 0, so PctDD(0) stays 0.
            Dim MaxClose As Single = Ticks(0).Close

            For i As Integer = 1 To intLen
                MaxClose = Math.Max(MaxClose, Ticks(i).Close)
                ' Gives the squared percentage drawdown from the highest close so far. Example: a
                ' peak of 100 and a close of 95 give (-5)^2 = 25.
                PctDD(i) = CType(Math.Pow(((Ticks(i).Close / MaxClose) - 1) * 100, 2), Single)
            Next

            Dim MovSum() As Single = CalcMovSum(PctDD, n)
            ' Takes the square root of the mean of the last n squared drawdowns; slots before n-1
            ' stay 0 because the moving sum only starts there.
            For i As Integer = (n - 1) To intLen
                UI(i) = CType(Math.Sqrt(MovSum(i) / n), Single)
            Next

            Return UI
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Uses the same sliding window as the Single overload below, applied to closing prices.
    ''' </summary>
    Private Function CalcMovSum(ByVal Ticks() As TickData, ByVal n As Integer) As Single()
        Try
            Dim sum As Single = 0
            For i As Integer = 0 To n - 1
                sum += Ticks(i).Close
            Next
            Dim MovSum() As Single
            ReDim MovSum(Ticks.GetUpperBound(0))
            MovSum(n - 1) = sum

            For i As Integer = n To Ticks.GetUpperBound(0)
                MovSum(i) = MovSum(i - 1) + (Ticks(i).Close - Ticks(i - n).Close)
            Next

            Return MovSum
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Seeds the sum of the first n values at index n-1, then slides the window by adding the
    ''' entering value and subtracting the leaving one. Example: n 3 over 1, 2, 3, 4 gives 6 at
    ''' index 2 and 6+4-1 = 9 at index 3. With fewer than n values the index error is logged and an
    ''' empty array comes back.
    ''' </summary>
    Private Function CalcMovSum(ByVal aTicks() As Single, ByVal n As Integer) As Single()
        Try
            Dim sum As Single = 0
            For i As Integer = 0 To n - 1
                sum += aTicks(i)
            Next
            Dim MovSum() As Single
            ReDim MovSum(aTicks.GetUpperBound(0))
            MovSum(n - 1) = sum

            For i As Integer = n To aTicks.GetUpperBound(0)
                MovSum(i) = MovSum(i - 1) + (aTicks(i) - aTicks(i - n))
            Next

            Return MovSum
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
    ''' <summary>
    ''' Seeds with the sum of indices 1 through n, skipping index 0, and stores it at index n. Each
    ''' later slot keeps (n-1)/n of the previous one and adds the new value. Example: n 14, previous
    ''' 140 and new value 12 give 130+12 = 142. Slots before n stay 0.
    ''' </summary>
    Public Function CalcSum(ByVal aTicks() As Single, ByVal n As Integer) As Single()
        Try
            Dim sum As Single = 0
            For i As Integer = 1 To n
                sum += aTicks(i)
            Next
            Dim SumArr() As Single
            ReDim SumArr(aTicks.GetUpperBound(0))
            SumArr(n) = sum

            For i As Integer = n + 1 To aTicks.GetUpperBound(0)
                SumArr(i) = (SumArr(i - 1) * (n - 1) / n) + aTicks(i)
            Next
            Return SumArr
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>
    ''' Expresses each close as a percentage change from a base bar. With the default midnight date
    ''' the base is bar 0; otherwise it is the first bar dated on or after dtBase. Example: a base
    ''' close of 50 and a later close of 55 give 10.
    ''' </summary>
    Public Function CalcNormPr(ByVal Ticks() As TickData, Optional ByVal dtBase As Date = #12:00:00 AM#) As Single()
        Try
            Dim intLen As Integer = Ticks.GetUpperBound(0)
            Dim I As Integer

            Dim BaseIndex As Integer = -1

            If dtBase = #12:00:00 AM# Then
                BaseIndex = 0
            Else
                For I = 0 To intLen
                    If Ticks(I).dt >= dtBase Then
                        BaseIndex = I
                        Exit For
                    End If
                Next I
            End If

            ' No bar reached dtBase, so there is no base and the result is empty.
            If BaseIndex = -1 Then
                Return New Single() {}
            End If

            Dim Px() As Single
            ReDim Px(intLen)
            For I = BaseIndex To intLen
                Px(I) = (Ticks(I).Close / Ticks(BaseIndex).Close - 1) * 100
            Next I

            Return Px

        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

    ''' <summary>
    ''' Scans bars iStart through iEnd inclusive and hands back the highest high and lowest low
    ''' through the ByRef arguments. If the range runs past the array, the exception is logged and
    ''' the arguments keep what the scan had reached.
    ''' </summary>
    Private Sub GetHighLow(ByVal Ticks() As TickData, ByVal iStart As Integer, _
                       ByVal iEnd As Integer, ByRef sngHigh As Single, _
                       ByRef sngLow As Single)
        Try
            Dim I As Integer
            sngHigh = Ticks(iStart).High
            sngLow = Ticks(iStart).Low
            For I = iStart + 1 To iEnd
                If Ticks(I).High > sngHigh Then _
                    sngHigh = Ticks(I).High
                If Ticks(I).Low < sngLow Then _
                    sngLow = Ticks(I).Low
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This enum and the next three number their members from 1, so 0 matches none of their
    ''' members.
    ''' </summary>
    Public Enum eVolIndsOld
        AvgTruRange = 1
        ChaikinVolInd = 2
        InertiaInd = 3
        NormAvgTR = 4
        RelVolIndex = 5
        TruRange = 6
        ChanExit = 7
        PrettyGoodOsc = 8
        UlcerIndex = 9
    End Enum
    Public Enum eMomIndsOld
        ComChIndex = 1
        ChandeMomOsc = 2
        CandleCodeInd = 3
        ComSelIndex = 4
        DynMomIndex = 5
        DirMomIndex = 6
        BlauDSS = 7
        HerPayIndex = 8
        KairiInd = 9
        ChaikinMFIndex = 10
        MonFloIndex = 11
        Mom = 12
        PriceROC = 13
        RelMomIndex = 14
        RelStrIndex = 15
        StoOscFast = 16
        StoOscSlow = 17
        StoOsc = 18
        StoMomIndex = 19
        StoRSI = 20
        TRIX = 21
        TSI = 22
        WillR = 23
        UltOsc = 24
        BalOfPow = 25
    End Enum
    Public Enum eTrendInds As Short
        AvgDirIndex = 1
        AvgDirIndexRating = 2
        AbsPriceOsc = 3
        Aroon = 4
        AroonOsc = 5
        AccSwingIndex = 6
        BollBandOsc = 7
        BollBandWidth = 8
        DisparityIndex = 9
        DetrndPrOsc = 10
        FisherTran = 11
        FisherTranInv = 12
        ForecastOsc = 13
        GopaRangeIndex = 14
        KnowSureThing = 15
        LinearReg = 16
        MACD = 17
        MovAvgOsc = 18
        MassIndex = 19
        DirIndMinus = 20
        DirMovMinus = 21
        PolFracEff = 22
        DirIndPlus = 23
        DirMovPlus = 24
        PercPrOsc = 25
        QStickInd = 26
        RAVITrndInd = 27
        RangeInd = 28
        RSqdCorCoeff = 29
        RndWalkIndex = 30
        SwingIndex = 31
        TrndIntIndex = 32
        PrActInd = 33
        TrndScore = 34
    End Enum
    Public Enum eVolumeInds As Short
        AccDistLine = 1
        ChaikinMF = 2
        DemIndex = 3
        ElderForceIndex = 4
        EaseOfMov = 5
        ElderRAY = 6
        KlingerVolOsc = 7
        MktFacIndex = 8
        NegVolIndex = 9
        OnBalVal = 10
        PosVolIndex = 11
        PrVolRank = 12
        PrVolTrend = 13
        TradeVolIndex = 14
        VolAccum = 15
        VolOsc = 16
        VolROC = 17
        WilliamAccDist = 18
    End Enum

    ''' <summary>
    ''' Selects which stored field or derived price TickData's default Value property returns.
    ''' </summary>
    Public Enum eHLC As Short
        None = -1
        Close = 1
        High = 2
        Low = 3
        Median = 4
        Typical = 5
        Weighted = 6
        Range = 7
        Open = 8
        Average = 9
        Volume = 10
    End Enum

    ''' <summary>
    ''' Unknown is 0, and the other members fall in separate numbered blocks. On_Balance_Volume
    ''' takes the same value as OBV, so the two names compare equal.
    ''' </summary>
    Public Enum eStudies As Short
        SMA = 1
        WMA = 2
        EMA = 3
        DEMA = 4
        TEMA = 5
        T3 = 6
        VIDYA = 7
        AMA = 8
        FRAMA = 9
        MAMA = 10
        HMA = 11
        WWMA = 12
        EPMA = 13
        ModfFRAMA = 14 ' Modified Fractal Adaptive Moving Average
        TRIMA = 15
        SWMA = 16
        SMMA = 17
        MMA = 18
        REMA = 19
        EVWMA = 20
        VWMA = 21
        LAGUERRE = 22
        INDADJ = 23 'Industry Adjusted
        INDWTD = 24 'Industry Weighted
        ZeroLag = 25

        MultMA = 41

        BollBand = 51
        PSAR = 52
        Ichimoku = 53
        KeltnerOrg = 54 ' Original
        KeltnerPop = 55 ' Popular
        KirshBand = 56
        MovAvgEnv = 57
        Darvas = 58
        Donchian = 59
        ATRChannel = 60
        Stroller = 61
        AccBands = 62
        ProjBands = 63
        StdErrBands = 64
        TD_RP = 65
        PvPt = 66
        ZigZag = 67

        MedPr = 68
        TypPr = 69
        WCl = 70

        CCI = 101
        CopInd = 102
        DeMarkInd = 103
        KST = 104
        ROC = 105
        TRIX = 106

        RSICutler = 151
        RMI = 152
        RSI = 153
        RSISmooth = 154
        StocF = 155
        StocS = 156
        WillR = 157

        Aroon = 201
        CMF = 202
        CMO = 203
        MFI = 204

        ATR = 251
        CVI = 252
        NVol = 253
        WildVol = 254

        ADX = 301
        ADXR = 302
        MACD = 303
        MACDh = 304
        OBV = 305
        On_Balance_Volume = OBV

        ' Studies that xCharts' forms test for but no picker offers and nothing calculates.
        VAM = 401
        PriceAndVolume = 402
        Volume_By_Price = 403
        Unknown = 0
    End Enum

End Module
