''' <summary>
''' The conditions an algo criterion can test, one enum per family of algo (Copt: conditions on
''' price and indicators; Popt: price options with moving averages, oscillators, Bollinger bands,
''' pivots and rate of change; IIntFor: intraday interval formulas). Each condition takes the number
''' of the signal that xCharts' Get*Signals lists offer and AlgoDefn.AlgoID stores.
''' </summary>
Public NotInheritable Class AlgoTypes

    ''' <summary>
    ''' Every member takes its number from a constant in xCharts.mdlCommon, so a stored value
    ''' follows that constant and not the member's place in the list; members are sorted by name,
    ''' and reordering them changes no number. The IND members here take cMA* constants and the
    ''' PRICE members cPrice* ones.
    ''' </summary>
    Public Enum eAlgoTypeCopt As Integer
        INDFALLING = xCharts.mdlCommon.cMAFalling
        INDISCDINDIR = xCharts.mdlCommon.cMAChgdDir
        INDRISING = xCharts.mdlCommon.cMARising
        ''' <summary>
        ''' PRICECOABV and PRICECOBLW take cPriceCOAbv and cPriceCOBlw here, while the same names in
        ''' eAlgoTypePopt take cPriceCOAbvN and cPriceCOBlwN, so a value carried between the two
        ''' enums by name can change its number.
        ''' </summary>
        PRICECOABV = xCharts.mdlCommon.cPriceCOAbv
        PRICECOBLW = xCharts.mdlCommon.cPriceCOBlw
        PRICEFALLING = xCharts.mdlCommon.cPriceFalling
        PRICEISCDINDIR = xCharts.mdlCommon.cPriceChgdDir
        PRICERISING = xCharts.mdlCommon.cPriceRising
    End Enum

    ''' <summary>
    ''' The members whose names mention MA2 take the signal-line constants (cInd*SL*). Each name
    ''' this enum shares with eAlgoTypePoptOsc takes the same constant there, so those numbers agree
    ''' across the two enums.
    ''' </summary>
    Public Enum eAlgoTypeIIntFor1A As Integer
        IND1ABVMA2BY = xCharts.mdlCommon.cIndAbvSLby
        IND1ABVMA2WITHIN = xCharts.mdlCommon.cIndAbvSLWithin
        IND1BEENABVMA = xCharts.mdlCommon.cIndBeenAbvSL
        IND1BEENBLWMA = xCharts.mdlCommon.cIndBeenBlwSL
        IND1BLWMA2BY = xCharts.mdlCommon.cIndBlwSLBy
        IND1BLWMA2WITHIN = xCharts.mdlCommon.cIndBlwSLWithin
        IND1CHGDDIR = xCharts.mdlCommon.cIndChgdDir
        IND1COABV = xCharts.mdlCommon.cIndCOAbv
        IND1COABVINANY = xCharts.mdlCommon.cIndCOAbvNAny
        IND1COBLW = xCharts.mdlCommon.cIndCOBlw
        IND1COBLWINANY = xCharts.mdlCommon.cIndCOBlwNAny
        ''' <summary>
        ''' The trend-line crossings and the overbought and oversold members below take constants
        ''' that no other enum here uses.
        ''' </summary>
        IND1CROSSTLFROMABV = xCharts.mdlCommon.cIndCOTLAbv
        IND1CROSSTLFROMBLW = xCharts.mdlCommon.cIndCOTLBlw
        IND1ENTEROB = xCharts.mdlCommon.cIndEntOB
        IND1ENTEROS = xCharts.mdlCommon.cIndEntOS
        IND1EXITOB = xCharts.mdlCommon.cIndExitOB
        IND1EXITOS = xCharts.mdlCommon.cIndExitOS
        IND1HASBEENFALLING = xCharts.mdlCommon.cIndFalling
        IND1HASBEENRISING = xCharts.mdlCommon.cIndRising
        IND1HGRTHANPREV = xCharts.mdlCommon.cIndHigherThanPrev
        IND1ISOB = xCharts.mdlCommon.cIndInOB
        IND1ISOS = xCharts.mdlCommon.cIndInOS
        IND1LWRTHANPREV = xCharts.mdlCommon.cIndLowerThanPrev
        IND1TURNEDDN = xCharts.mdlCommon.cIndTurnedDn
        IND1TURNEDUP = xCharts.mdlCommon.cIndTurnedUp
    End Enum

    ''' <summary>
    ''' Three tests of where the indicator stands (above, below, between), on constants no other
    ''' enum here takes.
    ''' </summary>
    Public Enum eAlgoTypeIIntFor1P As Integer
        IND1ISABV = xCharts.mdlCommon.cIndAbv
        IND1ISBLW = xCharts.mdlCommon.cIndBlw
        IND1ISBTWN = xCharts.mdlCommon.cIndBetween
    End Enum

    ''' <summary>
    ''' These take the N forms cIndCOAbvN and cIndCOBlwN, not the cIndCOAbv and cIndCOBlw that
    ''' IND1COABV and IND1COBLW take in eAlgoTypeIIntFor1A, so the two pairs differ in number.
    ''' </summary>
    Public Enum eAlgoTypeIIntFor2 As Integer
        IND2COABV = xCharts.mdlCommon.cIndCOAbvN
        IND2COBLW = xCharts.mdlCommon.cIndCOBlwN
    End Enum

    ''' <summary>
    ''' IND members take cMA* constants; PRICE members take cPrice* constants, testing price against
    ''' the average or against its own earlier values.
    ''' </summary>
    Public Enum eAlgoTypePopt As Integer
        INDHGRBY = xCharts.mdlCommon.cMAHgrBy
        INDHGRTHANPREV = xCharts.mdlCommon.cMAHigherThanPrev
        INDLWRBY = xCharts.mdlCommon.cMALwrBy
        INDLWRTHANPREV = xCharts.mdlCommon.cMALowerThanPrev
        INDTURNEDDN = xCharts.mdlCommon.cMATurnedDn
        INDTURNEDUP = xCharts.mdlCommon.cMATurnedUp
        PRICEABVMABY = xCharts.mdlCommon.cPriceAbvMAby
        PRICEABVMAWITHIN = xCharts.mdlCommon.cPriceAbvMAWithin
        PRICEBEENABVMA = xCharts.mdlCommon.cPriceBeenAbvMA
        PRICEBEENBLWMA = xCharts.mdlCommon.cPriceBeenBlwMA
        PRICEBLWMABY = xCharts.mdlCommon.cPriceBlwMABy
        PRICEBLWMAWITHIN = xCharts.mdlCommon.cPriceBlwMAWithin
        ''' <summary>
        ''' The crossings take the N forms of the price constants, unlike eAlgoTypeCopt's PRICECOABV
        ''' and PRICECOBLW.
        ''' </summary>
        PRICECOABV = xCharts.mdlCommon.cPriceCOAbvN
        PRICECOABVINANY = xCharts.mdlCommon.cPriceCOAbvNAny
        PRICECOBLW = xCharts.mdlCommon.cPriceCOBlwN
        PRICECOBLWINANY = xCharts.mdlCommon.cPriceCOBlwNAny
        PRICEHGRBY = xCharts.mdlCommon.cPriceHgrBy
        PRICEHGRTHANPREV = xCharts.mdlCommon.cPriceHigherThanPrev
        PRICELWRBY = xCharts.mdlCommon.cPriceLwrBy
        PRICELWRTHANPREV = xCharts.mdlCommon.cPriceLowerThanPrev
        PRICETURNEDDN = xCharts.mdlCommon.cPriceTurnedDn
        PRICETURNEDUP = xCharts.mdlCommon.cPriceTurnedUp
    End Enum

    ''' <summary>
    ''' Crossings of the lower and upper bands take the cClose* constants, while the middle-band
    ''' crossings take cCOAbvMB and cCOBlwMB, without that prefix.
    ''' </summary>
    Public Enum eAlgoTypePoptBBand As Integer
        BBANDABVUPPER = xCharts.mdlCommon.cAbvUB
        BBANDBLWLOWER = xCharts.mdlCommon.cBlwLB
        BBANDCROSSABVLOWER = xCharts.mdlCommon.cCloseCOAbvLB
        BBANDCROSSABVMIDDLE = xCharts.mdlCommon.cCOAbvMB
        BBANDCROSSABVUPPER = xCharts.mdlCommon.cCloseCOAbvUB
        BBANDCROSSBLWLOWER = xCharts.mdlCommon.cCloseCOBlwLB
        BBANDCROSSBLWMIDDLE = xCharts.mdlCommon.cCOBlwMB
        BBANDCROSSBLWUPPER = xCharts.mdlCommon.cCloseCOBlwUB
        IND1BEENFALLING = xCharts.mdlCommon.cBandFalling
        IND1BEENRISING = xCharts.mdlCommon.cBandRising
        IND1CHGDDIR = xCharts.mdlCommon.cBandChgdDir
        ''' <summary>
        ''' These two INANY members take the band constants cHighCOAbvUB and cLowCOBlwLB, not the
        ''' cInd* or cMA1* constants that the same names take in other enums.
        ''' </summary>
        IND1COABVINANY = xCharts.mdlCommon.cHighCOAbvUB
        IND1COBLWINANY = xCharts.mdlCommon.cLowCOBlwLB
        IND1TURNEDDN = xCharts.mdlCommon.cBandTurnedDn
        IND1TURNEDUP = xCharts.mdlCommon.cBandTurnedUp
    End Enum

    ''' <summary>
    ''' Each member takes a cMA1* constant; the relations to the second average also name MA2 in the
    ''' constant.
    ''' </summary>
    Public Enum eAlgoTypePoptMA1 As Integer
        IND1ABVMA2BY = xCharts.mdlCommon.cMA1AbvMA2by
        IND1ABVMA2WITHIN = xCharts.mdlCommon.cMA1AbvMA2Within
        IND1BEENABVMA = xCharts.mdlCommon.cMA1BeenAbvMA2
        IND1BEENBLWMA = xCharts.mdlCommon.cMA1BeenBlwMA2
        IND1BLWMA2BY = xCharts.mdlCommon.cMA1BlwMA2By
        IND1BLWMA2WITHIN = xCharts.mdlCommon.cMA1BlwMA2Within
        IND1CHGDDIR = xCharts.mdlCommon.cMA1ChgdDir
        IND1COABV = xCharts.mdlCommon.cMA1COAbv
        IND1COABVINANY = xCharts.mdlCommon.cMA1COAbvNAny
        IND1COBLW = xCharts.mdlCommon.cMA1COBlw
        IND1COBLWINANY = xCharts.mdlCommon.cMA1COBlwNAny
        IND1HASBEENFALLING = xCharts.mdlCommon.cMA1Falling
        IND1HASBEENRISING = xCharts.mdlCommon.cMA1Rising
        IND1HGRBY = xCharts.mdlCommon.cMA1HgrBy
        IND1HGRTHANPREV = xCharts.mdlCommon.cMA1HigherThanPrev
        IND1LWRBY = xCharts.mdlCommon.cMA1LwrBy
        IND1LWRTHANPREV = xCharts.mdlCommon.cMA1LowerThanPrev
        IND1TURNEDDN = xCharts.mdlCommon.cMA1TurnedDn
        IND1TURNEDUP = xCharts.mdlCommon.cMA1TurnedUp
    End Enum

    ''' <summary>
    ''' The relation members (above, below, been above or below, by, within) reuse the cMA1...MA2
    ''' constants, so IND2ABVMA1BY has the same number as IND1ABVMA2BY in eAlgoTypePoptMA1; only the
    ''' direction and change members take cMA2* constants.
    ''' </summary>
    Public Enum eAlgoTypePoptMA2 As Integer
        IND2ABVMA1BY = xCharts.mdlCommon.cMA1AbvMA2by
        IND2ABVMA1WITHIN = xCharts.mdlCommon.cMA1AbvMA2Within
        IND2BEENABVMA = xCharts.mdlCommon.cMA1BeenAbvMA2
        IND2BEENBLWMA = xCharts.mdlCommon.cMA1BeenBlwMA2
        IND2BLWMA1BY = xCharts.mdlCommon.cMA1BlwMA2By
        IND2BLWMA1WITHIN = xCharts.mdlCommon.cMA1BlwMA2Within
        IND2CHGDDIR = xCharts.mdlCommon.cMA2ChgdDir
        ''' <summary>
        ''' The crossings take cMA1COAbvN and cMA1COBlwN, not eAlgoTypePoptMA1's cMA1COAbv and
        ''' cMA1COBlw, so IND2COABV and IND1COABV differ in number while the INANY pairs share
        ''' theirs.
        ''' </summary>
        IND2COABV = xCharts.mdlCommon.cMA1COAbvN
        IND2COABVINANY = xCharts.mdlCommon.cMA1COAbvNAny
        IND2COBLW = xCharts.mdlCommon.cMA1COBlwN
        IND2COBLWINANY = xCharts.mdlCommon.cMA1COBlwNAny
        IND2HASBEENFALLING = xCharts.mdlCommon.cMA2Falling
        IND2HASBEENRISING = xCharts.mdlCommon.cMA2Rising
        IND2HGRBY = xCharts.mdlCommon.cMA2HgrBy
        IND2HGRTHANPREV = xCharts.mdlCommon.cMA2HigherThanPrev
        IND2LWRBY = xCharts.mdlCommon.cMA2LwrBy
        IND2LWRTHANPREV = xCharts.mdlCommon.cMA2LowerThanPrev
        IND2TURNEDDN = xCharts.mdlCommon.cMA2TurnedDn
        IND2TURNEDUP = xCharts.mdlCommon.cMA2TurnedUp
    End Enum

    ''' <summary>
    ''' Apart from the MA1 members at the end, each member has the same name and constant as in
    ''' eAlgoTypeIIntFor1A, so those numbers match across the two enums.
    ''' </summary>
    Public Enum eAlgoTypePoptOsc As Integer
        IND1ABVMA2BY = xCharts.mdlCommon.cIndAbvSLby
        IND1ABVMA2WITHIN = xCharts.mdlCommon.cIndAbvSLWithin
        IND1BEENABVMA = xCharts.mdlCommon.cIndBeenAbvSL
        IND1BEENBLWMA = xCharts.mdlCommon.cIndBeenBlwSL
        IND1BLWMA2BY = xCharts.mdlCommon.cIndBlwSLBy
        IND1BLWMA2WITHIN = xCharts.mdlCommon.cIndBlwSLWithin
        IND1CHGDDIR = xCharts.mdlCommon.cIndChgdDir
        IND1COABV = xCharts.mdlCommon.cIndCOAbv
        IND1COABVINANY = xCharts.mdlCommon.cIndCOAbvNAny
        IND1COBLW = xCharts.mdlCommon.cIndCOBlw
        IND1COBLWINANY = xCharts.mdlCommon.cIndCOBlwNAny
        IND1HASBEENFALLING = xCharts.mdlCommon.cIndFalling
        IND1HASBEENRISING = xCharts.mdlCommon.cIndRising
        IND1HGRTHANPREV = xCharts.mdlCommon.cIndHigherThanPrev
        IND1LWRTHANPREV = xCharts.mdlCommon.cIndLowerThanPrev
        IND1TURNEDDN = xCharts.mdlCommon.cIndTurnedDn
        IND1TURNEDUP = xCharts.mdlCommon.cIndTurnedUp
        ''' <summary>
        ''' The MA1 members test the signal line itself through the cSL* constants.
        ''' </summary>
        MA1CHGDDIR = xCharts.mdlCommon.cSLChgdDir
        MA1HASBEENFALLING = xCharts.mdlCommon.cSLFalling
        MA1HASBEENRISING = xCharts.mdlCommon.cSLRising
        MA1TURNEDDN = xCharts.mdlCommon.cSLTurnedDn
        MA1TURNEDUP = xCharts.mdlCommon.cSLTurnedUp
    End Enum

    ''' <summary>
    ''' The BY, WITHIN and INANY members share their constants with eAlgoTypePoptROC; the plain
    ''' crossings here take cPrAbvPRS and cPrBlwPRS.
    ''' </summary>
    Public Enum eAlgoTypePoptPPS As Integer
        PRICEABVPRSBY = xCharts.mdlCommon.cPrAbvPRSby
        PRICEABVPRSWITHIN = xCharts.mdlCommon.cPrAbvPRSwithin
        PRICEBLWPRSBY = xCharts.mdlCommon.cPrBlwPRSby
        PRICEBLWPRSWITHIN = xCharts.mdlCommon.cPrBlwPRSwithin
        PRICECOPRSABV = xCharts.mdlCommon.cPrAbvPRS
        PRICECOPRSABVINANY = xCharts.mdlCommon.cPrAbvPRSnAny
        PRICECOPRSBLW = xCharts.mdlCommon.cPrBlwPRS
        PRICECOPRSBLWINANY = xCharts.mdlCommon.cPrBlwPRSnAny
    End Enum

    Public Enum eAlgoTypePoptROC As Integer
        PRICEABVPRSBY = xCharts.mdlCommon.cPrAbvPRSby
        PRICEABVPRSWITHIN = xCharts.mdlCommon.cPrAbvPRSwithin
        PRICEBLWPRSBY = xCharts.mdlCommon.cPrBlwPRSby
        PRICEBLWPRSWITHIN = xCharts.mdlCommon.cPrBlwPRSwithin
        ''' <summary>
        ''' The plain crossings here take the N forms cPrAbvPRSn and cPrBlwPRSn, so the same member
        ''' name has a different number than in eAlgoTypePoptPPS.
        ''' </summary>
        PRICECOPRSABV = xCharts.mdlCommon.cPrAbvPRSn
        PRICECOPRSABVINANY = xCharts.mdlCommon.cPrAbvPRSnAny
        PRICECOPRSBLW = xCharts.mdlCommon.cPrBlwPRSn
        PRICECOPRSBLWINANY = xCharts.mdlCommon.cPrBlwPRSnAny
    End Enum

End Class
