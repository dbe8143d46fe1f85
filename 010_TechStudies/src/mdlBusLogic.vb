' Builds fixed lists that pair enum members with description text: moving-average types, price
' fields, bands and several groups of indicators. Each Get function creates a new clsValDescPair
' array on every call, with entries in the order they are written, so a caller can reorder or
' change the result without affecting later calls. The lists draw on several enums: eStudies for
' moving averages, bands and the newer indicator groups, eTrendInds, eMomIndsOld, eVolumeInds and
' eVolIndsOld for the older groups, and eHLC for price fields. GetHLC is the only member that
' calls another one: it searches GetAllHLC's pairs to turn an eHLC value into its text.
Imports System.Drawing
Imports ClassLibrary
Imports ClassLibrary.mdlCommon

Partial Public Module mdlBusLogic

    ''' <summary>
    ''' Returns the widest moving-average list, 23 eStudies entries. It is the only list here that
    ''' includes MultMA, SMMA, VWMA and LAGUERRE, so any code that offers those choices must use
    ''' this function and not GetRegularMA or GetMAs.
    ''' </summary>
    Public Function GetAllMA() As clsValDescPair()
        ' Entry order is the array index order, so the first element is Simple and the last is
        ' Zero Lag. A caller that stores an index instead of the Value depends on this order, and
        ' inserting an entry shifts every later index.
        Return New clsValDescPair() {New clsValDescPair(eStudies.SMA, "Simple"), _
                                  New clsValDescPair(eStudies.WMA, "Weighted"), _
                                  New clsValDescPair(eStudies.EMA, "Exponential"), _
                                  New clsValDescPair(eStudies.MultMA, "Multiple MovAvgs"), _
                                  New clsValDescPair(eStudies.DEMA, "Double Exponential"), _
                                  New clsValDescPair(eStudies.TEMA, "Triple Exponential"), _
                                  New clsValDescPair(eStudies.T3, "T3"), _
                                  New clsValDescPair(eStudies.VIDYA, "Chande's VIDYA"), _
                                  New clsValDescPair(eStudies.AMA, "Adaptive"), _
                                  New clsValDescPair(eStudies.FRAMA, "Fractal Adaptive"), _
                                  New clsValDescPair(eStudies.MAMA, "MESA Adaptive"), _
                                  New clsValDescPair(eStudies.HMA, "Hull"), _
                                  New clsValDescPair(eStudies.WWMA, "Welles Wilder"), _
                                  New clsValDescPair(eStudies.EPMA, "End Point"), _
                                  New clsValDescPair(eStudies.ModfFRAMA, "Modified FRAMA"), _
                                  New clsValDescPair(eStudies.TRIMA, "Triangular"), _
                                  New clsValDescPair(eStudies.SWMA, "Sine Weighted"), _
                                  New clsValDescPair(eStudies.SMMA, "Smoothed"), _
                                  New clsValDescPair(eStudies.MMA, "Modified"), _
                                  New clsValDescPair(eStudies.REMA, "Regularised Exponential"), _
                                  New clsValDescPair(eStudies.VWMA, "Volume Weighted"), _
                                  New clsValDescPair(eStudies.LAGUERRE, "Laguerre Filter"), _
                                  New clsValDescPair(eStudies.ZeroLag, "Zero Lag")}
    End Function

    ''' <summary>
    ''' Returns 18 of the 23 entries from GetAllMA, in the same relative order, leaving out MultMA,
    ''' SMMA, VWMA, LAGUERRE and ZeroLag. The two lists are written separately, so adding a type to
    ''' GetAllMA does not add it here; each list must be edited on its own.
    ''' </summary>
    Public Function GetRegularMA() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eStudies.SMA, "Simple"), _
                                  New clsValDescPair(eStudies.WMA, "Weighted"), _
                                  New clsValDescPair(eStudies.EMA, "Exponential"), _
                                  New clsValDescPair(eStudies.DEMA, "Double Exponential"), _
                                  New clsValDescPair(eStudies.TEMA, "Triple Exponential"), _
                                  New clsValDescPair(eStudies.T3, "T3"), _
                                  New clsValDescPair(eStudies.VIDYA, "Chande's VIDYA"), _
                                  New clsValDescPair(eStudies.AMA, "Adaptive"), _
                                  New clsValDescPair(eStudies.FRAMA, "Fractal Adaptive"), _
                                  New clsValDescPair(eStudies.MAMA, "MESA Adaptive"), _
                                  New clsValDescPair(eStudies.HMA, "Hull"), _
                                  New clsValDescPair(eStudies.WWMA, "Welles Wilder"), _
                                  New clsValDescPair(eStudies.EPMA, "End Point"), _
                                  New clsValDescPair(eStudies.ModfFRAMA, "Modified FRAMA"), _
                                  New clsValDescPair(eStudies.TRIMA, "Triangular"), _
                                  New clsValDescPair(eStudies.SWMA, "Sine Weighted"), _
                                  New clsValDescPair(eStudies.MMA, "Modified"), _
                                  New clsValDescPair(eStudies.REMA, "Regularised Exponential")}
    End Function

    ''' <summary>
    ''' Returns a short list of seven basic averages in its own order: Triangular comes before End
    ''' Point and Welles Wilder. It includes ZeroLag, which GetRegularMA leaves out, so it is not a
    ''' subset of that list.
    ''' </summary>
    Public Function GetMAs() As clsValDescPair()

        Return New clsValDescPair() {New clsValDescPair(eStudies.SMA, "Simple"), _
                                  New clsValDescPair(eStudies.WMA, "Weighted"), _
                                  New clsValDescPair(eStudies.EMA, "Exponential"), _
                                  New clsValDescPair(eStudies.TRIMA, "Triangular"), _
                                  New clsValDescPair(eStudies.EPMA, "End Point"), _
                                  New clsValDescPair(eStudies.WWMA, "Welles Wilder"), _
                                  New clsValDescPair(eStudies.ZeroLag, "Zero Lag")}
    End Function

    ''' <summary>
    ''' Lists the seven price fields a study can read from each bar. Close comes first, so a caller
    ''' that selects index 0 by default gets Close, and Open comes last. The descriptions for
    ''' Median, Typical and Weighted spell out their formulas. For example, Typical with H=12, L=8,
    ''' C=10 gives (12+8+10)/3 = 10, and Weighted with the same bar gives (12+8+2*10)/4 = 10.
    ''' </summary>
    Public Function GetAllHLC() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eHLC.Close, "Close Price"), _
                                    New clsValDescPair(eHLC.High, "High Price"), _
                                    New clsValDescPair(eHLC.Low, "Low Price"), _
                                    New clsValDescPair(eHLC.Median, "Median [(H+L)/2]"), _
                                    New clsValDescPair(eHLC.Typical, "Typical [(H+L+C)/3]"), _
                                    New clsValDescPair(eHLC.Weighted, "Weighted [(H+L+2*C)/4]"), _
                                    New clsValDescPair(eHLC.Open, "Open Price")}
    End Function

    ''' <summary>
    ''' Looks up the description for an eHLC value by scanning the array from GetAllHLC. It returns
    ''' String.Empty when nothing matches or when an exception occurs, so callers cannot tell an
    ''' unknown value from a failed lookup by the result alone.
    ''' </summary>
    Public Function GetHLC(ByVal HLC As eHLC) As String
        ' Holds a fresh array from GetAllHLC. Each call to GetHLC builds all seven pairs again
        ' before searching them.
        Dim arrHLC As clsValDescPair()
        Dim HLCValDesc As clsValDescPair

        ' The Try block covers both building the list and converting each Value to eHLC. Any
        ' exception is handled in the Catch block below instead of reaching the caller.
        Try
            arrHLC = GetAllHLC()
            ' The search is linear and stops at the first match. With the seven distinct values
            ' listed, every eHLC member in the list matches exactly one entry.
            For Each HLCValDesc In arrHLC
                ' Value is converted back to eHLC before comparing. Example: GetHLC(eHLC.Typical)
                ' passes over Close, High, Low and Median, matches the fifth entry, and returns
                ' "Typical [(H+L+C)/3]".
                If HLC = CType(HLCValDesc.Value, eHLC) Then Return HLCValDesc.Description
            Next

        Catch e As Exception
            ' The exception is passed to ErrorLog from the imported common module and is not
            ' rethrown, so control falls through to the empty-string return.
            ErrorLog(e)
        End Try

        ' Reached when the loop ends without a match, for an eHLC value that is not in GetAllHLC,
        ' or after an exception.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns 19 eStudies entries that are drawn over price. Besides bands and channels, the list
    ''' includes Parabolic SAR, Darvas Boxes, Pivot Points, ZigZag and the Median, Typical and
    ''' Weighted price studies. Because these use the same eStudies enum as the moving-average
    ''' lists, one value can identify either kind of study.
    ''' </summary>
    Public Function GetAllBands() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eStudies.BollBand, "Bollinger Bands"), _
                                    New clsValDescPair(eStudies.PSAR, "Parabolic SAR"), _
                                    New clsValDescPair(eStudies.KeltnerOrg, "Keltner Original"), _
                                    New clsValDescPair(eStudies.KeltnerPop, "Keltner Popular"), _
                                    New clsValDescPair(eStudies.KirshBand, "Kirshenbaum Bands"), _
                                    New clsValDescPair(eStudies.MovAvgEnv, "Moving Average Envelopes"), _
                                    New clsValDescPair(eStudies.Darvas, "Darvas Boxes"), _
                                    New clsValDescPair(eStudies.Donchian, "Donchian Channel"), _
                                    New clsValDescPair(eStudies.ATRChannel, "ATR Channel"), _
                                    New clsValDescPair(eStudies.Stroller, "Stroller Bands"), _
                                    New clsValDescPair(eStudies.AccBands, "Accelerated Bands"), _
                                    New clsValDescPair(eStudies.ProjBands, "Projection Bands"), _
                                    New clsValDescPair(eStudies.StdErrBands, "Std Error Bands"), _
                                    New clsValDescPair(eStudies.TD_RP, "TomDemark Range Projections"), _
                                    New clsValDescPair(eStudies.PvPt, "Pivot Points"), _
                                    New clsValDescPair(eStudies.ZigZag, "ZigZag"), _
                                    New clsValDescPair(eStudies.MedPr, "Median Price"), _
                                    New clsValDescPair(eStudies.TypPr, "Typical Price"), _
                                    New clsValDescPair(eStudies.WCl, "Weighted Close")}
    End Function

    
    ''' <summary>
    ''' Returns 34 trend indicators keyed by eTrendInds, not eStudies. Values from this list
    ''' therefore cannot be compared directly with the eStudies values used by GetAllOthInds, even
    ''' where the descriptions match, such as ADX and MACD.
    ''' </summary>
    Public Function GetAllTrendInds() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eTrendInds.AvgDirIndex, "Average Directional Index"), _
                                    New clsValDescPair(eTrendInds.AvgDirIndexRating, "Average Directional Index Rating"), _
                                    New clsValDescPair(eTrendInds.AbsPriceOsc, "Absolute Price Oscillator"), _
                                    New clsValDescPair(eTrendInds.Aroon, "Aroon"), _
                                    New clsValDescPair(eTrendInds.AroonOsc, "Aroon Oscillator"), _
                                    New clsValDescPair(eTrendInds.AccSwingIndex, "Accumulation Swing Index"), _
                                    New clsValDescPair(eTrendInds.BollBandOsc, "Bollinger Bands Oscillator"), _
                                    New clsValDescPair(eTrendInds.BollBandWidth, "Bollinger Bandwidth"), _
                                    New clsValDescPair(eTrendInds.DisparityIndex, "Disparity Index"), _
                                    New clsValDescPair(eTrendInds.DetrndPrOsc, "Detrended Price Oscillator"), _
                                    New clsValDescPair(eTrendInds.FisherTran, "Fisher Transform"), _
                                    New clsValDescPair(eTrendInds.FisherTranInv, "Fisher Transform Inverse"), _
                                    New clsValDescPair(eTrendInds.ForecastOsc, "Forecast Oscillator"), _
                                    New clsValDescPair(eTrendInds.GopaRangeIndex, "Gopalakarishnan Range Index"), _
                                    New clsValDescPair(eTrendInds.KnowSureThing, "Know Sure Thing"), _
                                    New clsValDescPair(eTrendInds.LinearReg, "Linear Regression"), _
                                    New clsValDescPair(eTrendInds.MACD, "Moving Average Convergence/Divergence"), _
                                    New clsValDescPair(eTrendInds.MovAvgOsc, "Moving Average Oscillator"), _
                                    New clsValDescPair(eTrendInds.MassIndex, "Mass Index"), _
                                    New clsValDescPair(eTrendInds.DirIndMinus, "Directional Indicator (-DI)"), _
                                    New clsValDescPair(eTrendInds.DirMovMinus, "Directional Movement (-DM)"), _
                                    New clsValDescPair(eTrendInds.PolFracEff, "Polarized Fractal Efficiency"), _
                                    New clsValDescPair(eTrendInds.DirIndPlus, "Directional Indicator (+DI)"), _
                                    New clsValDescPair(eTrendInds.DirMovPlus, "Directional Movement (+DM)"), _
                                    New clsValDescPair(eTrendInds.PercPrOsc, "Percentage Price Oscillator"), _
                                    New clsValDescPair(eTrendInds.QStickInd, "Qstick indicator"), _
                                    New clsValDescPair(eTrendInds.RAVITrndInd, "RAVI TrendIndicator"), _
                                    New clsValDescPair(eTrendInds.RangeInd, "Range Indicator"), _
                                    New clsValDescPair(eTrendInds.RSqdCorCoeff, "R-Squared Correlation Coeficient"), _
                                    New clsValDescPair(eTrendInds.RndWalkIndex, "Random Walk Index"), _
                                    New clsValDescPair(eTrendInds.SwingIndex, "Swing Index"), _
                                    New clsValDescPair(eTrendInds.TrndIntIndex, "Trend Intensity Index"), _
                                    New clsValDescPair(eTrendInds.PrActInd, "Price Action Indicator"), _
                                    New clsValDescPair(eTrendInds.TrndScore, "Trend Score")}
    End Function

    ''' <summary>
    ''' Returns 25 momentum indicators keyed by eMomIndsOld. Several descriptions here, such as
    ''' "Commodity Channel Index", "TRIX" and "Williams %R", also appear in the eStudies-based lists
    ''' below with different enum values. A selection must therefore be mapped back through its
    ''' Value and the list it came from, not through its text.
    ''' </summary>
    Public Function GetAllMomIndsOld() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eMomIndsOld.ComChIndex, "Commodity Channel Index"), _
                                    New clsValDescPair(eMomIndsOld.ChandeMomOsc, "Chande Momentum Oscillator"), _
                                    New clsValDescPair(eMomIndsOld.CandleCodeInd, "CandleCode Indicator"), _
                                    New clsValDescPair(eMomIndsOld.ComSelIndex, "Commodity Selection Index"), _
                                    New clsValDescPair(eMomIndsOld.DynMomIndex, "Dynamic Momentum Index"), _
                                    New clsValDescPair(eMomIndsOld.DirMomIndex, "Directional Movement Index"), _
                                    New clsValDescPair(eMomIndsOld.BlauDSS, "Blau's Double Smoothed Stochastic"), _
                                    New clsValDescPair(eMomIndsOld.HerPayIndex, "Herrick Payoff Index"), _
                                    New clsValDescPair(eMomIndsOld.KairiInd, "Kairi Indicator"), _
                                    New clsValDescPair(eMomIndsOld.ChaikinMFIndex, "Chaikin Money Flow"), _
                                    New clsValDescPair(eMomIndsOld.MonFloIndex, "Money Flow Index"), _
                                    New clsValDescPair(eMomIndsOld.Mom, "Momentum (price-prevPrice)"), _
                                    New clsValDescPair(eMomIndsOld.PriceROC, "Price ROC"), _
                                    New clsValDescPair(eMomIndsOld.RelMomIndex, "Relative Momentum Index"), _
                                    New clsValDescPair(eMomIndsOld.RelStrIndex, "Relative Strength Index"), _
                                    New clsValDescPair(eMomIndsOld.StoOscFast, "Stochastic Oscillator Fast"), _
                                    New clsValDescPair(eMomIndsOld.StoOscSlow, "Stochastic Oscillator Slow"), _
                                    New clsValDescPair(eMomIndsOld.StoOsc, "Stochastic Oscillator"), _
                                    New clsValDescPair(eMomIndsOld.StoMomIndex, "Stochastic Momentum Index"), _
                                    New clsValDescPair(eMomIndsOld.StoRSI, "Stochastic RSI"), _
                                    New clsValDescPair(eMomIndsOld.TRIX, "TRIX"), _
                                    New clsValDescPair(eMomIndsOld.TSI, "True Strength Index"), _
                                    New clsValDescPair(eMomIndsOld.WillR, "Williams %R"), _
                                    New clsValDescPair(eMomIndsOld.UltOsc, "Ultimate Oscillator"), _
                                    New clsValDescPair(eMomIndsOld.BalOfPow, "Balance of Power")}
    End Function

    ''' <summary>
    ''' Returns 18 volume-based indicators keyed by eVolumeInds. "Chaikin Money Flow" appears here,
    ''' in GetAllMomIndsOld and in GetAllOscInds, each time under a different enum member.
    ''' </summary>
    Public Function GetAllVolumeInds() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eVolumeInds.AccDistLine, "Accumulation/Distribution Line"), _
                                    New clsValDescPair(eVolumeInds.ChaikinMF, "Chaikin Money Flow"), _
                                    New clsValDescPair(eVolumeInds.DemIndex, "Demand Index"), _
                                    New clsValDescPair(eVolumeInds.ElderForceIndex, "Elder Force Index"), _
                                    New clsValDescPair(eVolumeInds.EaseOfMov, "Ease Of Movement"), _
                                    New clsValDescPair(eVolumeInds.ElderRAY, "Elder RAY"), _
                                    New clsValDescPair(eVolumeInds.KlingerVolOsc, "Klinger Volume Oscillator"), _
                                    New clsValDescPair(eVolumeInds.MktFacIndex, "Market Facilitation Index"), _
                                    New clsValDescPair(eVolumeInds.NegVolIndex, "Negative Volume Index"), _
                                    New clsValDescPair(eVolumeInds.OnBalVal, "On Balance Volume"), _
                                    New clsValDescPair(eVolumeInds.PosVolIndex, "Positive Volume Index"), _
                                    New clsValDescPair(eVolumeInds.PrVolRank, "Price Volume Rank"), _
                                    New clsValDescPair(eVolumeInds.PrVolTrend, "Price Volume Trend"), _
                                    New clsValDescPair(eVolumeInds.TradeVolIndex, "Trade Volume Index"), _
                                    New clsValDescPair(eVolumeInds.VolAccum, "Volume Accumulation"), _
                                    New clsValDescPair(eVolumeInds.VolOsc, "Volume Oscillator"), _
                                    New clsValDescPair(eVolumeInds.VolROC, "Volume Rate Of Change"), _
                                    New clsValDescPair(eVolumeInds.WilliamAccDist, "Williams Accumulation/Distribution")}
    End Function

    ''' <summary>
    ''' Returns nine entries keyed by eVolIndsOld. The descriptions name volatility and range
    ''' measures such as Average True Range and Ulcer Index. The newer GetAllVolInds uses eStudies
    ''' members for some of the same descriptions.
    ''' </summary>
    Public Function GetAllVolIndsOld() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eVolIndsOld.AvgTruRange, "Average True Range"), _
                                     New clsValDescPair(eVolIndsOld.ChaikinVolInd, "Chaikin Volatility Indicator"), _
                                     New clsValDescPair(eVolIndsOld.InertiaInd, "Inertia Indicator"), _
                                     New clsValDescPair(eVolIndsOld.NormAvgTR, "Normalized Average True Range"), _
                                     New clsValDescPair(eVolIndsOld.RelVolIndex, "Relative Volatility Index"), _
                                     New clsValDescPair(eVolIndsOld.TruRange, "True Range"), _
                                     New clsValDescPair(eVolIndsOld.ChanExit, "Chandelier Exit"), _
                                     New clsValDescPair(eVolIndsOld.PrettyGoodOsc, "Pretty Good Oscillator"), _
                                     New clsValDescPair(eVolIndsOld.UlcerIndex, "Ulcer Index")}
    End Function

    ''' <summary>
    ''' Returns six momentum studies keyed by eStudies. Each description also appears in
    ''' GetAllMomIndsOld or GetAllTrendInds, so the enum type, not the text, tells the old and new
    ''' groups apart.
    ''' </summary>
    Public Function GetAllMomInds() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eStudies.CCI, "Commodity Channel Index"), _
                                    New clsValDescPair(eStudies.CopInd, "Coppock Indicators"), _
                                    New clsValDescPair(eStudies.DeMarkInd, "Demark Indicators"), _
                                    New clsValDescPair(eStudies.KST, "Know Sure Thing"), _
                                    New clsValDescPair(eStudies.ROC, "Price ROC"), _
                                    New clsValDescPair(eStudies.TRIX, "TRIX")}
    End Function

    ''' <summary>
    ''' Returns seven eStudies entries for overbought and oversold readings, including three RSI
    ''' variants: Cutler, standard and smoothed. StocF and StocS carry the same descriptions as the
    ''' eMomIndsOld fast and slow stochastic entries.
    ''' </summary>
    Public Function GetAllOBOSInds() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eStudies.RSICutler, "Cutler RSI"), _
                                    New clsValDescPair(eStudies.RMI, "Relative Momentum Index"), _
                                    New clsValDescPair(eStudies.RSI, "Relative Strength Index"), _
                                    New clsValDescPair(eStudies.RSISmooth, "Smooth RSI"), _
                                    New clsValDescPair(eStudies.StocF, "Stochastic Oscillator Fast"), _
                                    New clsValDescPair(eStudies.StocS, "Stochastic Oscillator Slow"), _
                                    New clsValDescPair(eStudies.WillR, "Williams %R")}
    End Function

    ''' <summary>
    ''' Returns four eStudies oscillators. eStudies.Aroon is described here as "Aroon Oscillator",
    ''' while GetAllTrendInds has separate eTrendInds members for Aroon and Aroon Oscillator, so the
    ''' same text maps to different members in the two lists.
    ''' </summary>
    Public Function GetAllOscInds() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eStudies.Aroon, "Aroon Oscillator"), _
                                    New clsValDescPair(eStudies.CMF, "Chaikin Money Flow"), _
                                    New clsValDescPair(eStudies.CMO, "Chande Momentum Oscillator"), _
                                    New clsValDescPair(eStudies.MFI, "Money Flow Index")}
    End Function

    ''' <summary>
    ''' Returns four eStudies volatility studies. Only ATR and CVI have descriptions that also
    ''' appear in GetAllVolIndsOld; the Notis and Wilders entries appear only here.
    ''' </summary>
    Public Function GetAllVolInds() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eStudies.ATR, "Average True Range"), _
                                    New clsValDescPair(eStudies.CVI, "Chaikin Volatility Indicator"), _
                                    New clsValDescPair(eStudies.NVol, "Notis Volatality"), _
                                    New clsValDescPair(eStudies.WildVol, "Wilders Volatality")}
    End Function

    ''' <summary>
    ''' Returns five eStudies entries that fit none of the other groups. Three of them are trend or
    ''' volume measures: ADX, ADXR and MACD are also listed under eTrendInds, and OBV is listed
    ''' under eVolumeInds. The MACD Histogram entry appears only here.
    ''' </summary>
    Public Function GetAllOthInds() As clsValDescPair()
        Return New clsValDescPair() {New clsValDescPair(eStudies.ADX, "Average Directional Index (ADX)"), _
                                    New clsValDescPair(eStudies.ADXR, "Average Directional Index Rating"), _
                                    New clsValDescPair(eStudies.MACD, "Moving Average Convergence/Divergence"), _
                                    New clsValDescPair(eStudies.MACDh, "MACD Histogram"), _
                                    New clsValDescPair(eStudies.OBV, "On Balance Volume")}
    End Function


End Module
