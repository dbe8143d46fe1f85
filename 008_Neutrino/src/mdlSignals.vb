Imports TechStudies.mdlStruct
Imports xCharts.mdlCommon
Imports TechStudies.mdlBusLogic
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom.mdlPivotPointSignal
Imports GalneVex.Custom

''' <summary>
''' Each check treats the highest index of its array as the newest bar and looks back from there.
''' Any exception inside a check is logged with ErrorLog and the check then returns False, so False
''' can mean the condition did not hold or that the data was too short or malformed.
''' </summary>
Public Module mdlSignals
#Region "Main Functions"
    '*****************************************************************************
    '* Procedure Name   : ChkSignal
    '*
    '* Description      : This identifies occurance of Signals specified by the
    '*                    user
    '*                    If an invalid Algo type is passed then the routine will
    '*                    return false
    '* Parameters       : stAD   As AlgoDefn    - Contains the definition of the
    '*                                            Signal
    '*                    Ticks() As TickData   - Array containing prices in a
    '*                                            chronological order
    '*                                            Chart is drawn based on this
    '*                                            array
    '*                    stInd   As Indicator   - Structure with the Indicator
    '*                                            information that is to be checked
    '*                                            for the signal
    '*                    stInd1   As Indicator   - Structure with the Indicator
    '*                                            information that is to be checked
    '*                                            for the signal
    '*****************************************************************************
    Public Function ChkSignal(ByVal stAD As AlgoDefn, _
                              ByVal Ticks() As TickData, _
                              ByVal stInd As Indicator, _
                              ByVal stInd1 As Indicator) As Boolean
        ' Every rule reduces to one Boolean. An AlgoID that matches no Case falls out of the
        ' Select and reaches the final Return False. Any exception does the same after it has been
        ' logged.
        Try
            Dim nBars As Integer
            ' An empty n array gives a bar count of zero, which most checks treat as the latest
            ' bar only. Cases that read n(0) or n(1) directly still need those entries, and when
            ' they are absent the read fails into the Catch.
            If stAD.n.Length = 0 Then
                nBars = 0
            Else
                ' CInt rounds a fractional value to the nearest whole number and sends halves to
                ' the even neighbour, so 2.5 becomes 2 and 3.5 becomes 4.
                nBars = CInt(stAD.n(0))
            End If
            ' Select Case runs only the first Case whose value matches. Members of different enum
            ' types listed here may share an underlying value, and then the earlier Case decides
            ' while a later one with the same value is never reached.
            Select Case stAD.AlgoID
                'Signals not based on any Indicator
                Case AlgoTypes.eAlgoTypeCopt.PRICECOABV, AlgoTypes.eAlgoTypePopt.PRICECOABV
                    ' Price rules compare the chosen HLC price with stInd.DrawInd.Data at the same
                    ' index, so that series must have the same length and alignment as Ticks.
                    Return PriceCOfromAbv(Ticks, stInd.DrawInd.Data, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypeCopt.PRICECOBLW, AlgoTypes.eAlgoTypePopt.PRICECOBLW
                    Return PriceCOfromBlw(Ticks, stInd.DrawInd.Data, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypeCopt.PRICERISING
                    Return PriceBeenRising(Ticks, nBars, stAD.HLC)
                Case AlgoTypes.eAlgoTypeCopt.PRICEFALLING
                    Return PriceBeenFalling(Ticks, nBars, stAD.HLC)
                Case AlgoTypes.eAlgoTypeCopt.INDRISING
                    ' Indicator rules read DrawInd.Data. The checks index that series from its own
                    ' upper bound, so its length does not have to match Ticks.
                    Return BeenRising(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypeCopt.INDFALLING
                    Return BeenFalling(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypeCopt.PRICEISCDINDIR
                    ' This rule asks for a turn whose newest bar is exactly nBars back from the
                    ' latest. A turn anywhere else in the last nBars bars does not count.
                    Return PriceChgdDir(Ticks, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypeCopt.INDISCDINDIR
                    Return ChgdDir(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePopt.PRICECOABVINANY
                    ' The InAny rules treat nBars as a window. The crossing may end on any of the
                    ' latest nBars bars, and nBars 0 gives False.
                    Return PriceCOfromAbvInAny(Ticks, stInd.DrawInd.Data, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypePopt.PRICECOBLWINANY
                    Return PriceCOfromBlwInAny(Ticks, stInd.DrawInd.Data, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypePopt.PRICEBEENABVMA
                    Return PriceBeenAbvMA(Ticks, stInd.DrawInd.Data, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypePopt.PRICEBEENBLWMA
                    Return PriceBeenBlwMA(Ticks, stInd.DrawInd.Data, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypePopt.PRICETURNEDUP
                    Return PriceTurnedUp(Ticks, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypePopt.PRICETURNEDDN
                    Return PriceTurnedDn(Ticks, stAD.HLC, nBars)
                Case AlgoTypes.eAlgoTypePopt.INDTURNEDUP
                    Return TurnedUp(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePopt.INDTURNEDDN
                    Return TurnedDn(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePopt.PRICEABVMABY
                    ' For the By and Within rules, n(0) is the percentage, not a bar count. No bar
                    ' offset is passed, so only the latest bar is tested.
                    Return PriceAbvMABy(Ticks, stInd.DrawInd.Data, stAD.n(0), stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.PRICEBLWMABY
                    Return PriceBlwMABy(Ticks, stInd.DrawInd.Data, stAD.n(0), stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.PRICEABVMAWITHIN
                    Return PriceAbvMAWithin(Ticks, stInd.DrawInd.Data, stAD.n(0), stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.PRICEBLWMAWITHIN
                    Return PriceBlwMAWithin(Ticks, stInd.DrawInd.Data, stAD.n(0), stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.PRICEHGRTHANPREV
                    ' nBars is how many earlier bars the latest price must beat. The indicator
                    ' versions below use nBars as a single distance back instead.
                    Return PriceHgrThanPrev(Ticks, nBars, stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.PRICELWRTHANPREV
                    Return PriceLwrThanPrev(Ticks, nBars, stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.INDHGRTHANPREV
                    Return HgrThanPrev(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePopt.INDLWRTHANPREV
                    Return LwrThanPrev(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePopt.PRICEHGRBY
                    ' The Hgr and Lwr By rules use nBars (from n(0)) as the look-back distance and
                    ' n(1) as the percentage, so n needs at least two entries here.
                    Return PriceHgrBy(Ticks, nBars, stAD.n(1), stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.PRICELWRBY
                    Return PriceLwrBy(Ticks, nBars, stAD.n(1), stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.INDHGRBY
                    Return HgrBy(stInd.DrawInd.Data, nBars, stAD.n(1), stAD.HLC)
                Case AlgoTypes.eAlgoTypePopt.INDLWRBY
                    Return LwrBy(stInd.DrawInd.Data, nBars, stAD.n(1), stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1COABV, AlgoTypes.eAlgoTypePoptMA2.IND2COABV 'MA1 crosses MA2 from above
                    ' The first series is the one that must move across; the second is the
                    ' reference line. Swapping the arguments changes which series has to fall or
                    ' rise.
                    Return COfromAbv(stInd.DrawInd.Data, stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1COBLW, AlgoTypes.eAlgoTypePoptMA2.IND2COBLW
                    Return COfromBlw(stInd.DrawInd.Data, stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1HASBEENRISING
                    Return BeenRising(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1HASBEENFALLING
                    Return BeenFalling(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2HASBEENRISING
                    Return BeenRising(stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2HASBEENFALLING
                    Return BeenFalling(stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1CHGDDIR
                    Return ChgdDir(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2CHGDDIR
                    Return ChgdDir(stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1COABVINANY, AlgoTypes.eAlgoTypePoptMA2.IND2COABVINANY
                    Return COfromAbvInAny(stInd.DrawInd.Data, stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1COBLWINANY, AlgoTypes.eAlgoTypePoptMA2.IND2COBLWINANY
                    Return COfromBlwInAny(stInd.DrawInd.Data, stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1BEENABVMA, AlgoTypes.eAlgoTypePoptMA2.IND2BEENABVMA
                    Return BeenAbvMA(stInd.DrawInd.Data, stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1BEENBLWMA, AlgoTypes.eAlgoTypePoptMA2.IND2BEENBLWMA
                    Return BeenBlwMA(stInd.DrawInd.Data, stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1TURNEDUP
                    Return TurnedUp(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1TURNEDDN
                    Return TurnedDn(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2TURNEDUP
                    Return TurnedUp(stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2TURNEDDN
                    Return TurnedDn(stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1ABVMA2BY, AlgoTypes.eAlgoTypePoptMA2.IND2ABVMA1BY
                    Return MA1AbvMA2By(stInd.DrawInd.Data, stInd1.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypePoptMA1.IND1BLWMA2BY, AlgoTypes.eAlgoTypePoptMA2.IND2BLWMA1BY
                    Return MA1BlwMA2By(stInd.DrawInd.Data, stInd1.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypePoptMA1.IND1ABVMA2WITHIN, AlgoTypes.eAlgoTypePoptMA2.IND2ABVMA1WITHIN
                    Return MA1AbvMA2Within(stInd.DrawInd.Data, stInd1.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypePoptMA1.IND1BLWMA2WITHIN, AlgoTypes.eAlgoTypePoptMA2.IND2BLWMA1WITHIN
                    Return MA1BlwMA2Within(stInd.DrawInd.Data, stInd1.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypePoptMA1.IND1HGRTHANPREV
                    Return HgrThanPrev(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1LWRTHANPREV
                    Return LwrThanPrev(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2HGRTHANPREV
                    Return HgrThanPrev(stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2LWRTHANPREV
                    Return LwrThanPrev(stInd1.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1HGRBY
                    Return HgrBy(stInd.DrawInd.Data, nBars, stAD.n(1), stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptMA1.IND1LWRBY
                    Return LwrBy(stInd.DrawInd.Data, nBars, stAD.n(1), stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2HGRBY
                    Return HgrBy(stInd1.DrawInd.Data, nBars, stAD.n(1), stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptMA2.IND2LWRBY
                    Return LwrBy(stInd1.DrawInd.Data, nBars, stAD.n(1), stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.BBANDABVUPPER
                    ' Band rules read the two-dimensional DrawInds.Data, not DrawInd.Data. Each
                    ' band check picks its columns from the width of the second dimension.
                    Return PriceAbvUpperBand(Ticks, stInd.DrawInds.Data, stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.BBANDCROSSABVUPPER, AlgoTypes.eAlgoTypePoptBBand.IND1COABVINANY
                    Return PriceCrossedAbvUpperBand(Ticks, stInd.DrawInds.Data, stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.BBANDCROSSBLWUPPER
                    Return PriceCrossedBlwUpperBand(Ticks, stInd.DrawInds.Data, stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.BBANDBLWLOWER
                    Return PriceBlwLowerBand(Ticks, stInd.DrawInds.Data, stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.BBANDCROSSABVLOWER
                    Return PriceCrossedAbvLowerBand(Ticks, stInd.DrawInds.Data, stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.BBANDCROSSBLWLOWER, AlgoTypes.eAlgoTypePoptBBand.IND1COBLWINANY
                    Return PriceCrossedBlwLowerBand(Ticks, stInd.DrawInds.Data, stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.BBANDCROSSABVMIDDLE
                    Return PriceCrossedAbvMiddleBand(Ticks, stInd.DrawInds.Data, stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.BBANDCROSSBLWMIDDLE
                    Return PriceCrossedBlwMiddleBand(Ticks, stInd.DrawInds.Data, stAD.HLC)
                Case AlgoTypes.eAlgoTypePoptBBand.IND1BEENRISING
                    Return BandBeenRising(stInd.DrawInds.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptBBand.IND1BEENFALLING
                    Return BandBeenFalling(stInd.DrawInds.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptBBand.IND1CHGDDIR
                    Return BandChgdDir(stInd.DrawInds.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptBBand.IND1TURNEDUP
                    Return BandTurnedUp(stInd.DrawInds.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptBBand.IND1TURNEDDN
                    Return BandTurnedDn(stInd.DrawInds.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1COABV, AlgoTypes.eAlgoTypeIIntFor2.IND2COABV, AlgoTypes.eAlgoTypePoptOsc.IND1COABV
                    ' Oscillator rules compare the indicator with its own signal average DrawMA,
                    ' so stInd1 plays no part in these cases.
                    Return COfromAbv(stInd.DrawInd.Data, stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1COBLW, AlgoTypes.eAlgoTypeIIntFor2.IND2COBLW, AlgoTypes.eAlgoTypePoptOsc.IND1COBLW
                    Return COfromBlw(stInd.DrawInd.Data, stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1ENTEROB
                    ' n(0) is the zone threshold. The zone checks look only at the latest one or
                    ' two values and take no bar offset.
                    Return IndEnteringOBZone(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1ISOB
                    Return IndInOBZone(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1EXITOB
                    Return IndExitingOBZone(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1ENTEROS
                    Return IndEnteringOSZone(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1ISOS
                    Return IndInOSZone(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1EXITOS
                    Return IndExitingOSZone(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1HASBEENRISING, AlgoTypes.eAlgoTypePoptOsc.IND1HASBEENRISING
                    Return BeenRising(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1HASBEENFALLING, AlgoTypes.eAlgoTypePoptOsc.IND1HASBEENFALLING
                    Return BeenFalling(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptOsc.MA1HASBEENRISING
                    ' The MA1 rules on an oscillator test its signal average DrawMA on its own.
                    Return BeenRising(stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptOsc.MA1HASBEENFALLING
                    Return BeenFalling(stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1CHGDDIR, AlgoTypes.eAlgoTypePoptOsc.IND1CHGDDIR
                    Return ChgdDir(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptOsc.MA1CHGDDIR
                    Return ChgdDir(stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1COABVINANY, AlgoTypes.eAlgoTypePoptOsc.IND1COABVINANY
                    Return COfromAbvInAny(stInd.DrawInd.Data, stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1COBLWINANY, AlgoTypes.eAlgoTypePoptOsc.IND1COBLWINANY
                    Return COfromBlwInAny(stInd.DrawInd.Data, stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1BEENABVMA, AlgoTypes.eAlgoTypePoptOsc.IND1BEENABVMA
                    Return BeenAbvMA(stInd.DrawInd.Data, stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1BEENBLWMA, AlgoTypes.eAlgoTypePoptOsc.IND1BEENBLWMA
                    Return BeenBlwMA(stInd.DrawInd.Data, stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1TURNEDUP, AlgoTypes.eAlgoTypePoptOsc.IND1TURNEDUP
                    Return TurnedUp(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1TURNEDDN, AlgoTypes.eAlgoTypePoptOsc.IND1TURNEDDN
                    Return TurnedDn(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptOsc.MA1TURNEDUP
                    Return TurnedUp(stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptOsc.MA1TURNEDDN
                    Return TurnedDn(stInd.DrawMA.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1ABVMA2BY, AlgoTypes.eAlgoTypePoptOsc.IND1ABVMA2BY
                    Return MA1AbvMA2By(stInd.DrawInd.Data, stInd.DrawMA.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1BLWMA2BY, AlgoTypes.eAlgoTypePoptOsc.IND1BLWMA2BY
                    Return MA1BlwMA2By(stInd.DrawInd.Data, stInd.DrawMA.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1ABVMA2WITHIN, AlgoTypes.eAlgoTypePoptOsc.IND1ABVMA2WITHIN
                    Return MA1AbvMA2Within(stInd.DrawInd.Data, stInd.DrawMA.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1BLWMA2WITHIN, AlgoTypes.eAlgoTypePoptOsc.IND1BLWMA2WITHIN
                    Return MA1BlwMA2Within(stInd.DrawInd.Data, stInd.DrawMA.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1CROSSTLFROMABV
                    ' n(0) is the trigger line level, compared across the last two indicator
                    ' values.
                    Return IndCrossTLfromAbv(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1A.IND1CROSSTLFROMBLW
                    Return IndCrossTLfromBlw(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypePoptOsc.IND1HGRTHANPREV, AlgoTypes.eAlgoTypeIIntFor1A.IND1HGRTHANPREV
                    Return HgrThanPrev(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypePoptOsc.IND1LWRTHANPREV, AlgoTypes.eAlgoTypeIIntFor1A.IND1LWRTHANPREV
                    Return LwrThanPrev(stInd.DrawInd.Data, nBars)
                Case AlgoTypes.eAlgoTypeIIntFor1P.IND1ISBTWN
                    ' n(0) is the lower bound and n(1) the upper bound. Both ends are inclusive.
                    Return IndIsBtwn(stInd.DrawInd.Data, stAD.n(0), stAD.n(1))
                Case AlgoTypes.eAlgoTypeIIntFor1P.IND1ISABV
                    Return IndIsAbv(stInd.DrawInd.Data, stAD.n(0))
                Case AlgoTypes.eAlgoTypeIIntFor1P.IND1ISBLW
                    Return IndIsBlw(stInd.DrawInd.Data, stAD.n(0))
            End Select
        Catch oExcp As Exception
            ' ErrorLog does not rethrow here, so the caller receives False rather than an
            ' exception.
            ErrorLog(oExcp)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Evaluates the pivot-level rules for one pivot watch entry. It reads n(0) without first
    ''' checking that n has entries, so an empty n throws, is logged, and gives False.
    ''' </summary>
    Public Function ChkBrkOut(ByVal stAD As AlgoDefn, _
                              ByVal Ticks() As TickData, _
                              ByVal stPP As PivotWatchDet) As Boolean
        Try
            ' The same n(0) is the bar count for the crossing rules and the percentage for the By
            ' and Within rules. Those rules are called without an offset, so they test the latest
            ' bar.
            Dim nBars As Integer = CInt(stAD.n(0))
            ' PPS and ROC members share one Case per rule, so both enum families run the same
            ' test. Any AlgoID not listed reaches Return False.
            Select Case stAD.AlgoID
                Case AlgoTypes.eAlgoTypePoptPPS.PRICECOPRSABV, AlgoTypes.eAlgoTypePoptROC.PRICECOPRSABV
                    ' stAD.PP selects which level of stPP is compared. That level is a single
                    ' value applied to every bar that is tested.
                    Return PriceCO_PRSFromAbv(Ticks, stPP, stAD.PP, nBars)
                Case AlgoTypes.eAlgoTypePoptPPS.PRICECOPRSBLW, AlgoTypes.eAlgoTypePoptROC.PRICECOPRSBLW
                    Return PriceCO_PRSFromBlw(Ticks, stPP, stAD.PP, nBars)
                Case AlgoTypes.eAlgoTypePoptPPS.PRICECOPRSABVINANY, AlgoTypes.eAlgoTypePoptROC.PRICECOPRSABVINANY
                    Return PriceCO_PRSFromAbvInAny(Ticks, stPP, stAD.PP, nBars)
                Case AlgoTypes.eAlgoTypePoptPPS.PRICECOPRSBLWINANY, AlgoTypes.eAlgoTypePoptROC.PRICECOPRSBLWINANY
                    Return PriceCO_PRSFromBlwInAny(Ticks, stPP, stAD.PP, nBars)
                Case AlgoTypes.eAlgoTypePoptPPS.PRICEABVPRSBY, AlgoTypes.eAlgoTypePoptROC.PRICEABVPRSBY
                    Return PriceAbvPRSBy(Ticks, stPP, stAD.PP, stAD.n(0))
                Case AlgoTypes.eAlgoTypePoptPPS.PRICEBLWPRSBY, AlgoTypes.eAlgoTypePoptROC.PRICEBLWPRSBY
                    Return PriceBlwPRSBy(Ticks, stPP, stAD.PP, stAD.n(0))
                Case AlgoTypes.eAlgoTypePoptPPS.PRICEABVPRSWITHIN, AlgoTypes.eAlgoTypePoptROC.PRICEABVPRSWITHIN
                    Return PriceAbvPRSWithin(Ticks, stPP, stAD.PP, stAD.n(0))
                Case AlgoTypes.eAlgoTypePoptPPS.PRICEBLWPRSWITHIN, AlgoTypes.eAlgoTypePoptROC.PRICEBLWPRSWITHIN
                    Return PriceBlwPRSWithin(Ticks, stPP, stAD.PP, stAD.n(0))
            End Select
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
        Return False
    End Function
#End Region

#Region "Price Signal"
    '*****************************************************************************
    '* Procedure Name   : PriceCOfromAbv
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            PriceCOfromAbv() should check
    '*                                            for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether Price has crossed MA from
    '*                    above
    '*****************************************************************************
    Public Function PriceCOfromAbv(ByVal Ticks() As TickData, _
                                   ByVal aMA() As Single, _
                                   Optional ByVal HLC As eHLC = eHLC.Close, _
                                   Optional ByVal nBars As Integer = 0) As Boolean
        ' True when the price fell into the crossing bar, was strictly above the MA on the bar
        ' before, and is strictly below it on the crossing bar. The crossing bar is nBars back
        ' from the latest, so nBars 0 tests the last two bars.
        Try
            Dim Idx As Integer
            ' aMA is read with the Ticks index, so both arrays must start at the same bar and line
            ' up bar for bar. With fewer than nBars + 2 bars, Idx - 1 is negative and the read
            ' throws; the Catch logs it and the function returns False.
            Idx = Ticks.GetUpperBound(0) - nBars
            ' A price equal to the MA on either bar is not a crossing. Example: prices 105 then 98
            ' against MA 100 then 99 give True, while 100 then 98 against MA 100 gives False. When
            ' the test fails the function ends without a Return, and a Boolean function then
            ' returns False.
            If (Ticks(Idx - 1).Value(HLC) > Ticks(Idx).Value(HLC) AndAlso _
                            Ticks(Idx - 1).Value(HLC) > aMA(Idx - 1) AndAlso _
                            Ticks(Idx).Value(HLC) < aMA(Idx)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCOfromBlw
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            PriceCOfromBlw() should check
    '*                                            for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether Price has crossed MA from
    '*                    below
    '*****************************************************************************
    Public Function PriceCOfromBlw(ByVal Ticks() As TickData, _
                                   ByVal aMA() As Single, _
                                   Optional ByVal HLC As eHLC = eHLC.Close, _
                                   Optional ByVal nBars As Integer = 0) As Boolean
        ' Mirror of PriceCOfromAbv. The price must have risen into the crossing bar, from strictly
        ' below the MA on the bar before to strictly above it.
        Try
            Dim Idx As Integer
            ' Same rules as PriceCOfromAbv: Ticks and aMA share indices, and at least nBars + 2
            ' bars are needed.
            Idx = Ticks.GetUpperBound(0) - nBars
            If (Ticks(Idx - 1).Value(HLC) < Ticks(Idx).Value(HLC) AndAlso _
                            Ticks(Idx - 1).Value(HLC) < aMA(Idx - 1) AndAlso _
                            Ticks(Idx).Value(HLC) > aMA(Idx)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceBeenRising
    '* Arguments        :
    '*      Input       : nBars     As Integer   - Days for which G to be
    '*                                            checked
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price has been
    '*                    increasing for the specified period
    '*****************************************************************************
    Public Function PriceBeenRising(ByVal Ticks() As TickData, _
                                    ByVal nBars As Integer, _
                                    Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' Checks nBars consecutive steps ending at the latest bar, so it needs nBars + 1 bars.
        ' Equal prices count as rising. With nBars 0 or less the loop does not run and the result
        ' is True.
        Try
            Dim nIdxLast As Integer
            Dim bRising As Boolean
            nIdxLast = Ticks.GetUpperBound(0)
            bRising = True
            For i = 1 To nBars
                ' Step i compares bar last - i + 1 with bar last - i. Example with nBars 3 and
                ' closes 10, 11, 11, 12: 12 ≥ 11, 11 ≥ 11 and 11 ≥ 10 all hold, so the result is
                ' True.
                bRising = Ticks(nIdxLast - i + 1).Value(HLC) >= Ticks(nIdxLast - i).Value(HLC)
                ' Stops at the first falling step, because later steps cannot change the result.
                If Not bRising Then Return bRising
            Next
            Return bRising
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceBeenFalling
    '* Arguments        :
    '*      Input       : HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer   - Days for which G to be
    '*                                            checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price has been
    '*                    decreasing for the specified period
    '*****************************************************************************
    Public Function PriceBeenFalling(ByVal Ticks() As TickData, _
                                     ByVal nBars As Integer, _
                                     Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' Mirror of PriceBeenRising. Each of the nBars steps must be level or lower, and nBars 0
        ' or less gives True.
        Try
            Dim nIdxLast As Integer
            Dim bFalling As Boolean
            nIdxLast = Ticks.GetUpperBound(0)
            bFalling = True
            For nIdx = 1 To nBars
                ' Example with nBars 2 and closes 20, 19, 19: 19 ≤ 19 and 19 ≤ 20 both hold, so
                ' True. One higher bar in the window makes it False.
                bFalling = Ticks(nIdxLast - nIdx + 1).Value(HLC) <= Ticks(nIdxLast - nIdx).Value(HLC)
                If Not bFalling Then Return bFalling
            Next
            Return bFalling
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BeenRising
    '* Arguments        :
    '*      Input       : nBars     As Integer   - Days for which G to be
    '*                                            checked
    '*                    aMA()     As Single   - Array containing the Moving
    '*                                            Average values                                       checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the MA grew for the
    '*                    specified period
    '*****************************************************************************
    Public Function BeenRising(ByVal aMA() As Single, _
                               ByVal nBars As Integer) As Boolean
        ' Same rule as PriceBeenRising on a plain series: nBars non-decreasing steps ending at the
        ' last element, with ties allowed. nBars 0 or less gives True, and fewer than nBars + 1
        ' values are logged and give False.
        Try
            Dim nIdxLast As Integer
            Dim bRising As Boolean
            nIdxLast = aMA.GetUpperBound(0)
            bRising = True
            For nIdx = 1 To nBars
                bRising = aMA(nIdxLast - nIdx + 1) >= aMA(nIdxLast - nIdx)
                If Not bRising Then Return bRising
            Next
            Return bRising
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BeenFalling
    '* Arguments        :
    '*      Input       : nBars     As Integer   - Days for which G to be
    '*                                            checked
    '*                    aMA()     As Single   - Array containing the Moving
    '*                                            Average values                                       checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the MA average has been
    '*                    declining for the specified period
    '*****************************************************************************
    Public Function BeenFalling(ByVal aMA() As Single, _
                                ByVal nBars As Integer) As Boolean
        ' Mirror of BeenRising. Each step must be level or lower, ties allowed, and nBars 0 or
        ' less gives True.
        Try
            Dim nIdxLast As Integer
            Dim bFalling As Boolean
            nIdxLast = aMA.GetUpperBound(0)
            bFalling = True
            For nIdx = 1 To nBars
                bFalling = aMA(nIdxLast - nIdx + 1) <= aMA(nIdxLast - nIdx)
                If Not bFalling Then Return bFalling
            Next
            Return bFalling
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCOfromAbvInAny
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer  - Days for which G to be
    '*                                            checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price has crossed MA
    '*                    from above in any of the days in Yes
    '*****************************************************************************
    Public Function PriceCOfromAbvInAny(ByVal Ticks() As TickData, _
                                        ByVal aMA() As Single, _
                                        Optional ByVal HLC As eHLC = eHLC.Close, _
                                        Optional ByVal nBars As Integer = 0) As Boolean
        ' Tries the single-bar crossing at offsets 0 through nBars - 1, so nBars 3 covers
        ' crossings ending on the latest bar or on either of the two before it. nBars 0 or less
        ' tests nothing and returns False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            For nIdx = 1 To nBars
                ' PriceCOfromAbv catches its own errors. An offset that runs past the start of the
                ' data is therefore logged and treated as no crossing while the loop carries on,
                ' so a short series can log one error per offset.
                If PriceCOfromAbv(Ticks, aMA, HLC, nIdx - 1) Then Return True
            Next
            Return False
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCOfromBlwInAny
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer  - Days for which G to be
    '*                                            checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price has crossed MA
    '*                    from below in any of the days in Yes
    '*****************************************************************************
    Public Function PriceCOfromBlwInAny(ByVal Ticks() As TickData, _
                                        ByVal aMA() As Single, _
                                        Optional ByVal HLC As eHLC = eHLC.Close, _
                                        Optional ByVal nBars As Integer = 0) As Boolean
        ' Same offsets as PriceCOfromAbvInAny, 0 through nBars - 1, using the crossing from below.
        ' nBars 0 or less returns False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            For nIdx = 1 To nBars
                If PriceCOfromBlw(Ticks, aMA, HLC, nIdx - 1) Then Return True
            Next
            Return False
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceBeenAbvMA
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer  - Days for which G to be
    '*                                            checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This functions checks whether the Price has been
    '*                    above the MA for the past nBars days
    '*****************************************************************************
    Public Function PriceBeenAbvMA(ByVal Ticks() As TickData, _
                                   ByVal aMA() As Single, _
                                   Optional ByVal HLC As eHLC = eHLC.Close, _
                                   Optional ByVal nBars As Integer = 0) As Boolean
        ' Tests the latest nBars bars, from the last back to last - nBars + 1, and fails on the
        ' first bar whose price is strictly below the MA. A price equal to the MA still counts as
        ' above. nBars 0 or less gives True.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            For nIdx = 1 To nBars
                ' The MA is read at the same index as the price, so the two arrays must line up
                ' bar for bar.
                If Ticks(nIdxLast - nIdx + 1).Value(HLC) < aMA(nIdxLast - nIdx + 1) Then Return False
            Next
            Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceBeenBlwMA
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer  - Days for which G to be
    '*                                            checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This functions checks whether the Price has been
    '*                    below the MA for the past nBars days
    '*****************************************************************************
    Public Function PriceBeenBlwMA(ByVal Ticks() As TickData, _
                                   ByVal aMA() As Single, _
                                   Optional ByVal HLC As eHLC = eHLC.Close, _
                                   Optional ByVal nBars As Integer = 0) As Boolean
        ' Mirror of PriceBeenAbvMA. It fails on the first price strictly above the MA, and
        ' equality counts as below. nBars 0 or less gives True.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            For nIdx = 1 To nBars
                If Ticks(nIdxLast - nIdx + 1).Value(HLC) > aMA(nIdxLast - nIdx + 1) Then Return False
            Next
            Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceTurnedUp
    '* Arguments        :
    '*      Input       : HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer   - moving average period
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price has ticked up in
    '*                    the last ( nBars ) periods
    '*****************************************************************************
    Public Function PriceTurnedUp(ByVal Ticks() As TickData, _
                                  Optional ByVal HLC As eHLC = eHLC.Close, _
                                  Optional ByVal nBars As Integer = 0) As Boolean
        ' A turn up is a strict V over three bars: the middle bar is lower than the bar before it
        ' and the bar after it. The newest of the three is nBars back from the latest bar.
        ' Example: 12, 10, 11 is a turn up; 12, 10, 10 is not.
        Try
            Dim Idx As Integer
            ' Needs at least nBars + 3 bars. With fewer, Idx - 2 is negative, the read throws, and
            ' the Catch makes the result False.
            Idx = Ticks.GetUpperBound(0) - nBars
            If (Ticks(Idx).Value(HLC) > Ticks(Idx - 1).Value(HLC) AndAlso _
                            Ticks(Idx - 1).Value(HLC) < Ticks(Idx - 2).Value(HLC)) Then _
                            Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceTurnedDn
    '* Arguments        :
    '*      Input       : HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer   - moving average period
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price has ticked down in
    '*                    the last ( nBars ) periods
    '*****************************************************************************
    Public Function PriceTurnedDn(ByVal Ticks() As TickData, _
                                  Optional ByVal HLC As eHLC = eHLC.Close, _
                                  Optional ByVal nBars As Integer = 0) As Boolean
        ' A turn down is a strict inverted V: the middle bar is higher than both neighbours.
        ' Example: 10, 12, 11 is a turn down; 10, 12, 12 is not. It needs nBars + 3 bars.
        Try
            Dim Idx As Integer
            Idx = Ticks.GetUpperBound(0) - nBars
            If (Ticks(Idx).Value(HLC) < Ticks(Idx - 1).Value(HLC) AndAlso _
                            Ticks(Idx - 1).Value(HLC) > Ticks(Idx - 2).Value(HLC)) Then _
                            Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : TurnedUp
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            TurnedUp() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* Description      : This function checks whether the MA has ticked up
    '*                    nBars before the current bar
    '*****************************************************************************
    Public Function TurnedUp(ByVal aMA() As Single, _
                             Optional ByVal nBars As Integer = 0) As Boolean
        ' Same strict V test as PriceTurnedUp on a plain series, with the newest point nBars
        ' before the last element. It needs nBars + 3 values.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA.GetUpperBound(0) - nBars
            If (aMA(nIdxLast) > aMA(nIdxLast - 1) AndAlso _
                            aMA(nIdxLast - 1) < aMA(nIdxLast - 2)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : TurnedDn
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            TurnedDn() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* Description      : This function checks whether the MA has ticked down
    '*                    nBars before the current bar
    '*****************************************************************************
    Public Function TurnedDn(ByVal aMA() As Single, _
                             Optional ByVal nBars As Integer = 0) As Boolean
        ' Same strict inverted V test as PriceTurnedDn on a plain series. It needs nBars + 3
        ' values.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA.GetUpperBound(0) - nBars
            If (aMA(nIdxLast) < aMA(nIdxLast - 1) AndAlso _
                            aMA(nIdxLast - 1) > aMA(nIdxLast - 2)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceChgdDir
    '* Arguments        :
    '*      Input       : HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            PriceChgdDir() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* Description      : This function checks whether the Price has ticked up
    '*                    or down nBars before the current bar
    '*****************************************************************************
    Public Function PriceChgdDir(ByVal Ticks() As TickData, _
                                 Optional ByVal HLC As eHLC = eHLC.Close, _
                                 Optional ByVal nBars As Integer = 0) As Boolean
        Try
            ' Both checks catch their own errors and return False, so this is True only when one
            ' of them actually finds a turn. OrElse skips the down test once a turn up is found.
            Return PriceTurnedUp(Ticks, HLC, nBars) OrElse PriceTurnedDn(Ticks, HLC, nBars)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : ChgdDir
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            ChgdDir() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* Description      : This function checks whether the MA has ticked up
    '*                    or down nBars before the current bar
    '*****************************************************************************
    Public Function ChgdDir(ByVal aMA() As Single, _
                            Optional ByVal nBars As Integer = 0) As Boolean
        Try
            ' Or evaluates both tests, unlike the OrElse in PriceChgdDir. Both read the same three
            ' values, so the outcome is the same either way.
            Return TurnedUp(aMA, nBars) Or TurnedDn(aMA, nBars)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceTurnedUpInLast
    '* Arguments        :
    '*      Input       : nBars     As Integer   - moving average period
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price has turned up in
    '*                    any of the last nBars periods
    '*****************************************************************************
    Public Function PriceTurnedUpInLast(ByVal Ticks() As TickData, _
                                        Optional ByVal HLC As eHLC = eHLC.Close, _
                                        Optional ByVal nBars As Integer = 0) As Boolean
        ' Tries the turn-up test at offsets 0 through nBars - 1. When none matches, or nBars is 0
        ' or less, the loop ends without a Return and the function gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            For nIdx = 1 To nBars
                If PriceTurnedUp(Ticks, HLC, nIdx - 1) Then Return True
            Next
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceTurnedDnInLast
    '* Arguments        :
    '*      Input       : nBars     As Integer    - moving average period
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price has turned down in
    '*                    any of the last nBars periods
    '*****************************************************************************
    Public Function PriceTurnedDnInLast(ByVal Ticks() As TickData, _
                                        Optional ByVal HLC As eHLC = eHLC.Close, _
                                        Optional ByVal nBars As Integer = 0) As Boolean
        ' Tries the turn-down test at offsets 0 through nBars - 1. When none matches, or nBars is
        ' 0 or less, the result is False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            For nIdx = 1 To nBars
                If PriceTurnedDn(Ticks, HLC, nIdx - 1) Then Return True
            Next
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : TurnedUpInLast
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - moving average period
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the MA has ticked up in
    '*                    the last ( nBars ) periods
    '*****************************************************************************
    Public Function TurnedUpInLast(ByVal aMA() As Single, _
                                   Optional ByVal nBars As Integer = 0) As Boolean
        ' Turn-up test on a plain series at offsets 0 through nBars - 1. It falls through to False
        ' when nothing matches.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA.GetUpperBound(0)
            For nIdx = 1 To nBars
                If TurnedUp(aMA, nIdx - 1) Then Return True
            Next
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : TurnedDnInLast
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - moving average period
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the MA has turned down in
    '*                    the last ( nBars ) periods
    '*****************************************************************************
    Public Function TurnedDnInLast(ByVal aMA() As Single, _
                                   Optional ByVal nBars As Integer = 0) As Boolean
        ' Turn-down test on a plain series at offsets 0 through nBars - 1. It falls through to
        ' False when nothing matches.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA.GetUpperBound(0)
            For nIdx = 1 To nBars
                If TurnedDn(aMA, nIdx - 1) Then Return True
            Next
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceAbvMABy
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    X         As Single   - Number of periods for moving
    '*                                            average calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price is X% or more
    '*                    above the Ind
    '*****************************************************************************
    Public Function PriceAbvMABy(ByVal Ticks() As TickData, _
                                 ByVal aMA() As Single, _
                                 ByVal x As Single, _
                                 Optional ByVal HLC As eHLC = eHLC.Close, _
                                 Optional ByVal nBars As Integer = 0) As Boolean
        ' Percent distance of the price above the MA, with a strict greater-than. Example: price
        ' 110 and MA 100 give (110 / 100 - 1) * 100 = 10, which passes for x 5 but not for x 10.
        Try
            Dim nIdxLast As Integer
            ' nBars moves the tested bar back from the latest. ChkSignal does not pass it, so
            ' there it stays 0.
            nIdxLast = Ticks.GetUpperBound(0) - nBars
            Return (Ticks(nIdxLast).Value(HLC) / aMA(nIdxLast) - 1) * 100 > x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceBlwMABy
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    X         As Single   - Number of periods for moving
    '*                                            average calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price is X% or more
    '*                    below the Ind
    '*****************************************************************************
    Public Function PriceBlwMABy(ByVal Ticks() As TickData, _
                                 ByVal aMA() As Single, _
                                 ByVal x As Single, _
                                 Optional ByVal HLC As eHLC = eHLC.Close, _
                                 Optional ByVal nBars As Integer = 0) As Boolean
        ' Percent distance of the price below the MA. Example: price 90 and MA 100 give (1 - 0.9)
        ' * 100 = 10, which passes for x 8. A price above the MA gives a negative figure and never
        ' passes for x of zero or more.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0) - nBars
            Return (1 - Ticks(nIdxLast).Value(HLC) / aMA(nIdxLast)) * 100 > x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceAbvMAWithin
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    X         As Single   - Number of periods for moving
    '*                                            average calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price is less than X%
    '*                    above the MA
    '*****************************************************************************
    Public Function PriceAbvMAWithin(ByVal Ticks() As TickData, _
                                     ByVal aMA() As Single, _
                                     ByVal x As Single, _
                                     Optional ByVal HLC As eHLC = eHLC.Close, _
                                     Optional ByVal nBars As Integer = 0) As Boolean
        ' Passes when the percent distance above the MA is strictly less than x. Example: price
        ' 103 against MA 100 gives 3, which passes for x 5. A price under the MA gives a negative
        ' figure, so it also passes for any positive x.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0) - nBars
            Return (Ticks(nIdxLast).Value(HLC) / aMA(nIdxLast) - 1) * 100 < x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceBlwMAWithin
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*                    X         As Single   - Number of periods for moving
    '*                                            average calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price is less than X%
    '*                    below the MA
    '*****************************************************************************
    Public Function PriceBlwMAWithin(ByVal Ticks() As TickData, _
                                     ByVal aMA() As Single, _
                                     ByVal x As Single, _
                                     Optional ByVal HLC As eHLC = eHLC.Close, _
                                     Optional ByVal nBars As Integer = 0) As Boolean
        ' Percent distance below the MA, strictly less than x. Example: price 97 against MA 100
        ' gives 3, which passes for x 5. A price above the MA gives a negative figure and also
        ' passes for any positive x.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0) - nBars
            Return (1 - Ticks(nIdxLast).Value(HLC) / aMA(nIdxLast)) * 100 < x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceHgrThanPrev
    '* Arguments        :
    '*      Input       : nBars     As Integer   - Days before the current bar
    '*                                            PriceHgrThanPrev() should check
    '*                                            for
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price is not below the
    '*                    highest within last recent nBars
    '*****************************************************************************
    Public Function PriceHgrThanPrev(ByVal Ticks() As TickData, _
                                     ByVal nBars As Integer, _
                                     Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' True when the latest price is strictly higher than the highest of the nBars bars before
        ' it. Example with nBars 3 and closes 10, 12, 11, 13: the earlier maximum is 12, and 13
        ' exceeds it. A latest price equal to that maximum gives False.
        Try
            Dim nIdxLast As Integer
            Dim x As Single
            nIdxLast = Ticks.GetUpperBound(0)
            ' The bar just before the latest seeds the maximum, so nBars 0 and nBars 1 both
            ' compare with that one bar only.
            x = Ticks(nIdxLast - 1).Value(HLC)
            ' Reads back to bar last - nBars, so at least nBars + 1 bars are needed.
            For nIdx = 2 To nBars
                x = Math.Max(Ticks(nIdxLast - nIdx).Value(HLC), x)
            Next
            Return Ticks(nIdxLast).Value(HLC) > x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceLwrThanPrev
    '* Arguments        :
    '*      Input       : nBars     As Integer   - Days before the current bar
    '*                                            PriceLwrThanPrev() should check
    '*                                            for
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price is not below the
    '*                    highest before nBars
    '*****************************************************************************
    Public Function PriceLwrThanPrev(ByVal Ticks() As TickData, _
                                     ByVal nBars As Integer, _
                                     Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' True when the latest price is strictly lower than the lowest of the nBars bars before
        ' it. nBars 0 or 1 compares with the previous bar only. Example with nBars 2 and closes 9,
        ' 10, 8: the earlier minimum is 9, and 8 is below it.
        Try
            Dim nIdxLast As Integer
            Dim x As Single
            nIdxLast = Ticks.GetUpperBound(0)
            x = Ticks(nIdxLast - 1).Value(HLC)
            For nIdx = 2 To nBars
                x = Math.Min(Ticks(nIdxLast - nIdx).Value(HLC), x)
            Next
            Return Ticks(nIdxLast).Value(HLC) < x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : HgrThanPrev
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            HgrThanPrev() should check
    '*                                            for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the indicator is rising
    '*                    or keeps rising w.r.t. nBars before
    '*****************************************************************************
    Public Function HgrThanPrev(ByVal aMA() As Single, _
                                ByVal nBars As Integer) As Boolean
        ' Compares the last value only with the value nBars earlier and ignores the values in
        ' between. nBars 0 compares a value with itself and gives False. Example: 5, 9, 6 with
        ' nBars 2 gives True because 6 > 5.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA.GetUpperBound(0)
            Return aMA(nIdxLast) > aMA(nIdxLast - nBars)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : LwrThanPrev
    '* Arguments        :
    '*      Input       : aMA()     As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            LwrThanPrev() should check
    '*                                            for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the indicator is declining
    '*                    or keeps declining w.r.t. nBars before
    '*****************************************************************************
    Public Function LwrThanPrev(ByVal aMA() As Single, _
                                ByVal nBars As Integer) As Boolean
        ' Compares the last value only with the value nBars earlier. nBars 0 gives False. Example:
        ' 5, 1, 4 with nBars 2 gives True because 4 < 5.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA.GetUpperBound(0)
            Return aMA(nIdxLast) < aMA(nIdxLast - nBars)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceHgrBy
    '* Arguments        :
    '*      Input       : nBars     As Integer   - Days before the current bar
    '*                                            PriceHgrBy() should check
    '*                                            for
    '*                    X         As Single   - Percentage difference required
    '*                                            between the Price and Indicator
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price is rising or
    '*                    keeps rising by X% w.r.t. nBars before
    '*****************************************************************************
    Public Function PriceHgrBy(ByVal Ticks() As TickData, _
                               ByVal nBars As Integer, _
                               ByVal x As Single, _
                               Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' The latest price must be strictly higher than the price nBars earlier raised by x
        ' percent. Example: a price of 100 three bars back with x 5 gives a threshold of 105, so
        ' 105 fails and 105.5 passes.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            Return Ticks(nIdxLast).Value(HLC) > Ticks(nIdxLast - nBars).Value(HLC) * (1 + x / 100)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceLwrBy
    '* Arguments        :
    '*      Input       : nBars     As Integer    - Days before the current bar
    '*                                            PriceLwrBy() should check
    '*                                            for
    '*                    X         As Single   - Percentage difference required
    '*                                            between the Price and Indicator
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Price is declining or
    '*                    keeps declining by X% w.r.t. nBars before
    '*****************************************************************************
    Public Function PriceLwrBy(ByVal Ticks() As TickData, _
                               ByVal nBars As Integer, _
                               ByVal x As Single, _
                               Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' The threshold is the earlier price reduced by x percent. Example: 100 with x 5 gives 95,
        ' and the latest price must be strictly below 95.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            Return Ticks(nIdxLast).Value(HLC) < Ticks(nIdxLast - nBars).Value(HLC) * (1 - x / 100)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : HgrBy
    '* Arguments        :
    '*      Input       : nBars     As Integer    - Days before the current bar
    '*                                            HgrBy() should check
    '*                                            for
    '*                    X         As Single   - Percentage difference required
    '*                                            between the Price and Indicator
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the indicator ( E.g. a
    '*                    moving average ) is rising or keeps rising by X% w.r.t.
    '*                    nBars before
    '*****************************************************************************
    Public Function HgrBy(ByVal MA() As Single, _
                          ByVal nBars As Integer, _
                          ByVal x As Single, _
                          Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' Same percentage rule as PriceHgrBy on a plain series. A negative earlier value shifts
        ' the threshold further down: -100 with x 10 gives -110.
        Try
            Dim nIdxLast As Integer
            nIdxLast = MA.GetUpperBound(0)
            Return MA(nIdxLast) > MA(nIdxLast - nBars) * (1 + x / 100)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : LwrBy
    '* Arguments        :
    '*      Input       : nBars     As Integer   - Days before the current bar
    '*                                            LwrBy() should check
    '*                                            for
    '*                    X         As Single   - Percentage difference required
    '*                                            between the Price and Indicator
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the indicator ( E.g. a
    '*                    moving average ) is falling or keeps falling by X%
    '*                    w.r.t. nBars before
    '*****************************************************************************
    Public Function LwrBy(ByVal MA() As Single, _
                          ByVal nBars As Integer, _
                          ByVal x As Single, _
                          Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' The threshold is the value nBars earlier times (1 - x / 100). With an earlier value of
        ' 50 and x 20, the last value must be below 40.
        Try
            Dim nIdxLast As Integer
            nIdxLast = MA.GetUpperBound(0)
            Return MA(nIdxLast) < MA(nIdxLast - nBars) * (1 - x / 100)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : COfromAbv
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            COfromAbv() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether MA1 has crossed MA2
    '*                    from above
    '*****************************************************************************
    Public Function COfromAbv(ByVal aMA1() As Single, _
                              ByVal aMA2() As Single, _
                              Optional ByVal nBars As Integer = 0) As Boolean
        ' Crossing of aMA1 down through aMA2, ending nBars before the last element. aMA1 must have
        ' fallen on that step, been strictly above aMA2 before it, and be strictly below aMA2
        ' after it. Equal values on either side do not count.
        Try
            Dim nIdxLast As Integer
            ' Both arrays are indexed from aMA1's upper bound, so aMA2 must be at least as long
            ' and aligned to the same bars. At least nBars + 2 values are needed.
            nIdxLast = aMA1.GetUpperBound(0) - nBars
            If (aMA1(nIdxLast - 1) > aMA1(nIdxLast) AndAlso _
                            aMA1(nIdxLast - 1) > aMA2(nIdxLast - 1) AndAlso _
                            aMA1(nIdxLast) < aMA2(nIdxLast)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : COfromBlw
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            COfromBlw() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether MA1 has crossed MA2
    '*                    from below
    '*****************************************************************************
    Public Function COfromBlw(ByVal aMA1() As Single, _
                              ByVal aMA2() As Single, _
                              Optional ByVal nBars As Integer = 0) As Boolean
        ' Mirror of COfromAbv. aMA1 must have risen, from strictly below aMA2 to strictly above
        ' it.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0) - nBars
            If (aMA1(nIdxLast - 1) < aMA1(nIdxLast) AndAlso _
                            aMA1(nIdxLast - 1) < aMA2(nIdxLast - 1) AndAlso _
                            aMA1(nIdxLast) > aMA2(nIdxLast)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : COfromAbvInAny
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            COfromAbvInAny() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether MA1 has crossed MA2
    '*                    from above in any one of the 1 to nBars days
    '*****************************************************************************
    Public Function COfromAbvInAny(ByVal aMA1() As Single, _
                                   ByVal aMA2() As Single, _
                                   Optional ByVal nBars As Integer = 0) As Boolean
        ' Tries COfromAbv at offsets 0 through nBars - 1. nBars 0 or less gives False, and an
        ' offset past the start of the data is logged inside COfromAbv and counts as no crossing.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0)
            For nIdx = 1 To nBars
                If COfromAbv(aMA1, aMA2, nIdx - 1) Then Return True
            Next
            Return False
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : COfromBlwInAny
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            COfromBlwInAny() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether MA1 has crossed MA2
    '*                    from below in any one of the 1 to nBars days
    '*****************************************************************************
    Public Function COfromBlwInAny(ByVal aMA1() As Single, _
                                   ByVal aMA2() As Single, _
                                   Optional ByVal nBars As Integer = 0) As Boolean
        ' Tries COfromBlw at offsets 0 through nBars - 1. nBars 0 or less gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0)
            For nIdx = 1 To nBars
                If COfromBlw(aMA1, aMA2, nIdx - 1) Then Return True
            Next
            Return False
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BeenAbvMA
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            BeenAbvMA() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This functions checks whether MA1 has been above MA2
    '*                    for the past nBars days
    '*****************************************************************************
    Public Function BeenAbvMA(ByVal aMA1() As Single, _
                              ByVal aMA2() As Single, _
                              Optional ByVal nBars As Integer = 0) As Boolean
        ' Checks the latest nBars values and fails on the first one where aMA1 is strictly below
        ' aMA2. Equal values count as above. nBars 0 or less gives True.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0)
            For nIdx = 1 To nBars
                If aMA1(nIdxLast - nIdx + 1) < aMA2(nIdxLast - nIdx + 1) Then Return False
            Next
            Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BeenBlwMA
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    nBars     As Integer    - Days before the current bar
    '*                                            BeenAbvMA() should check for
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This functions checks whether MA1 has been below MA2
    '*                    for the past nBars days
    '*****************************************************************************
    Public Function BeenBlwMA(ByVal aMA1() As Single, _
                              ByVal aMA2() As Single, _
                              Optional ByVal nBars As Integer = 0) As Boolean
        ' Fails on the first of the latest nBars values where aMA1 is strictly above aMA2. Equal
        ' values count as below, and nBars 0 or less gives True.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0)
            For nIdx = 1 To nBars
                If aMA1(nIdxLast - nIdx + 1) > aMA2(nIdxLast - nIdx + 1) Then Return False
            Next
            Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : MA1AbvMA2By
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    X         As Single   - Number of periods for moving
    '*                                            average calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether MA1 is X% or more
    '*                    above the MA2
    '*****************************************************************************
    Public Function MA1AbvMA2By(ByVal aMA1() As Single, _
                                ByVal aMA2() As Single, _
                                ByVal x As Single, _
                                Optional ByVal nBars As Integer = 0) As Boolean
        ' Percent distance of aMA1 above aMA2, with a strict greater-than. Example: 51 over 50
        ' gives about 2. Both arrays are Single, so a zero in aMA2 gives an infinity or NaN rather
        ' than an exception, and NaN fails every comparison.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0) - nBars
            Return (aMA1(nIdxLast) / aMA2(nIdxLast) - 1) * 100 > x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : MA1BlwMA2By
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    X         As Single   - Number of periods for moving
    '*                                            average calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether MA1 is X% or more
    '*                    below the MA2
    '*****************************************************************************
    Public Function MA1BlwMA2By(ByVal aMA1() As Single, _
                                ByVal aMA2() As Single, _
                                ByVal x As Single, _
                                Optional ByVal nBars As Integer = 0) As Boolean
        ' Percent distance of aMA1 below aMA2. Example: 48 under 50 gives about 4, which passes
        ' for x 3. aMA1 above aMA2 gives a negative figure.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0) - nBars
            Return (1 - aMA1(nIdxLast) / aMA2(nIdxLast)) * 100 > x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : MA1AbvMA2Within
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    X         As Single   - Number of periods for moving
    '*                                            average calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether MA1 is less than X%
    '*                    above the MA2
    '*****************************************************************************
    Public Function MA1AbvMA2Within(ByVal aMA1() As Single, _
                                    ByVal aMA2() As Single, _
                                    ByVal x As Single, _
                                    Optional ByVal nBars As Integer = 0) As Boolean
        ' Passes when aMA1 is less than x percent above aMA2. aMA1 below aMA2 gives a negative
        ' figure, so it also passes for any positive x.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0) - nBars
            Return (aMA1(nIdxLast) / aMA2(nIdxLast) - 1) * 100 < x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : MA1BlwMA2Within
    '* Arguments        :
    '*      Input       : aMA1()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    aMA2()    As Single   - Array containing the Moving
    '*                                            Average values
    '*                    X         As Single   - Number of periods for moving
    '*                                            average calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether MA1 is less than X%
    '*                    below the MA2
    '*****************************************************************************
    Public Function MA1BlwMA2Within(ByVal aMA1() As Single, _
                                    ByVal aMA2() As Single, _
                                    ByVal x As Single, _
                                    Optional ByVal nBars As Integer = 0) As Boolean
        ' Passes when aMA1 is less than x percent below aMA2. aMA1 above aMA2 gives a negative
        ' figure and also passes for any positive x.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aMA1.GetUpperBound(0) - nBars
            Return (1 - aMA1(nIdxLast) / aMA2(nIdxLast)) * 100 < x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceAbvUpperBand
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the price is above the
    '*                    'upper' bollinger band
    '*****************************************************************************
    Public Function PriceAbvUpperBand(ByVal Ticks() As TickData, _
            ByVal aBands(,) As Single, _
            ByVal HLC As eHLC) As Boolean
        ' Column 0 of aBands is read as the upper band. Ticks and aBands share the row index, so
        ' the band rows must line up with the bars. A price equal to the band gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            Return Ticks(nIdxLast).Value(HLC) > aBands(nIdxLast, 0)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCrossedAbvUpperBand
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the price has crossed the
    '*                    'upper' bollinger band
    '*****************************************************************************
    Public Function PriceCrossedAbvUpperBand(ByVal Ticks() As TickData, _
                                             ByVal aBands(,) As Single, _
                                             Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            If (Ticks(nIdxLast - 1).Value(HLC) > Ticks(nIdxLast).Value(HLC) AndAlso _
                            Ticks(nIdxLast - 1).Value(HLC) > aBands(nIdxLast - 1, 0) AndAlso _
                            Ticks(nIdxLast).Value(HLC) < aBands(nIdxLast, 0)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCrossedBlwUpperBand
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the price has crossed the
    '*                    'upper' bollinger band
    '*****************************************************************************
    Public Function PriceCrossedBlwUpperBand(ByVal Ticks() As TickData, _
                                             ByVal aBands(,) As Single, _
                                             Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            If (Ticks(nIdxLast - 1).Value(HLC) < Ticks(nIdxLast).Value(HLC) AndAlso _
                            Ticks(nIdxLast - 1).Value(HLC) < aBands(nIdxLast - 1, 0) AndAlso _
                            Ticks(nIdxLast).Value(HLC) > aBands(nIdxLast, 0)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceBlwLowerBand
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the price is below the
    '*                    'lower' bollinger band
    '*****************************************************************************
    Public Function PriceBlwLowerBand(ByVal Ticks() As TickData, _
            ByVal aBands(,) As Single, _
            ByVal HLC As eHLC) As Boolean
        ' Compares the latest price with the lower band. The test is strict, so a price on the
        ' band gives False.
        Try
            Dim nIdxLast As Integer
            Dim nIdx As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            ' Column 2 is read as the lower band by default. When the second dimension ends at
            ' index 2, the lower band is read from column 1 instead. Column 0 is taken as the
            ' upper band in every band check here.
            nIdx = 2
            If aBands.GetUpperBound(1) = 2 Then nIdx = 1
            Return Ticks(nIdxLast).Value(HLC) < aBands(nIdxLast, nIdx)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCrossedAbvLowerBand
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the price has crossed the
    '*                    'lower' bollinger band
    '*****************************************************************************
    Public Function PriceCrossedAbvLowerBand(ByVal Ticks() As TickData, _
            ByVal aBands(,) As Single, _
            Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        Try
            Dim nIdxLast As Integer
            Dim nIdx As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            nIdx = 2
            If aBands.GetUpperBound(1) = 2 Then nIdx = 1
            If (Ticks(nIdxLast - 1).Value(HLC) > Ticks(nIdxLast).Value(HLC) AndAlso _
                            Ticks(nIdxLast - 1).Value(HLC) > aBands(nIdxLast - 1, nIdx) AndAlso _
                            Ticks(nIdxLast).Value(HLC) < aBands(nIdxLast, nIdx)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCrossedBlwLowerBand
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the price has crossed the
    '*                    'lower' bollinger band
    '*****************************************************************************
    Public Function PriceCrossedBlwLowerBand(ByVal Ticks() As TickData, _
            ByVal aBands(,) As Single, _
            Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        Try
            Dim nIdxLast As Integer
            Dim nIdx As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            nIdx = 2
            If aBands.GetUpperBound(1) = 2 Then nIdx = 1
            If (Ticks(nIdxLast - 1).Value(HLC) < Ticks(nIdxLast).Value(HLC) AndAlso _
                            Ticks(nIdxLast - 1).Value(HLC) < aBands(nIdxLast - 1, nIdx) AndAlso _
                            Ticks(nIdxLast).Value(HLC) > aBands(nIdxLast, nIdx)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCrossedAbvMiddleBand
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the price has crossed the
    '*                    'middle' bollinger band from above
    '*****************************************************************************
    Public Function PriceCrossedAbvMiddleBand(ByVal Ticks() As TickData, _
            ByVal aBands(,) As Single, _
            Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        ' Only a layout whose second dimension ends at 3 has a middle band, read from column 1.
        ' Any other layout returns False at once, without logging.
        Try
            Dim nIdxLast As Integer
            If Not aBands.GetUpperBound(1) = 3 Then Return False
            nIdxLast = Ticks.GetUpperBound(0)
            ' Same shape as the MA crossing. The price fell into the latest bar, from strictly
            ' above the middle band on the bar before to strictly below it.
            If (Ticks(nIdxLast - 1).Value(HLC) > Ticks(nIdxLast).Value(HLC) AndAlso _
                            Ticks(nIdxLast - 1).Value(HLC) > aBands(nIdxLast - 1, 1) AndAlso _
                            Ticks(nIdxLast).Value(HLC) < aBands(nIdxLast, 1)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : PriceCrossedBlwMiddleBand
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    HLC       As eHLC     - Indicates whether Open, High, Low,
    '*                                            or Close price to be used for the
    '*                                            calculation
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the price has crossed the
    '*                    'middle' bollinger band from below
    '*****************************************************************************
    Public Function PriceCrossedBlwMiddleBand(ByVal Ticks() As TickData, _
            ByVal aBands(,) As Single, _
            Optional ByVal HLC As eHLC = eHLC.Close) As Boolean
        Try
            Dim nIdxLast As Integer
            If Not aBands.GetUpperBound(1) = 3 Then Return False
            nIdxLast = Ticks.GetUpperBound(0)
            ' The price rose into the latest bar, from strictly below the middle band to strictly
            ' above it.
            If (Ticks(nIdxLast - 1).Value(HLC) < Ticks(nIdxLast).Value(HLC) AndAlso _
                            Ticks(nIdxLast - 1).Value(HLC) < aBands(nIdxLast - 1, 1) AndAlso _
                            Ticks(nIdxLast).Value(HLC) > aBands(nIdxLast, 1)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BandBeenRising
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    nBars     As Integer   - Days for which G to be
    '*                                            checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Bands have been
    '*                    increasing for the specified period
    '*****************************************************************************
    Public Function BandBeenRising(ByVal aBands(,) As Single, _
                                ByVal nBars As Integer) As Boolean
        ' Both the upper band in column 0 and the lower band column must be level or higher at
        ' each of the nBars steps. One falling step in either band ends the check with False.
        ' nBars 0 or less gives True.
        Try
            Dim nIdxLast As Integer, nIdx As Integer
            Dim bRising As Boolean
            nIdxLast = aBands.GetUpperBound(0)
            ' The lower band column is chosen by the same width rule as in PriceBlwLowerBand.
            nIdx = 2
            If aBands.GetUpperBound(1) = 2 Then nIdx = 1
            bRising = True
            For i = 1 To nBars
                bRising = aBands(nIdxLast - i + 1, 0) >= aBands(nIdxLast - i, 0) AndAlso _
                                  aBands(nIdxLast - i + 1, nIdx) >= aBands(nIdxLast - i, nIdx)
                If Not bRising Then Return bRising
            Next
            Return bRising
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BandBeenFalling
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    nBars     As Integer   - Days for which G to be
    '*                                            checked
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Bands have been
    '*                    decreasing for the specified period
    '*****************************************************************************
    Public Function BandBeenFalling(ByVal aBands(,) As Single, _
                                    ByVal nBars As Integer) As Boolean
        ' Both bands must be level or lower at each of the nBars steps. One rising step in either
        ' band gives False, and nBars 0 or less gives True.
        Try
            Dim nIdxLast As Integer, nIdx As Integer
            Dim bFalling As Boolean
            nIdxLast = aBands.GetUpperBound(0)
            nIdx = 2
            If aBands.GetUpperBound(1) = 2 Then nIdx = 1
            bFalling = True
            For i = 1 To nBars
                bFalling = aBands(nIdxLast - i + 1, 0) <= aBands(nIdxLast - i, 0) AndAlso _
                                  aBands(nIdxLast - i + 1, nIdx) <= aBands(nIdxLast - i, nIdx)
                If Not bFalling Then Return bFalling
            Next
            Return bFalling
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BandTurnedUp
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the bands has ticked up in
    '*                    the last ( nBars ) periods
    '*****************************************************************************
    Public Function BandTurnedUp(ByVal aBands(,) As Single, _
                                 Optional ByVal nBars As Integer = 0) As Boolean
        ' Both bands must form the same strict V over the three rows ending nBars before the last
        ' row. A turn in only one band gives False. At least nBars + 3 rows are needed.
        Try
            Dim nIdxLast As Integer, nIdx As Integer
            nIdxLast = aBands.GetUpperBound(0) - nBars
            nIdx = 2
            If aBands.GetUpperBound(1) = 2 Then nIdx = 1
            If (aBands(nIdxLast, 0) > aBands(nIdxLast - 1, 0) AndAlso _
                            aBands(nIdxLast - 1, 0) < aBands(nIdxLast - 2, 0) AndAlso _
                            aBands(nIdxLast, nIdx) > aBands(nIdxLast - 1, nIdx) AndAlso _
                            aBands(nIdxLast - 1, nIdx) < aBands(nIdxLast - 2, nIdx)) Then
                Return True
            Else
                Return False
            End If
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BandTurnedDn
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Bands have ticked down
    '*                    in the last ( nBars ) periods
    '*****************************************************************************
    Public Function BandTurnedDn(ByVal aBands(,) As Single, _
                                 Optional ByVal nBars As Integer = 0) As Boolean
        ' Both bands must form a strict inverted V over the same three rows. A turn in only one
        ' band gives False.
        Try
            Dim nIdxLast As Integer, nIdx As Integer
            nIdxLast = aBands.GetUpperBound(0) - nBars
            nIdx = 2
            If aBands.GetUpperBound(1) = 2 Then nIdx = 1
            If (aBands(nIdxLast, 0) < aBands(nIdxLast - 1, 0) AndAlso _
                            aBands(nIdxLast - 1, 0) > aBands(nIdxLast - 2, 0) AndAlso _
                            aBands(nIdxLast, nIdx) < aBands(nIdxLast - 1, nIdx) AndAlso _
                            aBands(nIdxLast - 1, nIdx) > aBands(nIdxLast - 2, nIdx)) Then
                Return True
            Else
                Return False
            End If
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BandChgdDir
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function tick up or down in the last ( nBars )
    '*                    periods
    '*****************************************************************************
    Public Function BandChgdDir(ByVal aBands(,) As Single, _
                                Optional ByVal nBars As Integer = 0) As Boolean
        Try
            ' True when both bands turned up together or both turned down together. One band
            ' turning up while the other turns down is neither.
            Return BandTurnedUp(aBands, nBars) Or BandTurnedDn(aBands, nBars)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BandTurnedUpInLast
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    nBars     As Integer   - moving average period
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the band has turned up in
    '*                    any of the last nBars periods
    '*****************************************************************************
    Public Function BandTurnedUpInLast(ByVal aBands(,) As Single, _
                                       Optional ByVal nBars As Integer = 0) As Boolean
        ' Tries BandTurnedUp at offsets 0 through nBars - 1. It falls through to False when none
        ' match or nBars is 0 or less.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aBands.GetUpperBound(0)
            For nIdx = 1 To nBars
                If BandTurnedUp(aBands, nIdx - 1) Then Return True
            Next
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : BandTurnedDnInLast
    '* Arguments        :
    '*      Input       : aBands(,) As Single   - Array containing the BBand
    '*                                            values
    '*                    nBars     As Integer   - moving average period
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the band has turned down
    '*                    in any of the last nBars periods
    '*****************************************************************************
    Public Function BandTurnedDnInLast(ByVal aBands(,) As Single, _
                                       Optional ByVal nBars As Integer = 0) As Boolean
        ' Tries BandTurnedDn at offsets 0 through nBars - 1. It falls through to False when none
        ' match.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aBands.GetUpperBound(0)
            For nIdx = 1 To nBars
                If BandTurnedDn(aBands, nIdx - 1) Then Return True
            Next
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function
#End Region

#Region "Indicator-based Signals"
    '*****************************************************************************
    '* Procedure Name   : IndEnteringOBZone
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    z         As Single   - Overbought Zone
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values have
    '*                    crossed into the Overbought Zone
    '*****************************************************************************
    Public Function IndEnteringOBZone(ByVal aInd() As Single, _
                                      ByVal z As Single) As Boolean
        ' Crossing up through z between the last two values, strict on both sides. Example with z
        ' 70: 68 then 72 gives True; 70 then 72 gives False because the earlier value is not below
        ' 70. A series with one value throws on the earlier index and gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return (aInd(nIdxLast) > z AndAlso _
                                aInd(nIdxLast - 1) < z)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndExitingOBZone
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    z         As Single   - Overbought Zone
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values have
    '*                    turned down from within the Overbought Zone
    '*****************************************************************************
    Public Function IndExitingOBZone(ByVal aInd() As Single, _
                                     ByVal z As Single) As Boolean
        ' Crossing down through z between the last two values, strict on both sides. With z 70, 72
        ' then 68 gives True and 72 then 70 gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return (aInd(nIdxLast) < z AndAlso _
                                aInd(nIdxLast - 1) > z)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndInOBZone
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    z         As Single   - Overbought Zone
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values are
    '*                    within the Overbought Zone
    '*****************************************************************************
    Public Function IndInOBZone(ByVal aInd() As Single, _
                                ByVal z As Single) As Boolean
        ' Only the latest value is checked. A value equal to z counts as outside the zone.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return aInd(nIdxLast) > z
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndEnteringOSZone
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    z         As Single   - Oversold Zone
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values have
    '*                    crossed into the Oversold Zone
    '*****************************************************************************
    Public Function IndEnteringOSZone(ByVal aInd() As Single, _
                                      ByVal z As Single) As Boolean
        ' Same downward crossing test as IndExitingOBZone; the two differ only by the z the caller
        ' passes. With z 30, 32 then 28 gives True.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return (aInd(nIdxLast) < z AndAlso _
                                aInd(nIdxLast - 1) > z)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndExitingOSZone
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    z         As Single   - Oversold Zone
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values have
    '*                    turned up from within the Oversold Zone
    '*****************************************************************************
    Public Function IndExitingOSZone(ByVal aInd() As Single, _
                                     ByVal z As Single) As Boolean
        ' Upward crossing through z, the same test as IndEnteringOBZone. With z 30, 28 then 31
        ' gives True, and 30 then 31 gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return (aInd(nIdxLast) > z AndAlso _
                                aInd(nIdxLast - 1) < z)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndInOSZone
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    z         As Single   - Oversold Zone
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values are
    '*                    within the Oversold Zone
    '*****************************************************************************
    Public Function IndInOSZone(ByVal aInd() As Single, _
                                ByVal z As Single) As Boolean
        ' Only the latest value is checked. A value equal to z counts as outside the zone.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return aInd(nIdxLast) < z
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndCrossTLfromAbv
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    TL        As Single   - Trigger Line
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values have
    '*                    crossed the TL from above
    '*****************************************************************************
    Public Function IndCrossTLfromAbv(ByVal aInd() As Single, _
                                      ByVal TL As Single) As Boolean
        ' A fall across the line, where touching the line counts on one side but not on both. With
        ' TL 50: 52 then 50 gives True, 50 then 48 gives True, 50 then 50 gives False, and any
        ' rise gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            If (aInd(nIdxLast - 1) >= TL AndAlso _
                                aInd(nIdxLast) < TL) OrElse _
                               (aInd(nIdxLast - 1) > TL AndAlso _
                                aInd(nIdxLast) <= TL) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndCrossTLfromBlw
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    TL        As Single   - Trigger Line
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values have
    '*                    crossed the TL from below
    '*****************************************************************************
    Public Function IndCrossTLfromBlw(ByVal aInd() As Single, _
                                      ByVal TL As Single) As Boolean
        ' A rise across the line, with the same touching rule. With TL 50: 48 then 50 gives True,
        ' 50 then 52 gives True, and 50 then 50 gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            If (aInd(nIdxLast - 1) <= TL AndAlso _
                                aInd(nIdxLast) > TL) OrElse _
                               (aInd(nIdxLast - 1) < TL AndAlso _
                                aInd(nIdxLast) >= TL) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndIsBtwn
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    RngMin    As Single   - Minimum Range of Indicator values
    '*                    RngMax    As Single   - Maximum Range of Indicator values
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator values lie
    '*                    within the specified range ( RngMin - RngMax )
    '*****************************************************************************
    Public Function IndIsBtwn(ByVal aInd() As Single, _
                              ByVal RngMin As Single, _
                              ByVal RngMax As Single) As Boolean
        ' Both bounds are inclusive. If RngMin is greater than RngMax, no value can pass.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return (aInd(nIdxLast) >= RngMin AndAlso _
                                aInd(nIdxLast) <= RngMax)
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndIsAbv
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    x         As Single   - A value
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator value is
    '*                    above the value x
    '*****************************************************************************
    Public Function IndIsAbv(ByVal aInd() As Single, _
                             ByVal x As Single) As Boolean
        ' Strict: a value equal to x gives False. An empty array has upper bound -1, so the read
        ' throws and the result is False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return aInd(nIdxLast) > x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    '*****************************************************************************
    '* Procedure Name   : IndIsBlw
    '* Arguments        :
    '*      Input       : aInd()    As Single   - Array containing the Indicator
    '*                                            values
    '*                    x         As Single   - A value
    '*      Output      : None
    '* Return Value     : Boolean
    '* CallFrom         : Neutrino.mdlCustYesNo.SigNetDrivers()
    '* Description      : This function checks whether the Indicator value is
    '*                    below the value x
    '*****************************************************************************
    Public Function IndIsBlw(ByVal aInd() As Single, _
                             ByVal x As Single) As Boolean
        ' Strict: a value equal to x gives False.
        Try
            Dim nIdxLast As Integer
            nIdxLast = aInd.GetUpperBound(0)
            Return aInd(nIdxLast) < x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function
#End Region

#Region "PP Signal"
    ''' <summary>
    ''' The close on the bar nBars before the latest must be strictly below the selected pivot
    ''' level, and the close on the bar before it strictly above. Close is used whatever HLC the
    ''' rule carries. Example with a level of 100: 101 then 99 gives True; 100 then 99 gives False.
    ''' </summary>
    Public Function PriceCO_PRSFromAbv(ByVal Ticks() As TickData, _
                                       ByVal stPP As PivotWatchDet, _
                                       ByVal PP As ePivotPoint, _
                                       Optional ByVal nBars As Integer = 0) As Boolean
        Try
            Dim iBar As Integer
            ' Needs at least nBars + 2 bars. With fewer, iBar - 1 is negative and the Catch turns
            ' the error into False.
            iBar = Ticks.GetUpperBound(0) - nBars
            If (Ticks(iBar - 1).Close > stPP.PRS(PP) AndAlso _
                Ticks(iBar).Close < stPP.PRS(PP)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    ''' <summary>
    ''' Mirror of PriceCO_PRSFromAbv. The close is strictly below the level on the earlier bar and
    ''' strictly above it on the later one.
    ''' </summary>
    Public Function PriceCO_PRSFromBlw(ByVal Ticks() As TickData, _
                                       ByVal stPP As PivotWatchDet, _
                                       ByVal PP As ePivotPoint, _
                                       Optional ByVal nBars As Integer = 0) As Boolean
        Try
            Dim iBar As Integer
            iBar = Ticks.GetUpperBound(0) - nBars
            If (Ticks(iBar - 1).Close < stPP.PRS(PP) AndAlso _
                Ticks(iBar).Close > stPP.PRS(PP)) Then Return True
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    ''' <summary>
    ''' Offsets 0 through nBars - 1, so nBars 1 tests only the last two bars and nBars 0 or less
    ''' gives False.
    ''' </summary>
    Public Function PriceCO_PRSFromAbvInAny(ByVal Ticks() As TickData, _
                                            ByVal stPP As PivotWatchDet, _
                                            ByVal PP As ePivotPoint, _
                                            Optional ByVal nBars As Integer = 0) As Boolean
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            For nIdx = 1 To nBars
                If PriceCO_PRSFromAbv(Ticks, stPP, PP, nIdx - 1) Then Return True
            Next
            Return False
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    ''' <summary>
    ''' Offsets 0 through nBars - 1 with the crossing from below. nBars 0 or less gives False.
    ''' </summary>
    Public Function PriceCO_PRSFromBlwInAny(ByVal Ticks() As TickData, _
                                            ByVal stPP As PivotWatchDet, _
                                            ByVal PP As ePivotPoint, _
                                            Optional ByVal nBars As Integer = 0) As Boolean
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0)
            For nIdx = 1 To nBars
                If PriceCO_PRSFromBlw(Ticks, stPP, PP, nIdx - 1) Then Return True
            Next
            Return False
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function

    ''' <summary>
    ''' Percent distance of the close above the level, strict. Example: close 103 and level 100 give
    ''' 3, which passes for x 2.
    ''' </summary>
    Public Function PriceAbvPRSBy(ByVal Ticks() As TickData, _
                                  ByVal stPP As PivotWatchDet, _
                                  ByVal PP As ePivotPoint, _
                                  ByVal x As Single, _
                                  Optional ByVal nBars As Integer = 0) As Boolean
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0) - nBars
            Return (Ticks(nIdxLast).Close / stPP.PRS(PP) - 1) * 100 > x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function
    ''' <summary>
    ''' Percent distance of the close below the level. Example: close 96 and level 100 give 4, which
    ''' passes for x 3. A close above the level gives a negative figure.
    ''' </summary>
    Public Function PriceBlwPRSBy(ByVal Ticks() As TickData, _
                                  ByVal stPP As PivotWatchDet, _
                                  ByVal PP As ePivotPoint, _
                                  ByVal x As Single, _
                                  Optional ByVal nBars As Integer = 0) As Boolean
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0) - nBars
            Return (1 - Ticks(nIdxLast).Close / stPP.PRS(PP)) * 100 > x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function
    ''' <summary>
    ''' Strictly less than x. A close below the level gives a negative figure and passes for any
    ''' positive x.
    ''' </summary>
    Public Function PriceAbvPRSWithin(ByVal Ticks() As TickData, _
                                      ByVal stPP As PivotWatchDet, _
                                      ByVal PP As ePivotPoint, _
                                      ByVal x As Single, _
                                      Optional ByVal nBars As Integer = 0) As Boolean
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0) - nBars
            Return (Ticks(nIdxLast).Close / stPP.PRS(PP) - 1) * 100 < x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function
    ''' <summary>
    ''' Strictly less than x. A close above the level gives a negative figure and passes for any
    ''' positive x.
    ''' </summary>
    Public Function PriceBlwPRSWithin(ByVal Ticks() As TickData, _
                                      ByVal stPP As PivotWatchDet, _
                                      ByVal PP As ePivotPoint, _
                                      ByVal x As Single, _
                                      Optional ByVal nBars As Integer = 0) As Boolean
        Try
            Dim nIdxLast As Integer
            nIdxLast = Ticks.GetUpperBound(0) - nBars
            Return (1 - Ticks(nIdxLast).Close / stPP.PRS(PP)) * 100 < x
        Catch oExcp As Exception
            ErrorLog(oExcp)
        End Try
    End Function
#End Region

End Module
