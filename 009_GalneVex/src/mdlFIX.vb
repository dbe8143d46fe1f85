Imports ClassLibrary

''' <summary>
''' All builders and parsers here work on Strings delimited by cSOH. Each public function logs and
''' swallows its own exceptions, returning an empty string or 0 instead.
''' </summary>
Public Module mdlFIX

    '------------------ BASIC FIX SPECIFIC FUNCTIONS ------------------


    'This is the default seperator that should be appended after each tag and before the next tag i.e. | may be used instead
    Public Const cSOH As Char = Chr(1)

    Public Function GetBodyLength(ByVal sMsg As String) As String
        Try
            ' Counts the characters after the SOH that opens the 35 field up to the end of sMsg,
            ' so sMsg has to end where the body ends; a checksum field left on the end would be
            ' counted too. Example: that SOH at index 10 of a 50-character string gives 50 - 10 -
            ' 1 = 39. When no SOH-35 is found, IndexOf gives -1 and the whole length is returned.
            Return (sMsg.Length - sMsg.IndexOf(cSOH & MsgTag.MsgType) - 1).ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function


    Public Function GetChkSum(ByVal sMsg As String) As String
        Try
            'Generating the Checksum
            'A three byte simple checksum. CheckSum (always last field in message; i.e z. 
            'encryption, signatures or digests). 
            'Example: CheckSum=061 (here value “061” 
            'is example only) 
            'A byte is simply 8 bits so a three byte sum can range from 0 to 255 here. To generate a check sum 
            'for a message, sum the binary value of each character in the message and then take the modulo 256 
            'of the sum (“. . . ” is the message content between the “SOH” after the CheckSum field and the 
            'SOH delimiter that precedes the Checksum tag itself). 
            Dim lsSum As Long
            Dim i As Integer
            ' A Long total cannot overflow for any length a String can hold.
            Dim ChkSumval As Long
            Dim ArrMsg() As Char = sMsg.ToCharArray

            For i = 0 To ArrMsg.Length - 1
                ' Asc returns the code for the system's ANSI code page, so for characters above
                ' 127 the sum depends on that page. Plain ASCII text sums the same on any system.
                lsSum += Asc(ArrMsg(i))
            Next
            ' Mod 256 keeps the result in 0 to 255, and the format pads it to three digits.
            ' Example: "AB" sums 65 + 66 = 131, giving "131"; a sum of 300 gives 44, written
            ' "044". An empty message gives "000".
            ChkSumval = lsSum Mod 256
            Return ChkSumval.ToString("000")
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    'Get the total size of a single message in bytes from the start of soh=f to soh of checksum
    Public Function FetchMsgLength(ByVal sMsg As String) As Integer
        Try
            ' Finds the checksum text "10=" and returns the position one past the SOH that ends
            ' it. That is the full length of the first message when sMsg holds several in a row.
            ' Example: "10=" at index 40 with its SOH at 46 gives 47.
            Dim lBodyLenPos = sMsg.IndexOf(cSOH & MsgTag.CheckSum & "=") + 1
            If Not lBodyLenPos = 0 Then
                Dim lBodyLenEndPos = sMsg.IndexOf(cSOH, lBodyLenPos) + 1
                ' With no SOH after the checksum, IndexOf gives -1, the end becomes 0 and this
                ' test fails. The function then falls through and returns 0, as it also does when
                ' no checksum is found or on error.
                If lBodyLenEndPos > lBodyLenPos Then Return lBodyLenEndPos
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    Public Function FetchBodyLength(ByVal sMsg As String) As Integer
        Try
            ' The String result is converted to Integer on return. A missing or non-numeric tag
            ' makes that conversion throw, and the Catch lets the function fall through and return
            ' 0.
            Return FetchValue(sMsg, MsgTag.BodyLength)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    'Get the seqno of a single message
    Public Function FetchSeqNo(ByVal sMsg As String) As Integer
        Try
            Return Conv2Int(FetchValue(sMsg, MsgTag.MsgSeqNum))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    'Get the msgtype field of a single message
    Public Function FetchMsgType(ByVal sMsg As String) As String
        Try
            Return FetchValue(sMsg, MsgTag.MsgType)
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function


    'Fetch a value from the message
    Public Function FetchValue(ByVal sMsg As String, ByVal iMsgTag As MsgTag) As String
        Try
            ' The leading SOH keeps a search for 34= from matching inside 134=. It also means the
            ' first field of a message, which has no SOH before it, is never found. Only the first
            ' occurrence is returned, so a tag repeated in a group gives the first entry's value.
            Dim lsTagToFind As String = cSOH & iMsgTag & "="
            If sMsg.Contains(lsTagToFind) Then
                Dim piStartPos As Integer = sMsg.IndexOf(lsTagToFind) + lsTagToFind.Length
                ' This is a length, not an end index. A value with no SOH after it makes it
                ' negative, Substring throws, and the Catch returns an empty string. Example: SOH
                ' 35=D SOH starts just after "=" with length 1, giving "D". An empty value gives
                ' length 0 and "".
                Dim piLength As Integer = sMsg.IndexOf(cSOH, piStartPos) - piStartPos
                Return sMsg.Substring(piStartPos, piLength)
            Else
                'Tag not found
                Return String.Empty
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Public Function FetchMsgTagDesc(ByVal iMsgTag As Integer) As String
        Try
            ' GetName gives Nothing for a number with no member, and ToString on it throws.
            ' Undefined tags therefore come back as an empty string after being logged.
            Return System.Enum.GetName(GetType(MsgTag), iMsgTag).ToString
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function


    ''' <summary>
    ''' None (-1) marks no reason. The numbering skips 7, 8 and 12, so a cast from a received number
    ''' need not be a member. The Description attributes carry the text for each code.
    ''' </summary>
    Public Enum eSessionRejectReason As Short
        <ComponentModel.Description("No reason assinged")>
        None = -1
        <ComponentModel.Description("Invalid tag number")>
        InvalidTagNum = 0
        <ComponentModel.Description("Required tag missing")>
        ReqdTagMissing = 1
        <ComponentModel.Description("Tag not defined for this message type")>
        TagNotForThisMsg = 2
        <ComponentModel.Description("Undefined tag")>
        UndefinedTag = 3
        <ComponentModel.Description("Tag specified without a value")>
        TagWithoutValue = 4
        <ComponentModel.Description("Value is incorrect (out of range) for this tag")>
        IncorrectValue = 5
        <ComponentModel.Description("Incorrect data format for value")>
        IncorrectDataValue = 6
        <ComponentModel.Description("CompID problem")>
        CompIDProb = 9
        <ComponentModel.Description("SendingTime accuracy problem")>
        IncorrectSendingTime = 10
        <ComponentModel.Description("Invalid MsgType")>
        InvalidMsgType = 11
        <ComponentModel.Description("Tag appears more than once")>
        DuplTag = 13
        <ComponentModel.Description("Tag specified out of required order")>
        TagsOutOfOrder = 14
        <ComponentModel.Description("Repeating group fields out of order")>
        FieldsOutOfOrder = 15
        <ComponentModel.Description("Incorrect NumInGroup count for repeating group")>
        IncorrectNumInGrp = 16
        <ComponentModel.Description("Non 'data' value includes field delimiter (SOH character)")>
        FldDelimErr = 17
        <ComponentModel.Description("Other")>
        Other = 99
    End Enum

    Public Enum eCxlRejRespTo
        OrderCancelRequest = 1
        OrderCancelReplaceRequest = 2
    End Enum

    ''' <summary>
    ''' These are the plain numbers written in the field, not character codes as in the status
    ''' enums.
    ''' </summary>
    Public Enum eSide As Integer 'Tag 54,   CME FIX Spec 6.3
        Buy = 1
        Sell = 2
    End Enum

    Public Enum eOrdTyp 'Tag 40,   CME FIX Spec 6.3
        Market = 75
        Limit = 50
        [Stop] = 51
        StopLimit = 52
        MktIfTouched = 74
        MktWithLeftOverAsLimit = 75
        StopWithLeftOverAsLimit = 90
    End Enum

    'Order status: Identifies current status of order. 
    Public Enum eOrdStatus 'Tag 39, CME FIX Spec 6.3
        ''' <summary>
        ''' Values are the character codes of the one-character tag 39 values, as the bracketed
        ''' letters show (65 is [A]). Compare with AscW of the field's text, not a parsed number.
        ''' </summary>
        [New] = 48
        PartiallyFilled = 49
        Filled = 50 'Not used by GatewayMatching or RepositoryMatching
        Cancelled = 52
        Replaced = 53
        Rejected = 56
        Suspended = 57 'Used By MTA only ... to inidcate that an MTA order has been suspended due to the entry of a CMB order in the market.
        PendingNew = 65 '[A]
        Expired = 67 '[C]  Not used by GatewayMatching or RepositoryMatching
        Restated = 68 '[D]  
        PendingReplace = 69 '[E]
        Trade = 70 '[F] Used in MultiLeg reporting ONLY to indicate an execution against an order on the opposite side of the market [Scope: MultiLeg Reporting]
        TradeCorrect = 71 '[G] Used in MultiLeg reporting ONLY to indicate an execution against an order on the opposite side of the market [Scope: MultiLeg Reporting]
        TradeCancel = 72 '[H] Used in MultiLeg reporting ONLY to indicate an execution against an order on the opposite side of the market [Scope: MultiLeg Reporting]
        OrderStatus = 73 '[I] 
        Triggered = 76 '[L]      ' Indicates that a Stop order has been triggered by the market, and converted to a Limit order, or a Stop Limit order has been triggered by the market and converted to  a Limit order.
    End Enum

    Public Enum eAcctType As Integer
        Client = 0
        House = 1
    End Enum
    ''' <summary>
    ''' Shares member names with eAcctType but not values (Client is 0 there and 1 here), so the
    ''' enum used has to match the field being written.
    ''' </summary>
    Public Enum eAcctTypeNM As Integer
        Client = 1
        House = 3
    End Enum

    Public Enum eExecTransTyp As Integer
        [New] = 0
        Correct = 2
    End Enum

    Public Enum eMultiLegRepTyp
        SingleSecurity = 1
        IndlLegOfMultiLeg = 2
        MultiLegSecurity = 3
        'Customer defined strategy= ‘4’,              CME Does not support this option.
        MultiLegOrdOnLegInst = 9
    End Enum

    ''' <summary>
    ''' Each value is the character code of the single-character wire value, so case matters: Volume
    ''' is "B" and MarketBid is "b". ChrW of a member gives the character to send.
    ''' </summary>
    Public Enum eMDEntryType As Integer
        Bid = AscW("0")
        Offer = AscW("1")
        Trade = AscW("2")
        IndexValue = AscW("3")
        OpeningPrice = AscW("4")
        ClosingPrice = AscW("5")
        HighPrice = AscW("7")
        LowPrice = AscW("8")
        VWAP = AscW("9")
        Volume = AscW("B")
        OpenInterest = AscW("C")
        SpotPrice = AscW("D")
        UASR = AscW("K")
        LASR = AscW("L")
        HighestBidPrice = AscW("N") ' IF ADDED, REPLACE WITH BIDP
        LowestOfferPrice = AscW("O") ' IF ADDED, REPLACE WITH OFFERP
        MarketBid = AscW("b")
        MarketOffer = AscW("c")
        PreviousClose = AscW("f")
        PriceBand = AscW("g")
        OpeningOI = AscW("n")
        ClosingOI = AscW("o")
        ChangeinOI = AscW("p")
        DayHighOI = AscW("q")
        DayLowOI = AscW("r")
        BuyOrderVWAP = AscW("s")
        SellOrderVWAP = AscW("t")
        BuyOrderQty = AscW("u")
        SellOrderQty = AscW("v")
        Turnover = AscW("x")
        Trades = AscW("y")
    End Enum

    ''' <summary>
    ''' Each value is the FIX tag number, and concatenating a member with &amp; writes that number,
    ''' e.g. MsgTag.MsgType gives "35". The trailing comments list message types that carry the tag.
    ''' FetchMsgTagDesc maps numbers back through Enum.GetName, so a second member with an existing
    ''' number would make that lookup ambiguous.
    ''' </summary>
    Public Enum MsgTag
        None = -1
        EncryptMethod = 98           '0
        HeartBtInt = 108         '0
        ResetSeqNumFlag = 141        'sesssion reset confirmation in response to logon or message with tag=4

        NextExpectedMsgSeqNum = 789  'Will tell the other side of the next seq no it expects to receive

        Username = 553           '1
        Password = 554           '1
        NewPassword = 925        '1
        DefaultApplVerID = 1137  '1

        ConnectionType = 22001   'User|Default|PF|Sync
        WorkstationType = 22002  'DASD|TSO|CICS 

        TestReqID = 112          '1,4

        BeginSeqNo = 7           '2,4
        EndSeqNo = 16            '2,4

        RefSeqNum = 45           '3,4
        RefTagID = 371           '3,4
        RefMsgType = 372         '3,4
        SessionRejectReason = 373    '3,4

        GapFillFlag = 123        '4
        NewSeqNo = 36            '4

        Account = 1              '8, D, F
        ClOrdID = 11             '8, D, F, G, 9
        ExecID = 17              '8
        Text = 58                '8, 9, 3, j, 
        QuoteEntryID = 299            '8
        OrdType = 40             '8, D, F
        Price = 44               '8, D, F, G
        TimeInForce = 59         '8, D, F
        ExpireTime = 126         '8, D, F, G
        StopPx = 99              '8, D, F, G
        MaxFloor = 111           '8, D, F, G
        TriggerPriceDirection = 1109 '8, D, F, G
        NoPartyIDs = 453         '8, D, F, G
        PartyID = 448            '8, D, F, G
        PartyIDSource = 447      '8
        PartyRole = 452          '8, D, F, G
        TradeDate = 75           '8, 9, D, 
        HandlInst = 21           '8, D
        ExecInst = 18            '8, D
        Symbol = 55              '8, D, F, G
        SecurityID = 48          '8, D, F
        SecurityIDSource = 22    '8, F
        OrderBook = 30001        '8
        Side = 54                '8, 9, D, F
        TransactTime = 60        '8, 9, D, F, G
        OrderQty = 38            '8, D, F
        Currency = 15            '8, D, F   'LIKELY EMPTY
        OrigClOrdID = 41         '8, F, G, 9
        OrderID = 37             '8, F, G, 9
        SecondaryClOrdID = 526   '8, F, G, 9
        MassStatusReqID = 584    'AF, q, z , 8
        TotNumReports = 911     '8, q, r, (AF, U4),  DROPCOPY??????
        LastRptRequested = 912     '8
        TrdMatchID = 880         '8
        ExecRefID = 19           '8
        ExecType = 150           '8
        OrdStatus = 39           '8
        OrdRejReason = 103       '8, 9
        ExecRestatementReason = 378 '8
        LastQty = 32             '8
        LastPx = 31              '8
        LeavesQty = 151          '8
        CumQty = 14              '8
        AvgPx = 6                '8
        TradingProtectionLimit = 25002      '8,
        CxlRejResponseTo = 434   '9
        CxlRejReason = 102       '9
        MassStatusReqType = 585  'AF
        MassCancelRequestType = 530 'q
        MassCancelResponse = 531 'r
        MassCancelRejectReason = 532 'r
        RFQReqID = 644           'AG, R, DROPCOPY
        NoRelatedSym = 146       'S
        SubscriptionRequestType = 263 'V
        QuoteReqID = 131         'R, DROPCOPY
        QuoteRequestRejectReason = 658 ' R, DROPCOPY
        QuoteID = 117            'S, DROPCOPY
        QuoteResponseLevel = 301 ' S, V, DROPCOPY
        DefBidSize = 293         'S
        DefOfferSize = 294       'S
        NoQuoteSets = 296        'S
        QuoteSetID = 302         'S
        TotNoQuoteEntries = 304  '8 ,S, DROPCOPY
        NoQuoteEntries = 295     'S
        BidPx = 132              'S, 8  DROPCOPY
        OfferPx = 133            'S, 8  DROPCOPY
        BidSize = 134            'S, 8  DROPCOPY
        OfferSize = 135          'S, 8  DROPCOPY
        QuoteStatus = 297        '8, DROPCOPY
        QuoteRejectReason = 300  '8 DROPCOPY
        QuoteEntryRejectReason = 368 '8
        QuoteCancelType = 298    'Z, U22
        MarketReqID = 1393       'U4
        MarketID = 1301          'U4
        MarketSegmentID = 1300   'U4
        MarketReportID = 1394    'U4
        MarketSegmentDesc = 1396 'U4
        NoTickRules = 1205       'U4
        StartTickPriceRange = 1206 'U4
        TickIncement = 1208      'U4
        SecurityStatusReqID = 324  'd ,DROPCOPY
        SecurityTradingStatus = 326 ' d, DROPCOPY
        HaltReason = 327         ' Y
        SecurityReqID = 320      '330, d
        SecurityListRequestType = 559 '330, d
        SecurityResponseID = 322 '331, d
        SecurityRequestResult = 560 '331, d
        TotNoRelatedSym = 393    '331, d
        LastFragment = 893       '331, d
        SecurityType = 167       '330, 331, f
        MaturityMonthYear = 200  '330, 331, d, f
        MaturityDate = 541       '330, 331, d, f
        ContractMultiplier = 231 '330, 331, d
        SecurityDesc = 107       '330, 331, d, f, W, X
        MinTradeVol = 562        'D, SMDH, 330, 331, W, X
        RoundLot = 561           'D, SMDH, 330, 331, W, X
        NoLegs = 555             ' 330, 331, W, X
        LegSymbol = 600          ' 330, 331, W, X
        LegSecurityID = 602      ' 330, 331, W, X
        LegSecurityIDSource = 603 ' 330, 331, W, X
        LegSecurityDesc = 620    ' 330, 331, W, X
        LegRatioQty = 623        ' 330, 331, W, X
        LegSide = 624            ' 330, 331, W, X
        TradeSeqNoSeries = 7555  'DROPCOPY
        UnderlyingSymbol = 311  '330, 331
        UnderlyingSecurityID = 309  '330, 331
        UnderlyingSecurityIDSource = 305  '330, 331
        UnderlyingIssuer = 306  ' 330, 331
        UnderlyingSecurityDesc = 307 ' 330, 331
        NoMarketSegments = 1310 '  330, 331
        StrikePrice = 202       ' 330, 331, d, DROPCOPY, f
        StrikeValue = 968       '330, 331
        ExerciseStyle = 1194    '330, 331, d
        PutOrCall = 201          '330. 331, d
        HeadLine = 148           ' B, V
        NoLinesOfText = 33       ' B, W, X, V
        BusinessRejectRefID = 379 ' j
        BusinessRejectReason = 380 ' j
        BeginString = 8          '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        BodyLength = 9           '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        MsgType = 35             '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        ApplVerID = 1128         '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r, all FIX30,40,41,42 messages
        SenderCompID = 49        '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        TargetCompID = 56        '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        OnBehalfOfCompID = 115   '8 separate field
        MsgSeqNum = 34           '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        PossDupFlag = 43         '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        PossResend = 97          '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        SendingTime = 52         '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        OrigSendingTime = 122    '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        LastMsgSeqNumProcessed = 369    '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        CheckSum = 10            '0,1,2,3,4,5,8,9,j,A,D,F,G,q,r
        ExecTransType = 20 '8, 9
        SenderSubID = 50 'A
        TargetSubID = 57 'A
        ExecBroker = 76 'SMDH, 8, S, X
        RawDataLength = 95  'A
        RawData = 96        'A
        NMDiscQty = 1138    'SMDH
        SecondaryOrderID = 198  '8, DROP COPY,V, W, AI, AN
        AcctType = 204      ' 8 , D DROP COPY,V, W, AI, AN, F, G
        NMAcctType = 581     '8 , D, F, G
        MaturityDay = 205     ' f, DROP COPY,V, W, AI, AN, 8(V, f, AI, AN), 
        ExpireDate = 432    ' DROP COPY,V, W, AI, AN,(V),, 8 , D, F, G
        MultiLegReportingType = 442 ' DROP COPY,V, W, AI, AN, X, f
        SecondaryExecID = 527     '8, f
        TerminalInfo = 9227    'AE, 8 , D, M, U22, U4, F, G
        OrderSource = 30004     '8
        RiskLimitReportID = 1667 'CM, CR
        AllocAccount = 79   'CM, CR
        NoPartyRiskLimits = 1677    'CM, CR
        ListUpdAction = 1324    'CR
        NoPartyDetails = 1671   'CM, CR
        PartyDetailID = 1691    'CM, CR
        PartyDetailIDSource = 1692  'CM, CR
        PartyDetailRole = 1693     'CM, CR
        NoRiskLimits = 1669     'CM, CR
        NoRiskLimitTypes = 1529     'CM, CR
        RiskLimitType = 1530    'CM, CR
        RiskLimitAction = 1767  'CR
        RiskRednMode = 32033    'CR
        RiskLimitUtilAmt = 1766     'CM, CR
        RiskLimitUtilPerc = 1765    'CM, CR
        NoRiskInstScopes = 1534     'CM, CR
        InstScopeOperator = 1535    'CM, CR
        InstScopeSymbol = 1536      'CM, CR
        InstScopeProd = 1544        'CM, CR
        InstScopeSecurityGrp = 1545 'CM, CR
        NoUnderlyings = 711         '330, 331, W, X
        ServiceDeskUserID = 32024   'BW
        MemberUpdSource = 32025     'CM, CR
        SecurityAltID = 455         'd
        SecurityAltIDSource = 456   'd
        TradeReqID = 568            'AD, AE, AQ, DROP COPY
        TradeReqType = 569          'AD, AE, DROP COPY, AI, AJ, U24
        MatchType = 574             'AD, AE, DROP COPY, AI, AJ, U24
        CFICode = 461
        SecuritySubType = 762 '330, 331
        ProductComplex = 1227
        ApplReqID = 1346       ' BW
        ApplReqType = 1347     ' BW
        NoApplIDs = 1351       ' BW
        RefApplID = 1355       ' BW
        ApplBegSeqNum = 1182   ' BW, q
        ApplEndSeqNum = 1183   ' BW
        ApplID = 1180          ' BW, SMDH, V, W, X
        ApplSeqNum = 1181      ' BX, V
        ApplLastSeqNum = 1350  ' BX
        ApplResendFlag = 1352  ' BX
        TradeRepID = 571       ' 8, AD, AE, AQ
        TradeID = 1003         ' 8, AD, AE, AQ
        SecTradeID = 1040      ' 8, AD, AE, AQ
        TradeLinkID = 820      ' AD, AE, AQ, DROP COPY
        FirmTradeID = 1041     ' AD, AE, AQ, DROP COPY
        TradeRepRefID = 572    ' AD, AE, AQ, DROP COPY
        TradeHandlingInstr = 1123
        TradeRepType = 856       ' AD, DROP COPY, AI, AN
        TradeRepTransType = 487   ' AD, AE, D
        MatchStatus = 573             'AE, DROP COPY
        TradeType = 828         ' AE, DROP COPY
        TradeSubType = 829           ' AE, DROP COPY
        SettlDate = 64           'AE, DROP COPY
        NoSecurityAltID = 454  'AE, DROP COPY,8, AQ
        SettlMethod = 1193   'AE
        NoSides = 552         'D, F, G, AE 
        SideExecID = 1427     'AE
        PreAccount = 22005     'Pre-account flag to indicate booking of trade to a different account feature.
        PreAllocAccount = 22004 'Pre-account text entry point to enter book of trade to a different account
        OrderCategory = 1115    'D, F, G, CN, CR,  83
        SideLiquidityInd = 1444 '8
        LotType = 1093
        AllocID = 70             'AE, AS, AI
        RefAllocID = 72          'AE , AI
        AllocTransType = 71      'AE, AS
        AllocType = 626         'AE, AS
        AllocStatus = 87 'AE, AQ, AS
        TradeAllocStatus = 1840 'AQ
        InternalRefFlag = 22009   'AE, AS
        TotNumTradeReports = 748 'AD, DROP COPY
        TradeReqResult = 749 'AE, AQ, AS
        TradeReqStatus = 750 'AE, AQ, AS

        ApplRespID = 1353      'BX
        RefApplLastSeqNum = 1357 ' BX
        ApplRespError = 1354     'BX

        MDReqID = 262             'V
        NoMDEntryTypes = 267    'V
        MDEntryType = 269   'W, S DROP COPY,X
        MDEntryTime = 273           'W, S DROP COPY, V, X
        MDSubBookType = 1173     'V, W, X
        SecurityResponseType = 323 'd
        SecurityStatus = 965        'f
        Issuer = 106 'B, d, 330,331,W,X,V, f
        IssueDate = 225         '330,331
        SecurityGroup = 1151    'f
        NoInstrAttrib = 870     '330, 331, d,   W, X , V, DROP COPY
        InstrAttribType = 871   '330, 331, d,    W, X , V, DROP COPY
        InstrAttribValue = 872  '330, 331, d,     W, X , V, DROP COPY
        NoMDEntries = 268       'W, X, 
        UnitOfMeasure = 996      '330, 331
        PriceUnitOfMeasure = 1191 '330, 331
        MaxTradeVol = 1140       '330, 331, d
        DeliveryForm = 668      ' 330, 331 , d
        TradingReferencePrice = 1150 ' d
        NCDEXExpiryDate = 22010   'SMDH
        EventTimePeriod = 1826     'f
        MinDisclosedPerc = 22003  'D, F, AI, AJ,
        NoDelvScheduleSettlTimes = 41054 'f
        DelvScheduleSettlStart = 41055 'f
        DelvScheduleSettlEnd = 41056 'f
        ListMethod = 1198       '330, 331
        SecurityTradingEvent = 1174
        MDBookType = 1021
        RptSeq = 83             'W, X
        MDSecurityTradingStatus = 1682
        MDHaltReason = 1684
        PriceBandValues = 32032

        PriceLimitType = 1306
        LowLimitPrice = 1148
        HighLimitPrice = 1149

        MDEntryID = 278               'W, X
        MDEntryPx = 270 'W, X, S DROP COPY
        MDEntrySize = 271   'W, X
        MDEntryDate = 272   'W, X
        NumberofOrders = 346 ' X
        MDEntryPositionNo = 290
        MDPriceLevel = 1023
        OpenCloseIndicator = 30002
        MDUpdateAction = 279
        PriceLimitEvent = 32027
        PBAffectedSide = 32031
        PriceBandLevel = 32030
        PriceBandLimits = 32029
        PriceLimitUpdate = 32028
        TradeCondition = 277
        MDQuoteType = 1070
        MDStartType = 31001
        OrigTime = 42
        Urgency = 61
        ApplReportID = 1356    'BY
        ApplReportType = 1426  'BY
    End Enum

    Public Const c_ID_SECURITYDEFN As Integer = 14
    Public Const c_ID_SECURITYSTATUS As Integer = 15
    Public Const c_ID_MKTDATAINCRREF As Integer = 20
    Public Const c_ID_MKTDATASNAPSHOT As Integer = 18
    Public Const c_ID_HEARTBEAT As Integer = 3
    Public Const c_ID_NEWS As Integer = 24


    '======================================
    ''' <summary>
    ''' Gateway Message type Enums. . Valid value is 1 character.
    ''' </summary>
    Public Const cIM_HEARTBEAT As String = "0"
    Public Const cIM_TESTREQUEST As String = "1"
    Public Const cIM_RESENDREQUEST As String = "2"
    Public Const cIM_REJECT As String = "3"
    Public Const cIM_SEQUENCERESET As String = "4"
    Public Const cIM_LOGOUT As String = "5"
    Public Const cIM_EXECUTIONREPORT As String = "8"
    Public Const cIM_ORDERCANCELREJECT As String = "9"
    Public Const cIM_BUSINESSREJECT As String = "j"
    Public Const cIM_LOGON As String = "A"
    Public Const cIM_NEWORDERSINGLE As String = "D"
    Public Const cIM_ORDERCANCELREQUEST As String = "F"
    Public Const cIM_ORDERCANCEL_REPLACEREQUEST As String = "G"
    ''' <summary>
    ''' Some types are two characters, so tag 35 has to be compared as a whole string; a
    ''' first-character test would not tell "U1" from "U2".
    ''' </summary>
    Public Const cIM_TRADEAMENDREQUEST As String = "U1"
    Public Const cIM_TRADEAMENDREPORT As String = "U2"
    Public Const cIM_MASSCANCELREQUEST As String = "q"
    Public Const cIM_MASSCANCELREPORT As String = "r"
    Public Const c_PARTYRISKLIMITSREP As String = "CM"
    Public Const c_PARTYRISKLIMITSUPDREP As String = "CR"
    Public Const c_ORDERMASSSTATUSREQ As String = "AF"
    Public Const c_TRADECAPTUREREPREQ As String = "AD"
    Public Const c_APPLMSGREQ As String = "BW"
    Public Const c_TRADECAPTUREREP As String = "AE"
    Public Const c_TRADECAPTUREREPACK As String = "AQ"
    Public Const c_APPLMSGREQACK As String = "BX"

    ''' <summary>
    ''' Case tells types apart: "d" is a security definition while "D" is a new order single.
    ''' </summary>
    Public Const c_SECURITYDEFN As String = "d"
    Public Const c_SECURITYSTATUS As String = "f"
    Public Const c_MKTDATAINCRREF As String = "X"
    Public Const c_MKTDATASNAPSHOT As String = "W"

    ''' <summary>
    ''' Generate an identifier value. Ignore nanoseconds
    ''' </summary>
    Public Function GenerateRandomID() As String
        Try
            Randomize(Now.Millisecond)
            ' The day count since 1 January 1980 times 100000 puts the date in the leading digits,
            ' and Rnd fills the lower five. On day 15000 the result lies from about 1,500,000,000
            ' to 1,500,100,000. Uniqueness among IDs made on the same day rests on chance.
            Return CInt(DateDiff(DateInterval.Day, DateSerial(1980, 1, 1), Now) * 100000 + 100000 * CDbl(Rnd())).ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' The Heartbeat message is used to monitor the communication link. This message has no body. If 
    ''' no data is transmitted during an interval (as defined in the Logon message) then a Heartbeat is 
    ''' transmitted by each of the parties. The Heartbeat message should also be sent in reply to a Test 
    ''' Request.
    ''' </summary>
    Public Function TestRequest(ByVal sID As String) As String
        Try
            ' Returns only the 112 field and its SOH, with no header or trailer. A Nothing sID
            ' concatenates as empty, giving "112=" and SOH.
            Return MsgTag.TestReqID & "=" & sID & cSOH
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the body fields of a resend request for the given range of sequence numbers.
    ''' </summary>
    Public Function ResendRequest(ByVal iStartSeqNo As Integer, ByVal iEndSeqNo As Integer) As String
        Try
            ' Writes the range as given, e.g. (5, 9) yields "7=5" SOH "16=9" SOH; no check is made
            ' that start is at most end. In FIX, an EndSeqNo of 0 asks for everything from the
            ' start onward.
            Return MsgTag.BeginSeqNo & "=" & iStartSeqNo & cSOH & MsgTag.EndSeqNo & "=" & iEndSeqNo & cSOH
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function
End Module
