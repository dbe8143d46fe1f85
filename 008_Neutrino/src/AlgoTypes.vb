''' <summary>
''' The conditions an algo criterion can test, one enum per family of algo (Copt: conditions on
''' price and indicators; Popt: price options with moving averages, oscillators, Bollinger bands,
''' pivots and rate of change; IIntFor: intraday interval formulas). A condition keeps one number in
''' every family it belongs to, so a stored criterion reads the same whichever family names it.
''' </summary>
Public NotInheritable Class AlgoTypes

    Public Enum eAlgoTypeCopt As Integer
        INDFALLING = 60
        INDISCDINDIR = 63
        INDRISING = 66
        PRICECOABV = 84
        PRICECOBLW = 86
        PRICEFALLING = 92
        PRICEISCDINDIR = 95
        PRICERISING = 98
    End Enum

    Public Enum eAlgoTypeIIntFor1A As Integer
        IND1ABVMA2BY = 9
        IND1ABVMA2WITHIN = 10
        IND1BEENABVMA = 11
        IND1BEENBLWMA = 12
        IND1BLWMA2BY = 15
        IND1BLWMA2WITHIN = 16
        IND1CHGDDIR = 17
        IND1COABV = 18
        IND1COABVINANY = 19
        IND1COBLW = 20
        IND1COBLWINANY = 21
        IND1CROSSTLFROMABV = 22
        IND1CROSSTLFROMBLW = 23
        IND1ENTEROB = 24
        IND1ENTEROS = 25
        IND1EXITOB = 26
        IND1EXITOS = 27
        IND1HASBEENFALLING = 28
        IND1HASBEENRISING = 29
        IND1HGRTHANPREV = 31
        IND1ISOB = 35
        IND1ISOS = 36
        IND1LWRTHANPREV = 38
        IND1TURNEDDN = 39
        IND1TURNEDUP = 40
    End Enum

    Public Enum eAlgoTypeIIntFor1P As Integer
        IND1ISABV = 32
        IND1ISBLW = 33
        IND1ISBTWN = 34
    End Enum

    Public Enum eAlgoTypeIIntFor2 As Integer
        IND2COABV = 48
        IND2COBLW = 50
    End Enum

    Public Enum eAlgoTypePopt As Integer
        INDHGRBY = 61
        INDHGRTHANPREV = 62
        INDLWRBY = 64
        INDLWRTHANPREV = 65
        INDTURNEDDN = 67
        INDTURNEDUP = 68
        PRICEABVMABY = 74
        PRICEABVMAWITHIN = 75
        PRICEBEENABVMA = 78
        PRICEBEENBLWMA = 79
        PRICEBLWMABY = 80
        PRICEBLWMAWITHIN = 81
        PRICECOABV = 84
        PRICECOABVINANY = 85
        PRICECOBLW = 86
        PRICECOBLWINANY = 87
        PRICEHGRBY = 93
        PRICEHGRTHANPREV = 94
        PRICELWRBY = 96
        PRICELWRTHANPREV = 97
        PRICETURNEDDN = 99
        PRICETURNEDUP = 100
    End Enum

    Public Enum eAlgoTypePoptBBand As Integer
        BBANDABVUPPER = 1
        BBANDBLWLOWER = 2
        BBANDCROSSABVLOWER = 3
        BBANDCROSSABVMIDDLE = 4
        BBANDCROSSABVUPPER = 5
        BBANDCROSSBLWLOWER = 6
        BBANDCROSSBLWMIDDLE = 7
        BBANDCROSSBLWUPPER = 8
        IND1BEENFALLING = 13
        IND1BEENRISING = 14
        IND1CHGDDIR = 17
        IND1COABVINANY = 19
        IND1COBLWINANY = 21
        IND1TURNEDDN = 39
        IND1TURNEDUP = 40
    End Enum

    Public Enum eAlgoTypePoptMA1 As Integer
        IND1ABVMA2BY = 9
        IND1ABVMA2WITHIN = 10
        IND1BEENABVMA = 11
        IND1BEENBLWMA = 12
        IND1BLWMA2BY = 15
        IND1BLWMA2WITHIN = 16
        IND1CHGDDIR = 17
        IND1COABV = 18
        IND1COABVINANY = 19
        IND1COBLW = 20
        IND1COBLWINANY = 21
        IND1HASBEENFALLING = 28
        IND1HASBEENRISING = 29
        IND1HGRBY = 30
        IND1HGRTHANPREV = 31
        IND1LWRBY = 37
        IND1LWRTHANPREV = 38
        IND1TURNEDDN = 39
        IND1TURNEDUP = 40
    End Enum

    Public Enum eAlgoTypePoptMA2 As Integer
        IND2ABVMA1BY = 41
        IND2ABVMA1WITHIN = 42
        IND2BEENABVMA = 43
        IND2BEENBLWMA = 44
        IND2BLWMA1BY = 45
        IND2BLWMA1WITHIN = 46
        IND2CHGDDIR = 47
        IND2COABV = 48
        IND2COABVINANY = 49
        IND2COBLW = 50
        IND2COBLWINANY = 51
        IND2HASBEENFALLING = 52
        IND2HASBEENRISING = 53
        IND2HGRBY = 54
        IND2HGRTHANPREV = 55
        IND2LWRBY = 56
        IND2LWRTHANPREV = 57
        IND2TURNEDDN = 58
        IND2TURNEDUP = 59
    End Enum

    Public Enum eAlgoTypePoptOsc As Integer
        IND1ABVMA2BY = 9
        IND1ABVMA2WITHIN = 10
        IND1BEENABVMA = 11
        IND1BEENBLWMA = 12
        IND1BLWMA2BY = 15
        IND1BLWMA2WITHIN = 16
        IND1CHGDDIR = 17
        IND1COABV = 18
        IND1COABVINANY = 19
        IND1COBLW = 20
        IND1COBLWINANY = 21
        IND1HASBEENFALLING = 28
        IND1HASBEENRISING = 29
        IND1HGRTHANPREV = 31
        IND1LWRTHANPREV = 38
        IND1TURNEDDN = 39
        IND1TURNEDUP = 40
        MA1CHGDDIR = 69
        MA1HASBEENFALLING = 70
        MA1HASBEENRISING = 71
        MA1TURNEDDN = 72
        MA1TURNEDUP = 73
    End Enum

    Public Enum eAlgoTypePoptPPS As Integer
        PRICEABVPRSBY = 76
        PRICEABVPRSWITHIN = 77
        PRICEBLWPRSBY = 82
        PRICEBLWPRSWITHIN = 83
        PRICECOPRSABV = 88
        PRICECOPRSABVINANY = 89
        PRICECOPRSBLW = 90
        PRICECOPRSBLWINANY = 91
    End Enum

    Public Enum eAlgoTypePoptROC As Integer
        PRICEABVPRSBY = 76
        PRICEABVPRSWITHIN = 77
        PRICEBLWPRSBY = 82
        PRICEBLWPRSWITHIN = 83
        PRICECOPRSABV = 88
        PRICECOPRSABVINANY = 89
        PRICECOPRSBLW = 90
        PRICECOPRSBLWINANY = 91
    End Enum

End Class
