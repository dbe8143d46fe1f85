Imports System.Runtime.InteropServices

Partial Public Module Custom

#Region " Not included in Production "

    ''' <summary>
    ''' Serializing this structure also serializes each of its five ImageDet fields, so ImageDet has
    ''' to be serializable too, or serializing a UserConfig fails.
    ''' </summary>
    <Serializable()>
    Structure UserConfig
        ''' <summary>
        ''' The five names share one As clause, so each one is a separate ImageDet field, and every
        ''' name added here adds another field of the same type.
        ''' </summary>
        Public LogoBig, LogoSmall, LogoSmallRect, Icon, RAF As ImageDet
    End Structure

#End Region

    ''' <summary>
    ''' Codes travel as two-byte unsigned values, so a new code must lie between 0 and 65535 (the
    ''' largest here is 50000). A new code must not reuse a number already listed, because a receiver
    ''' dispatching on the code cannot tell two codes with one value apart; another name for a code
    ''' points at it (Name = OtherName). Declaration order carries no meaning; only the numbers do.
    ''' </summary>
    Public Enum MessageCodes As UShort
        ''' <summary>
        ''' The key-exchange codes sit apart in the 30000s. RequestBrokerPublicKey (30001),
        ''' PreLoginKeyExchange (30021) and AuthSessionKeyRequested (30022) are other names for them
        ''' further down, so a handler keyed on either name matches the same message.
        ''' </summary>
        BrokerPublicKey = 30001
        ClientPublicKey = 30011
        SessionKey = 30021
        HandShake = 30022
        ''' <summary>
        ''' Login is also LoginRequest and AuthClientLoginResponse, so the login request and its
        ''' response both travel as the value 1, and only direction or payload tells them apart.
        ''' </summary>
        Login = 1
        HtBt = 3
        Validate = 6010
        ReqPwd = 6011
        ValidateEmail = 6012
        ''' <summary>
        ''' BrokerRights 4 is also BrokerRightsinverts. The value 6 is reached as LinksList and
        ''' MapRightsInfo as well, and ScripMaster takes 5 between them.
        ''' </summary>
        BrokerRights = 4
        BrokerRightslnks = 6
        LogOff = 61
        LoginDetails = 62
        ScripMaster = 5
        ''' <summary>
        ''' The transaction-password change is the ordinary one plus 400: 38 becomes 438.
        ''' </summary>
        PwdChg = 38
        TransPwdChg = 438
        ''' <summary>
        ''' Client and dealer maintenance takes 31 to 34 with the adds first, so a modify code is
        ''' its add code plus 2 (AddClient 31, ModifyClient 33). ADD_CLIENT, MODIFY_DEALER and the
        ''' other upper-case names alias these.
        ''' </summary>
        AddClient = 31
        AddDealer = 32
        ModifyClient = 33
        ModifyDealer = 34
        Disconnect = 2

        Indices = 382
        Index = 383
        MappedClients = 54
        Groups = 57
        ''' <summary>
        ''' OrderReport 46 is also REQ_ORDERBOOK and ReqForOrdBk, and TradeReport 48 is
        ''' REQ_TRADEBOOK and ReqForTrdBk, so a report is requested and answered under one value.
        ''' </summary>
        OrderReport = 46
        ActivityRep = 45
        CFDPosnReport = 47
        SingleOrd = 146
        SingleTrd = 147

        TradeReport = 48
        SpdOrderReport = 449
        ''' <summary>
        ''' OrderMsgs and TradeMsgs are also REQ_ORDERBOOKMSG and REQ_TRADEBOOKMSG. The query codes
        ''' 625 to 628 run without a gap, and QRY_BOOKS is another name for 625.
        ''' </summary>
        OrderMsgs = 600
        TradeMsgs = 601
        QryBooks = 625
        QryOrdBk = 626
        QryTrdBk = 627
        QryNetPosn = 628


        ''' <summary>
        ''' Codes 40 to 42 double as request codes: REQ_MARGIN and MarginReport are 40,
        ''' REQ_MARGIN_DETAILS and MgnDetReport are 41, and REQ_HOLDING and HoldingReport are 42.
        ''' </summary>
        MarginInfo = 40
        MgnInfoDet = 41
        Holding = 42
        ''' <summary>
        ''' The margin summaries fill 251 to 254, and MsgMsgSumm aside, MsgMgnSumm is another name
        ''' for 252. UpdateExplMult 255, ReqMobTrdClCd to ReqTotTrdClCd 256 to 259 and TrdPkt 260
        ''' follow, so no value from 251 to 260 is free.
        ''' </summary>
        MgnSumm = 251
        MgnSumm1 = 252
        HAMgnSumm = 253
        HAMgnSumm1 = 254


        ''' <summary>
        ''' MarketStatusBC 444 is a separate value from MktStatus 5005 and SecMktStatus 5061, so
        ''' code matching one of them matches neither of the others.
        ''' </summary>
        MarketStatusBC = 444
        ExchMessage = 388
        HOMsgReq = 390

        ''' <summary>
        ''' Inside the module the bare name Token means the Token structure below. This member is
        ''' reached only as MessageCodes.Token, so the two names do not clash.
        ''' </summary>
        Token = 899 'Cancellation of Download

        ''' <summary>
        ''' Master download runs from request 500 through responses 501 to 515, and REQ_MASTER is
        ''' another name for 500. MasterDownloadResponseSize takes 510 inside that run, so 510 is no
        ''' exchange's response.
        ''' </summary>
        MasterDownloadRequest = 500
        CashMasterDwnldResp = 501
        ''' <summary>
        ''' Deprecated codes stay defined, so their numbers are still taken and must not be given to
        ''' new messages.
        ''' </summary>
        FNOMasterDwnldRespSumm = 502 'deprecated 
        FNOMasterDwnldRespDet = 503 'deprecated
        FNOMasterDwnldComplete = 504

        CurrMasterDwnldResp = 505
        ''' <summary>
        ''' The four-digit codes append a digit to the F&amp;O ones. For currency, 502, 503 and 504
        ''' become 5021, 5031 and 5041; for BSE F&amp;O they become 5022, 5032 and 5042.
        ''' </summary>
        CurrMasterDwnldRespSumm = 5021 'deprecated 
        CurrMasterDwnldRespDet = 5031 'deprecated
        CurrMasterDwnldComplete = 5041
        BSEFOMasterDwnldRespSumm = 5022
        BSEFOMasterDwnldRespDet = 5032
        BSEFOMasterDwnldComplete = 5042

        MCXCommMasterDwnldResp = 506
        MCXCurrMasterDwnldResp = 507

        NCDEXCommMasterDwnldResp = 508
        ICEXMasterDwnldResp = 509

        ''' <summary>
        ''' These three also answer to OrissaMasterDwnldResp (511), UTMasterDwnldResp (512) and
        ''' PNRMasterDwnldResp (514). In the same way, MCXSXMasterDwnldResp is 506 and
        ''' NCDEXMasterDwnldResp is 508.
        ''' </summary>
        ACEMasterDwnldResp = 511
        UCXMasterDwnldResp = 512
        PMMasterDwnldResp = 514

        MasterDownloadResponseSize = 510

        NCDEXSpreadMaster = 513

        ''' <summary>
        ''' eTranCodes.OptionSpreadMasterNM is defined from this member, so changing 515 here
        ''' changes that value as well.
        ''' </summary>
        NSEFOSpreadMaster = 515

        ''' <summary>
        ''' IncrMastDwnldComplete is also ScripMasterUpdated. The incremental download request
        ''' itself is IncrMastDwnld 395 (REQ_INCREMENTAL_MASTER).
        ''' </summary>
        IncrMastDwnldComplete = 525

        ExpiryGroup = 529

        GroupList = 551
        GroupTokenList = 552

        IncrMastDwnld = 395
        ClientDet = 396
        FundTransfer = 397

        ''' <summary>
        ''' The order lifecycle runs 1100 to 1110 in step order. The other-name block extends it
        ''' with eRMSOrdRejected 1112 and eOrderExpired 1113, while 1111 between them is LogTree,
        ''' which is not a stage. OrdRequest is also ReqOrd and ReqNOrderEntry.
        ''' </summary>
        OrdRequest = 1100
        RecdByBroker = 1101
        ProcByRMS = 1102
        SentToExch = 1103
        RecdByExch = 1104
        ''' <summary>
        ''' ExchConf has six other names: ePreMrktConf, ExchConfMod, OrderConf, OrderPlaced,
        ''' OrdReqConfByExch and RMSRCON_ORDER_PLACED. A handler keyed on any of them matches 1105.
        ''' </summary>
        ExchConf = 1105
        ''' <summary>
        ''' ExchRej 1106 is also ePrmRejected, OrderRejByExch, OrderRejConf,
        ''' OrderRejected_by_Exchange and RMSRCON_ORDER_REJECT.
        ''' </summary>
        ExchRej = 1106
        ''' <summary>
        ''' ExchFreeze 1107 is reached as eTriggerdOrder, OrderFrozen, OrderFrozenConf and
        ''' RMSRCON_ORDER_FROZEN. ExchKilled 1108 is reached as eOrderKilled, ExchCanConf,
        ''' Order_Killed_by_Exchange, OrderKillConf and RMSRCON_ORDER_KILLED.
        ''' </summary>
        ExchFreeze = 1107
        ExchKilled = 1108
        OrdConvMkt2Lmt = 1109
        ''' <summary>
        ''' SLTriggered is also eSLTriggerd, SLTrigger, SP1110, Trade_Confimation_SL and
        ''' RMSRCON_TRADE_STOPLOSS_TRIGGERED.
        ''' </summary>
        SLTriggered = 1110

        ''' <summary>
        ''' Spread stage codes are the plain order stage codes plus 1000, e.g. SentToExch 1103
        ''' becomes 2103 and ExchRej 1106 becomes 2106.
        ''' </summary>
        SPDSentToExch = 2103
        ''' <summary>
        ''' The spread run has no 2104, so its stages are 2103 and 2105 to 2107. SP2105, SP2106 and
        ''' SP2107 alias the last three.
        ''' </summary>
        SpdExchConf = 2105
        SpdExchRej = 2106
        SpdExchFreeze = 2107

        ''' <summary>
        ''' Trade stage codes are the order ones plus 100: 1103 to 1106 become 1203 to 1206.
        ''' </summary>
        TradeSentToExch = 1203
        ''' <summary>
        ''' TradeRecdByExch and TradeExchConf are also eAxPartialOrderTraded and eAxeOrderTraded.
        ''' </summary>
        TradeRecdByExch = 1204
        TradeExchConf = 1205
        TradeExchRej = 1206

        ''' <summary>
        ''' From 14 to 23 each request is followed by its response at the next number: 14 and 15, 16
        ''' and 17, and so on.
        ''' </summary>
        HLDTRequest = 14
        HLDTResponse = 15

        ECDTRequest = 16
        ECDTResponse = 17

        EMDTRequest = 18
        EMDTResponse = 19

        HCDTRequest = 20
        HCDTResponse = 21

        AMDTRequest = 22
        AMDTResponse = 23

        ''' <summary>
        ''' Feed codes repeat their low two digits under higher hundreds. MW_F 24 goes with
        ''' SpreadTick 224 and MW_FArray 924, TickDataRequest 28 with SpdTickRequest 228, and
        ''' TickDataResponse 29 with MktMvmt 229. VMU_F is another name for 24.
        ''' </summary>
        MW_F = 24
        SpreadTick = 224
        MW_FArray = 924
        IndicesBCast = 25
        Request_MBP_Information = 26
        BidOffer = 27
        TickDataRequest = 28
        SpdTickRequest = 228
        MktMvmt = 229
        ''' <summary>
        ''' TickDataPktSizeResponse 124 falls in the order-cancel block 120 to 129, past its stage
        ''' digits 0 to 3. GetTickData is another name for 29.
        ''' </summary>
        TickDataResponse = 29
        TickDataPktSizeResponse = 124
        ''' <summary>
        ''' ExchGenMsg 35 (ExGM_F), ExchMessage 388 and ExchMsgs 5006 are three distinct values.
        ''' </summary>
        ExchGenMsg = 35 'ExchMsg

        ''' <summary>
        ''' OI_F is another name for the response 37. The array form of the response takes 392, well
        ''' away from the pair.
        ''' </summary>
        OI_ScripChangeRequest = 36
        OI_ScripChangeResponse = 37
        OI_ScripChangeResponseArray = 392

        TradesReportResponse = 49

        ''' <summary>
        ''' The request-then-response pairing also holds here: 50 and 51, then 52 and 53.
        ''' </summary>
        BSECashStatusRequest = 50
        BSECashStatusResponse = 51

        NSEFnoStatusRequest = 52
        NSEFnoStatusResponse = 53

        ''' <summary>
        ''' BSETouchLine 56 is TLU_RT. Together with MappedClients 54, SuspendClient 55, Groups 57
        ''' and the group responses 58 to 60, this leaves no free value from 50 to 60.
        ''' </summary>
        BSETouchLine = 56

        GroupHeaderMasterResponse = 58
        GroupMasterResponse = 59
        GroupDetailsResponse = 60

        ''' <summary>
        ''' The pairs continue from 64 to 69. REQ_HIST_DATA is 68 and EODBackFill is 69.
        ''' </summary>
        LogRequest = 64
        LogResponse = 65

        WebLinksRequest = 66
        WebLinkResponse = 67

        EODRequest = 68
        EODResponse = 69

        ''' <summary>
        ''' The 52-week codes 70 and 71 and the analyzer codes 72 and 73 have no response codes
        ''' beside them. BCAST_ANALYZER_STARTED and BCAST_ANALYZER_STOPPED alias 72 and 73.
        ''' </summary>
        Week52High_Bcast = 70
        Week52Low_Bcast = 71

        StartAnalyzerBcast = 72
        StopAnalyzerBcast = 73

        ''' <summary>
        ''' Each request's broadcast is the next number, e.g. 74 and 75; the matching full responses
        ''' sit 300 higher at 374, 376 and 378.
        ''' </summary>
        TopTradedRequest = 74
        ''' <summary>
        ''' REQ_TOP_FIVE names request 74. The single-traded requests 80 and 82 have no responses
        ''' 300 higher, because 380 and 382 are ScripDetailResponseFNO and Indices.
        ''' </summary>
        TopTraded_Bcast = 75
        TopGainerRequest = 76
        TopGainer_Bcast = 77
        TopLoserRequest = 78
        TopLoser_Bcast = 79
        SingleTradedQtyRequest = 80
        SingleTradedQty_Bcast = 81
        SingleTradedValRequest = 82
        SingleTradedVal_Bcast = 83

        ''' <summary>
        ''' HOCall and LoginRequest2 keep the pairing at 84/85 and 86/87. GenericLogin is another
        ''' name for 86.
        ''' </summary>
        HOCallRequest = 84
        HOCallResponse = 85

        LoginRequest2 = 86
        LoginResponse2 = 87

        RemoveScripFromBcast = 92

        GeneralError = 97 'Any Application error
        ADS = 98 'ADS

        ''' <summary>
        ''' The spread and OCO error codes sit 1100 and 1200 above this one.
        ''' </summary>
        OrderError = 99
        ''' <summary>
        ''' SpdOrderError is also ePromError, and OCOOrderError is eModError. OrderError 99 itself
        ''' is eABError and ErrorMessage.
        ''' </summary>
        SpdOrderError = 1199
        OCOOrderError = 1299

        ''' <summary>
        ''' TickerReqResp 199 is BC_REQUEST_TICKER.
        ''' </summary>
        AddScripToBidOff = 191
        RemoveScripFromBidOff = 192
        TickerReqResp = 199
        ConnClients = 285

        OpenPosn = 290
        OpenShorts = 291

        TopTradedResponse = 374
        TopGainerResponse = 376
        TopLoserResponse = 378

        ''' <summary>
        ''' The switches interleave, so the on and off codes of one switch differ by 2. SetTMOn 201
        ''' (SetTM, RegisterTM) pairs with SetTMOff 203 (RemoveTM), and SetBindingOn 202 (SetBind,
        ''' BindID) pairs with SetBindingOff 204 (RemoveBind).
        ''' </summary>
        ActivityLogResponse = 200
        SetTMOn = 201
        SetBindingOn = 202
        SetTMOff = 203
        SetBindingOff = 204

        ''' <summary>
        ''' KilledByExch 205 (eKillOrderCancelled) is separate from ExchKilled 1108 in the
        ''' order-stage run.
        ''' </summary>
        KilledByExch = 205

        StartStopAutoOrders = 206
        OrderDataNext = 207
        TradeDataNext = 208
        ActivityLog2Response = 209

        ''' <summary>
        ''' Each order action owns a block of ten whose last digit gives the stage: 0 request, 1
        ''' received by broker, 2 RMS, 3 sent to exchange. For example, modify runs 110, 111, 112,
        ''' 113 and cancel runs 120 to 123. The same scheme holds for trades at 210 and 220, spreads
        ''' at 300 to 320 and OCO at 400 to 420, so a new action needs a fresh, wholly unused block.
        ''' </summary>
        OrderPlaceRequest = 100
        OrderModifyRequest = 110
        OrderCancelRequest = 120
        OrderExPlPlaceRequest = 130
        OrderExPlModifyRequest = 140
        OrderExPlCancelRequest = 150
        ''' <summary>
        ''' The 160 block is taken by packet codes: OrdPkt 160, ChangeProdType 161, OCOOrdPkt 163,
        ''' BadOrder 165 and BadSpdOrder 166. The 60 position repeats for trades (TrdPkt 260) and
        ''' spreads (SPDOrdPkt 360), so block 160 is not free for a new order action.
        ''' </summary>
        OrdPkt = 160 'Ord Pkt
        OCOOrdPkt = 163
        BadOrder = 165
        BadSpdOrder = 166
        TrdPkt = 260
        SPDOrdPkt = 360
        SPDOrderPlaceRequest = 300
        SPDOrderModifyRequest = 310
        SPDOrderCancelRequest = 320

        ''' <summary>
        ''' REQ_PLACE_OCO, REQ_MOD_OCO and REQ_CNCL_OCO are other names for 400, 410 and 420.
        ''' </summary>
        OCOPlaceReq = 400
        OCOModifyReq = 410
        OCOExitReq = 420

        ''' <summary>
        ''' Trade modify and cancel reuse the modify and cancel offsets one hundred up: 110 becomes
        ''' 210, and 120 becomes 220.
        ''' </summary>
        TradeModifyRequest = 210
        TradeCancelRequest = 220

        ''' <summary>
        ''' TradeError takes the request digit of block 230, so a trade action placed there would
        ''' collide at 230.
        ''' </summary>
        TradeError = 230

        ''' <summary>
        ''' The received-by-broker stage is the request plus 1, so OrderExPlCancelRequest 150 gives
        ''' 151. NewOrderConf or eAxPlace is 101, ModifyOrderConf or eAxModify is 111, and
        ''' CancelOrderConf or eAxCancel is 121.
        ''' </summary>
        OrderPlaceRecdByBroker = 101
        OrderModifyRecdByBroker = 111
        OrderCancelRecdByBroker = 121
        OrderExPlPlaceRecdByBroker = 131
        OrderExPlModifyRecdByBroker = 141
        OrderExPlCancelRecdByBroker = 151

        TradeModifyRecdByBroker = 211
        TradeCancelRecdByBroker = 221

        SPDOrderPlaceRecdByBroker = 301
        SPDOrderModifyRecdByBroker = 311
        SPDOrderCancelRecdByBroker = 321

        OCOPlaceRecdByBroker = 401
        OCOModifyRecdByBroker = 411
        OCOExitRecdByBroker = 421

        ''' <summary>
        ''' The RMS stage is the request plus 2. SendNewOrder and eAxePlaced are 102,
        ''' SendModifyOrder and eAxeModified are 112, and SendCancelOrder and eAxeCancelled are 122.
        ''' </summary>
        OrderPlaceRMS = 102
        OrderModifyRMS = 112
        OrderCancelRMS = 122
        OrderExPlPlaceRMS = 132
        OrderExPlModifyRMS = 142
        OrderExPlCancelRMS = 152
        TradeModifyRMS = 212
        TradeCancelRMS = 222

        SpdOrderPlaceRMS = 302
        SpdOrderModifyRMS = 312
        SPDOrderCancelRMS = 322

        OCOPlaceRMS = 402
        OCOModifyRMS = 412
        OCOExitRMS = 422

        ''' <summary>
        ''' The sent-to-exchange stage is the request plus 3. eExPlace, eExModify and eExCancel
        ''' alias 103, 113 and 123.
        ''' </summary>
        OrderPlaceSentToExch = 103
        OrderModifySentToExch = 113
        OrderCancelSentToExch = 123
        OrderExPlPlaceSentToExch = 133
        OrderExPlModifySentToExch = 143
        OrderExPlCancelSentToExch = 153
        TradeModifySentToExch = 213
        TradeCancelSentToExch = 223

        SPDOrderPlaceSentToExch = 303
        SPDOrderModifySentToExch = 313
        SPDOrderCancelSentToExch = 323

        ''' <summary>
        ''' OCO place walks 401 (eAxeOrderReq), 402 (eAxeOrderReqCleared) and 403 (eAxOrderIFSent).
        ''' OCO exit walks 421 (eAxeOrderCancelled), 422 (eAxeOrderCancelCleared) and 423.
        ''' </summary>
        OCOPlaceSentToExch = 403
        OCOModifySentToExch = 413
        OCOExitSentToExch = 423

        ''' <summary>
        ''' Exchange-stage codes do not follow the block-of-ten scheme, so they cannot be derived
        ''' from the request code by arithmetic.
        ''' </summary>
        OrderPlaceRecdByExch = 2001
        ''' <summary>
        ''' Plain received codes step 40 and 70 up from place (2001, 2041, 2071). Spread codes add
        ''' 1000 (3001, 3041, 3071), and trade modify and cancel add 100 to the order ones (2141,
        ''' 2171).
        ''' </summary>
        OrderModifyRecdByExch = 2041
        OrderCancelRecdByExch = 2071
        ''' <summary>
        ''' Exercise codes come in triples of received, confirmed and rejected. Place is 4001, 4002
        ''' and 4003 (eExeOrderRejected), modify is 4006, 4007 and 4008, and cancel is 4009, 4010
        ''' and 4011. Traded is 4012 and expired is 4014, both given only as numbers among the other
        ''' names.
        ''' </summary>
        OrderExPlPlaceRecdByExch = 4001
        OrderExPlModifyRecdByExch = 4006
        OrderExPlCancelRecdByExch = 4009
        TradeModifyRecdByExch = 2141
        TradeCancelRecdByExch = 2171

        SPDOrderPlaceRecdByExch = 3001
        SPDOrderModifyRecdByExch = 3041
        SPDOrderCancelRecdByExch = 3071


        ''' <summary>
        ''' Confirmations for place, modify and cancel run 2073 to 2075. A modify or cancel
        ''' rejection is its received code plus 1, e.g. 2041 to 2042, with eAxeModRejected next at
        ''' 2043. Trade and spread rejections shift these by 100 and 1000, so 2042 becomes 2142 and
        ''' 3042.
        ''' </summary>
        OrderPlaceExchConf = 2073
        OrderModifyExchConf = 2074
        OrderCancelExchConf = 2075
        OrderExPlPlaceExchConf = 4002
        OrderExPlModifyExchConf = 4007
        OrderExPlCancelExchConf = 4010
        ''' <summary>
        ''' Place rejection stands apart at 2231, and at 3231 for spreads. It is also eExRejected,
        ''' MSG_REJNEWORD_CONF, MsgExchPlaceRej, OrderRejection, PLACE_REJ and PlaceOrderRejected.
        ''' </summary>
        OrderPlaceExchReject = 2231
        OrderModifyExchReject = 2042
        OrderCancelExchReject = 2072
        TradeModifyExchReject = 2142
        TradeCancelExchReject = 2172

        SPDOrderPlaceExchReject = 3231
        SPDOrderModifyExchReject = 3042
        SPDOrderCancelExchReject = 3072

        ''' <summary>
        ''' OrderExchFreeze 2170 (ePrmTriggerd) sits just below TradeCancelRecdByExch 2171.
        ''' </summary>
        OrderExchFreeze = 2170
        TradeStopLossTriggred = 2212

        ''' <summary>
        ''' TradeConf 2222 is also eTrdConf and TrdConf, and NIFTYTrdConf takes 2225 further down.
        ''' TrdModf 2333 is EdittedTradeDetails, with its error at 2334.
        ''' </summary>
        TradeConf = 2222
        TrdModf = 2333
        TrdModfErr = 2334

        ChangeProdType = 161

        ''' <summary>
        ''' The control codes fill 31000 to 31005 with no gap.
        ''' </summary>
        Ctrl_SENT2EXCH = 31000
        Ctrl_IMLConnected = 31001
        Ctrl_IMLDisConnected = 31002
        Ctrl_NSEOrderCH2EC = 31003
        Ctrl_NSEFNOOrderCH2EC = 31005
        Ctrl_BSEOrderCH2EC = 31004

        ''' <summary>
        ''' This request and response take 379 and 380. No name uses 381, and 382 is Indices.
        ''' </summary>
        ScripDetailRequestFNO = 379
        ScripDetailResponseFNO = 380

        ''' <summary>
        ''' REQ_ACTIVE_CONTRACTS names 384. ADS turnover inverts the usual pairing: the request is
        ''' 394 and the response 393.
        ''' </summary>
        FNOActiveOptionScripRequest = 384
        FNOActiveOptionScripResponse = 385
        ErrorMsgResponse = 9001
        ADSTurnoverRequest = 394
        ADSTurnoverResponse = 393

        ''' <summary>
        ''' RCConn 997 and DualLogin 999 leave 998 unnamed. USERMSG 777 is followed by
        ''' MsgMsgReplyConf, MsgMsgReplyFailure and MsgMsgReplyNotConf at 778 to 780, which are
        ''' given only as numbers in the other-name block.
        ''' </summary>
        RCConn = 997
        DualLogin = 999
        USERMSG = 777 'for client platform

        ''' <summary>
        ''' Inside the module the bare name NIFTYMCap means the structure of that name. This member
        ''' is reached as MessageCodes.NIFTYMCap.
        ''' </summary>
        NIFTYMCap = 10000
        NIFTYRates = 10001
        OrdReqNIFTYStrat = 11000
        OrdReqNIFTYStratRMS = 11001
        OrderNIFTYError = 11002
        StratReport = 11003
        NIFTYTrdConf = 2225

        UpdExitArb = 11010
        OrdReqNIFTYStratCashTesting = 11025
        OrdReqSqOff = 11030
        OrdReqCancel = 11031
        StopStrat = 15001
        CancStratOrds = 15002

        ''' <summary>
        ''' With the groups, exchange-IP, square-off, LTP-variance and reconciliation codes below,
        ''' 20000 to 20016 is fully taken. REQ_SCRIP_LEVEL_LIMITS and UPD_SCRIP_LEVEL_LIMITS alias
        ''' 20000 and 20001.
        ''' </summary>
        ScripLevelLimit = 20000
        UpdScripLevelLimit = 20001

        ICEXWQ = 33001

        ''' <summary>
        ''' UserID 5000 sits amid real-time codes that pair with the _F codes. MktWatch 5001
        ''' (VMU_RT), MktDepth 5002 (BO_RT), OpenInt 5003 (OI_RT) and Vol_RT 5008 pair with 24, 27,
        ''' 37 and 30.
        ''' </summary>
        SBS = 4999
        UserID = 5000
        MktWatch = 5001
        StaticMW = 5071

        ''' <summary>
        ''' FullMW 5075 is REQ_MKT_WATCH_LIST. LiteMW and StopLiteMW are a start and stop pair at
        ''' 5095 and 5096, and IPSTAMW 5098 pairs with IPSTAMD 5099.
        ''' </summary>
        FullMW = 5075
        FullSpdMW = 5076
        IPSTAMW = 5098
        LiteMW = 5095
        StopLiteMW = 5096

        ''' <summary>
        ''' Spread streaming interleaves with plain streaming: SpdMW 5014 (REQ_SPD_BCAST),
        ''' BestBidOff 5015, SpdMD 5016 (REQ_SPD_BEST_FIVE) and SpdBestBO 5017.
        ''' </summary>
        SpdMW = 5014

        MktDepth = 5002
        IPSTAMD = 5099
        SpdMD = 5016
        BestBidOff = 5015
        SpdBestBO = 5017
        OpenInt = 5003
        MktStatus = 5005
        SecMktStatus = 5061
        ExchMsgs = 5006
        UserMsgs = 5007
        NewHOMsg = 5009

        ''' <summary>
        ''' ADST 5010 is GET_ADST. TopTrd, TopGnr and TopLsr at 5011 to 5013 are distinct from the
        ''' request codes 74, 76 and 78.
        ''' </summary>
        ADST = 5010
        TopTrd = 5011
        TopGnr = 5012
        TopLsr = 5013

        SummInfo = 5025
        DAWatch = 5026

        ''' <summary>
        ''' VWAPChk below declares a field As xDARTEvent. In that position the name means a type, so
        ''' this member is only reached as MessageCodes.xDARTEvent.
        ''' </summary>
        xDARTEvent = 5027

        PivotWatch = 5028

        ActionWatch = 5030

        SpdComp = 5051
        SpdCompStop = 5052

        ExchLogOff = 5150
        ''' <summary>
        ''' AddTokenMW 6001 is REQ_SCRIP, RemoveTokenMW 6002 is STOP_SCRIP, and AddTokenMD 6003 is
        ''' REQ_OI_AND_BEST_FIVE. Depth removal is 6604 (STOP_OI_AND_BEST_FIVE), not 6004, so a
        ''' remove code cannot be computed by adding one to its add code.
        ''' </summary>
        AddTokenMW = 6001
        RemoveTokenMW = 6002
        AddTokenMD = 6003

        RemoveTokenMD = 6604

        ''' <summary>
        ''' Here 6601 and 6604 to 6610 are all named, while 6602 and 6603 are not.
        ''' </summary>
        SPANExpMgn = 6610

        ExchStatus = 6605
        ExchTime = 6609

        BSEQryOrdResp = 6606
        BSETWLimits = 6607

        SecurityInfo = 6601
        ContractDesc = 6608
        ''' <summary>
        ''' ContSpecUM 6508 (CONT_SPECUM_BAND) is ContractDesc 6608 less 100.
        ''' </summary>
        ContSpecUM = 6508

        ''' <summary>
        ''' ForgotPwd is also FORGOT_PASSWORD, ForgotPwdRequest and ForgotPwdResponse, so the
        ''' request and its answer share 6652. The resets follow at 6653 to 6655 with upper-case
        ''' other names.
        ''' </summary>
        ForgotPwd = 6652
        ResetPwd = 6653
        ResetTrxPwd = 6654
        ResetBothPwd = 6655

        ''' <summary>
        ''' Codes 6551 to 6555 are aliased in order by REQ_DEALER_WISE_EXPOSURE,
        ''' REQ_CLIENT_WISE_EXPOSURE, REQ_SCRIP_WISE_NET_POSN, REQ_CLWISE_NET_POSN and
        ''' REQ_SCWISE_CL_NET_POSN.
        ''' </summary>
        DlrwiseExp = 6551
        ClwiseExp = 6552
        ScripwiseNetPosn = 6553
        CSNetPosn = 6554
        SCNetPosn = 6555

        ''' <summary>
        ''' ScripDetailResponse below has a field As ScripDetails. There the name means a type, not
        ''' this member (REQ_ALL_SCRIP_DETAILS).
        ''' </summary>
        ScripDetails = 9081
        ScripUpdate = 9082

        AllClientCodes = 10
        AllBranches = 11
        AllDealerCodes = 12

        ''' <summary>
        ''' SuspendClient is 55, but its revoke, reactivate, unlock and deactivate codes sit at 9056
        ''' to 9059.
        ''' </summary>
        ClientDetails = 9021
        AllClientsSumm = 9051
        SuspendClient = 55
        RevokeSuspension = 9056
        ReactivateClient = 9057
        DeactivateClient = 9059

        ''' <summary>
        ''' Codes 9071 to 9083 are all taken: sessions 9071, password 9072, transaction password
        ''' 9073, failed logins 9074, limits 9075, lock 9076, suspension 9077, reactivations 9078,
        ''' modifications 9079, active clients 9080, scrip details and update 9081 and 9082, and
        ''' last logins 9083.
        ''' </summary>
        LastLogins = 9083

        ActiveClients = 9080

        ReactivatedLog = 9078
        LimitChangesLog = 9075
        FailedLoginsLog = 9074
        SuspendRevokeLog = 9077
        ClCrModfLog = 9079

        LoginLogoffLog = 9071
        PwdChgLog = 9072

        LockUnlockLog = 9076

        ScripGrps = 20003

        ''' <summary>
        ''' Margin codes fill 9061 to 9064. REQ_MODIFY_MARGIN and SAOReqmodmrgn both name 9061.
        ''' </summary>
        MarginDetails = 9062
        Clients = 20004
        UnlockClient = 9058
        ClientGrpsBlked = 20005
        UpdateMargin = 9061
        UpdDlrMgn = 9063
        DlrMgnDet = 9064
        UpdClientGrpBlking = 20002

        TrxPwdChgLog = 9073

        LimitDetails = 9022
        UserInfoDetails = 9023

        ''' <summary>
        ''' The order and trade listings fill 556 to 562. GET_BAD_ORDERS is 558 and REQ_OT_EOI is
        ''' 562.
        ''' </summary>
        OrderStatus = 559
        AllNetPosn = 556
        AllPendOrd = 557
        BadOrders = 558
        AllOrders = 560
        AllTradeReport = 561
        OrdTrdByEOI = 562

        AutoSqOff = 701

        ''' <summary>
        ''' PaymentLog 43 sits among the 40s reports, beside MarginInfo 40 to Holding 42 and
        ''' ActivityRep 45.
        ''' </summary>
        PaymentLog = 43

        ClBankDetails = 9044

        TransLog = 9010

        ''' <summary>
        ''' LogTree sits in the order-stage run right after SLTriggered 1110, so no new order stage
        ''' can take 1111.
        ''' </summary>
        LogTree = 1111

        RetMsg = 9
        RespMsg = 8

        ''' <summary>
        ''' Codes 7001 to 7011 run without a gap, and PwdOption and PwdOptionSett add 7016 and 7017.
        ''' </summary>
        BackTest = 7001
        MktCloseStats = 7002
        DPRNotification = 7003
        InstMgnChg = 7004
        BrokerLimit = 7005
        TrigAlrtNotif = 7006
        ErrorCdDnld = 7007
        WrHsLoc = 7008
        SqrOffClient = 7009
        ClientMgn = 7010
        ScripMgn = 7011

        ''' <summary>
        ''' In the 40000s, the summaries are 40014 to 40017, the logs 40018 to 40029, and the block
        ''' and report codes 40030 to 40046. SSO is 40050 and 40051, TradeFileBO 40060, and
        ''' AdhocLimits (AdHocLimit) 40151.
        ''' </summary>
        EntityMaster = 40018
        ScripMasterLog = 40019
        ExchConnIPLog = 40020
        ScripCategoryLog = 40021
        BrokerLimitLog = 40022
        PWDChangebyAdminLog = 40023
        ExpMultLog = 40024
        SentToExchOrderLog = 40025
        FileUploadLog = 40026
        AdminSqrOffLog = 40029

        AdhocLimits = 40151

        ClScripCat = 20006

        ScripDataRequest = 40041
        ScripCatDelete = 40042
        ScripCatUpdate = 40043
        ''' <summary>
        ''' Here the response 20008 comes before its request 20009. LTP variance likewise puts its
        ''' update at 20014, below its request at 20015.
        ''' </summary>
        ExchConnIPsDataResp = 20008
        ExchConnIPsRequest = 20009
        ExchConnIPsDelete = 20010
        ExchConnIPsUpdate = 20011
        SqrOffPendOrd = 20012
        SqrOffOpenPos = 20013
        ''' <summary>
        ''' The broker-level limit request and update are 786 and 888. Server config is 991, its
        ''' update 992 and the update's response 993.
        ''' </summary>
        BrokerLevelLimit = 786
        BrokerLevelLimitUpd = 888
        ServerConfig = 991
        ServerConfigUPD = 992
        ServerConfigUPDResp = 993
        UpdateExplMult = 255
        LTPvarianceReq = 20015
        LTPvarianceUpd = 20014
        MgnReconRpt = 20016
        OrderSummary = 40014
        SummData = 40015
        TradesSummData = 40016
        TradesSummary = 40017
        BankNames = 8888
        BankDetails = 9999
        ScripCatDataResp = 20007
        UnBoundClient = 40027
        UnBoundClientLog = 40028
        BlockClient = 40030
        UnblockClient = 40031
        LogsHistReport = 40032
        TradesSumm = 40033
        ClsWiseLimitReport = 40034
        AllClientsDetails = 40035
        AllDealerDetails = 40036
        AllPendingOrders = 40037
        MisMatchTrds = 40038
        BlockNSellLog = 40039
        ClientsLog = 40040
        FundTransferLog = 40044
        TradeFileDownload = 40045
        BlockScripRep = 40046
        PwdOption = 7016
        PwdOptionSett = 7017

        ''' <summary>
        ''' Codes 91 to 99 are all used: ErrMsg, RemoveScripFromBcast, ClientCounts 93 to 95,
        ''' UpdateMID, GeneralError, ADS and OrderError.
        ''' </summary>
        ErrMsg = 91

        ClientCounts = 93
        ClientCounts1 = 94
        ClientCounts2 = 95

        UpdateMID = 96

        ''' <summary>
        ''' These codes use the spare last digits 7 to 9 of the order blocks. That covers 107 to
        ''' 109, 117 and 118, 127, 137 and 157, so a new code in an order block must avoid stage
        ''' digits 0 to 3.
        ''' </summary>
        UserInfoDet = 107
        ClientLoginLog = 108

        UpdateServConfg = 109

        SqrOffOnly = 117
        SaveSqrOffOnly = 118

        ReqDealer = 127

        ReqClientMargin = 137
        ReqAllocateMargin = 157

        ''' <summary>
        ''' Codes 256 to 259 run without a gap. TrdPkt takes 260, and 262 to 276 follow, also
        ''' without a gap.
        ''' </summary>
        ReqMobTrdClCd = 256
        ReqDlrTrdClCd = 257
        ReqOthTrdClCd = 258
        ReqTotTrdClCd = 259

        Add2SSO = 40050
        RemFromSSO = 40051

        TradeFileBO = 40060

        GenericQuery = 50000

        ''' <summary>
        ''' VenBackFill and VenEoD at 2801 and 2802 lie apart from the 2000s exchange-stage codes.
        ''' </summary>
        VenBackFill = 2801
        VenEoD = 2802

        ReqEntityMasterDetails = 275
        UpdateEntityMasterDetails = 276

        LogsReport = 262
        LogsReportData = 263
        OTPLogs = 264
        LoginSummary = 265
        ActiveUsers = 266

        ReqLimits = 267
        ReqUpdateLimits = 268

        ReqPendOrderLimit = 269
        ReqUpdatePendOrdLimit = 270

        AllDormantClientsSumm = 271

        TradingClientsList = 272

        MonthlyLogins = 273

        MonthlyGuestsLogins = 274
        AppClConn = 12052
        AppClDisconn = 12053

        ''' <summary>
        ''' The call codes are LoginAnalysis 750, the lifecycle 751 to 759 and the market calls 765
        ''' to 767, and NseMktStatistics is another name for 767. They are MessageCodes values,
        ''' separate from the eCallType numbers below.
        ''' </summary>
        LoginAnalysis = 750

        CreateCall = 751
        OpenCall = 752
        CloseCall = 753

        TgtHit = 754
        CallCreated = 755
        GetCallReports = 756
        CallManualClose = 757
        TextNotification = 758
        PPHit = 759

        MktCallReq = 765
        MktCall = 766
        MktCalls = 767

        ''' <summary>
        ''' CombinedRep is also COMBBADORD_REQ and ProcessComboReport.
        ''' </summary>
        CombinedRep = 825
        ''' <summary>
        ''' Names the terminal uses: most are other names of the codes above; the numbers are codes of
        ''' their own (exercise rejects 4003/4008/4011, delivery intentions 15xx, ...).
        ''' </summary>
        ACTIVITY = ActivityRep : ActivityReport = ActivityRep : ADD_CLIENT = AddClient : ADD_DEALER = AddDealer
        ''' <summary>
        ''' Only the value travels, so several names for one value cannot be told apart once
        ''' received. Enum.ToString or GetName on such a value may return any of its names, and in a
        ''' Select Case two arms on names of one value let only the first arm run.
        ''' </summary>
        AdHocLimit = AdhocLimits : ADS_F = ADS : AlertPartExercised = OrderExPlModifyExchConf
        AuthClientLoginResponse = Login : AuthSessionKeyRequested = HandShake : BC_REQUEST_TICKER = TickerReqResp
        BCAST_ANALYZER_STARTED = StartAnalyzerBcast : BCAST_ANALYZER_STOPPED = StopAnalyzerBcast
        BCAST_SECURITY_STATUS = SecMktStatus : BCAST_SPD_COMPLETE = SpdComp : BindID = SetBindingOn : BO_F = BidOffer
        BO_RT = MktDepth : BrokerRightsinverts = BrokerRights : CancelOrder = OrderCancelRequest
        ''' <summary>
        ''' CFDNewOrderConf 171 is a code of its own in the 170 block, which no order action uses.
        ''' </summary>
        CancelOrderConf = OrderCancelRecdByBroker : CFDNewOrderConf = 171 : ChgProdTypeConf = ChangeProdType
        ClientDisconnectRequest = Disconnect : ClientLogin = LoginDetails : COMBBADORD_REQ = CombinedRep
        ''' <summary>
        ''' Delivery-intention codes form their own run: request 1500 (REQ_DELV_INTENTION), place
        ''' response 1504, confirm 1505 and reject 1506. Modify confirm is 1515, modify or cancel
        ''' reject 1516, cancel 1525, and cancel-request reject 1526 (ORDER_CANCEL_REQ_REJ).
        ''' </summary>
        CONT_DESCRIPTN = ContractDesc : CONT_SPECUM_BAND = ContSpecUM : DI_CANCEL = 1525 : DI_CONF = 1505
        DI_MODF_CANCEL_REJ = 1516 : DI_MODF_CONF = 1515 : DI_PLACE_RESPONSE_MESG = 1504 : DI_REJ = 1506
        eABError = OrderError : eAxCancel = OrderCancelRecdByBroker : eAxCnlRejected = OrderCancelExchReject
        eAxeCancelled = OrderCancelRMS : eAxeModified = OrderModifyRMS : eAxeModRejected = 2043
        eAxeOrderCancelCleared = OCOExitRMS : eAxeOrderCancelled = OCOExitRecdByBroker
        eAxeOrderReq = OCOPlaceRecdByBroker : eAxeOrderReqCleared = OCOPlaceRMS : eAxeOrderTraded = TradeExchConf
        eAxePlaced = OrderPlaceRMS : eAxModify = OrderModifyRecdByBroker : eAxOrderIFSent = OCOPlaceSentToExch
        eAxPartialOrderTraded = TradeRecdByExch : eAxPlace = OrderPlaceRecdByBroker : eCancelled = OrderCancelExchConf
        eConfirmed = OrderPlaceExchConf : EdittedTradeDetails = TrdModf : eExCancel = OrderCancelSentToExch
        eExeCancel = OrderExPlCancelRecdByBroker : eExeCancelled = OrderExPlCancelRMS : eExeCancelRejected = 4011
        eExeConfirmed = OrderExPlPlaceExchConf : eExeCxlConfirmed = OrderExPlCancelExchConf
        eExeExCancel = OrderExPlCancelSentToExch : eExeExModify = OrderExPlModifySentToExch
        eExeExPlace = OrderExPlPlaceSentToExch : eExeModifed = OrderExPlModifyExchConf
        eExeModified = OrderExPlModifyRMS : eExeModify = OrderExPlModifyRecdByBroker : eExeModifyRejected = 4008
        eExeOrderCancelled = OrderExPlCancelRecdByBroker : eExeOrderExpired = 4014 : eExeOrderRejected = 4003
        eExeOrderReq = OrderExPlPlaceRecdByBroker : eExeOrderTraded = 4012 : eExePlace = OrderExPlPlaceRecdByBroker
        eExePlaced = OrderExPlPlaceRMS : eExModify = OrderModifySentToExch : eExPlace = OrderPlaceSentToExch
        eExRejected = OrderPlaceExchReject : eKillOrderCancelled = KilledByExch : eModError = OCOOrderError
        eModifed = OrderModifyExchConf : eModRejected = OrderModifyExchReject : eMsgDetailOrd = OrderMsgs
        EODBackFill = EODResponse : eOrderExpired = 1113 : eOrderKilled = ExchKilled : ePreMrktConf = ExchConf
        ePrmOrderSent = SentToExch : ePrmRejected = ExchRej : ePrmTriggerd = OrderExchFreeze
        ePromError = SpdOrderError : eRMSOrdRejected = 1112 : ErrorMessage = OrderError : eSLTriggerd = SLTriggered
        eSpdCancelled = SPDOrderCancelRecdByExch : eSpdConfirmed = SpdExchConf
        eSpdModified = SPDOrderModifyRecdByExch : eTrdConf = TradeConf : eTriggerdOrder = ExchFreeze
        ExchCanConf = ExchKilled : ExchConfMod = ExchConf : ExGM_F = ExchGenMsg : FileData = TradeFileDownload
        FORGOT_PASSWORD = ForgotPwd : ForgotPwdRequest = ForgotPwd : ForgotPwdResponse = ForgotPwd
        GenericLogin = LoginRequest2 : GET_ADST = ADST : GET_BAD_ORDERS = BadOrders : GetTickData = TickDataResponse
        GroupDetail = GroupDetailsResponse : GroupMaster = GroupMasterResponse : HOF_RT_Rep = NewHOMsg
        HOLD_EX_ORDER_MODIFY = OrderExPlModifyRequest : HoldingReport = Holding : HT_BT = HtBt
        LinksList = BrokerRightslnks : LoginRequest = Login : LogoutResp = RespMsg : MapClientToBranch = MappedClients
        MapRightsInfo = BrokerRightslnks : MarginReport = MarginInfo : MarketMvmt = MktMvmt
        MasterDwnldRespSize = MasterDownloadResponseSize : MCXSXMasterDwnldResp = MCXCommMasterDwnldResp
        MgnDetReport = MgnInfoDet : MKT_CLOSE_STATS = MktCloseStats : MktOrder_coverted_to_LimitOrder = OrdConvMkt2Lmt
        MODIFY_CLIENT = ModifyClient : MODIFY_DEALER = ModifyDealer : ModifyOrder = OrderModifyRequest
        ModifyOrderConf = OrderModifyRecdByBroker : ModifyTradeConf = TradeCancelRecdByBroker
        MSG_NEWORD_CONF = OrderPlaceExchConf : MSG_REJNEWORD_CONF = OrderPlaceExchReject
        MsgExchPlaceAck = OrderPlaceExchConf : MsgExchPlaceRej = OrderPlaceExchReject : MsgMgnSumm = MgnSumm1
        MsgMsgReplyConf = 778 : MsgMsgReplyFailure = 779 : MsgMsgReplyNotConf = 780
        NCDEXMasterDwnldResp = NCDEXCommMasterDwnldResp : NewOrder = OrderPlaceRequest
        NewOrderConf = OrderPlaceRecdByBroker : NewTradeConf = TradeModifyRecdByBroker : NseMktStatistics = MktCalls
        OI_F = OI_ScripChangeResponse : OI_RT = OpenInt : ORDER_CANCEL_REQ_REJ = 1526
        Order_Killed_by_Exchange = ExchKilled : OrderCancel = OrderCancelExchConf
        OrderCancelled = OrderCancelExchConf : OrderConf = ExchConf : OrderConfAlertExercised = OrderExPlPlaceExchConf
        OrderFrozen = ExchFreeze : OrderFrozenConf = ExchFreeze : OrderKillConf = ExchKilled
        OrderModifConf = OrderModifyExchConf : OrderPlaced = ExchConf : OrderRejByExch = ExchRej
        OrderRejConf = ExchRej : OrderRejected_by_Exchange = ExchRej : OrderRejection = OrderPlaceExchReject
        OrdPktConf = OrdPkt : OrdReqConfByExch = ExchConf : OrissaMasterDwnldResp = ACEMasterDwnldResp
        PendOrderLimit = ReqPendOrderLimit : PLACE_REJ = OrderPlaceExchReject : PLACE_SUC = OrderPlaceExchConf
        PlaceOrderRejected = OrderPlaceExchReject : PlaceOrderSuccess = OrderPlaceExchConf
        PNRMasterDwnldResp = PMMasterDwnldResp : PreLoginKeyExchange = SessionKey : ProcessComboReport = CombinedRep
        QRY_BOOKS = QryBooks : RegisterTM = SetTMOn : RemoveBind = SetBindingOff : RemoveTM = SetTMOff
        REQ_AC_CLIENT_REPO = ActiveClients : REQ_ACTIVATD_REC = ReactivatedLog
        REQ_ACTIVE_CONTRACTS = FNOActiveOptionScripRequest : REQ_ALL_BRANCHES = AllBranches
        REQ_ALL_CLIENTS = AllClientCodes : REQ_ALL_CLIENTS_SUMM = AllClientsSumm : REQ_ALL_DEALERS = AllDealerCodes
        REQ_ALL_SCRIP_DETAILS = ScripDetails : REQ_CHANGE_PW_RECORDS = PwdChgLog
        REQ_CLIENT_GROUP_BLKING = ClientGrpsBlked : REQ_CLIENT_GROUPS = Clients : REQ_CLIENT_INFO = ClientDetails
        REQ_CLIENT_MARGIN_DETAILS = MarginDetails : REQ_CLIENT_WISE_EXPOSURE = ClwiseExp
        REQ_CLNT_MDFCN_REC = ClCrModfLog : REQ_CLWISE_NET_POSN = CSNetPosn : REQ_CNCL_OCO = OCOExitReq
        REQ_CNCLRD_ORDER = OrderCancelRequest : REQ_CNCLSPD_ORDER = SPDOrderCancelRequest
        REQ_DEALER_WISE_EXPOSURE = DlrwiseExp : REQ_DEFAULT_GRPS = Groups : REQ_DELIVERY_POSITION = CFDPosnReport
        REQ_DELV_INTENTION = 1500
        REQ_DESCRIPTION = SecurityInfo : REQ_EXPL_CNCLRD_ORD = OrderExPlCancelRequest
        REQ_EXPL_MODRD_ORD = OrderExPlModifyRequest : REQ_EXPL_PLCRD_ORD = OrderExPlPlaceRequest
        REQ_GROUP_TOKENS = GroupTokenList : REQ_GROUPS = GroupList : REQ_HIST_DATA = EODRequest
        REQ_HO_MESSAGES = HOMsgReq : REQ_HOLDING = Holding : REQ_INCREMENTAL_MASTER = IncrMastDwnld
        REQ_INDEX_MSGS = Index : REQ_INDICES = Indices : REQ_INVAL_LOGIN = FailedLoginsLog
        REQ_LAST_LOGIN = LastLogins : REQ_LCK_UNLCK_REC = LockUnlockLog : REQ_LIMIT_CHNG = LimitChangesLog
        REQ_LIMITS = ReqLimits : REQ_LOGGED_SESSION = LoginLogoffLog : REQ_LOGOUT = LogOff : REQ_MARGIN = MarginInfo
        REQ_MARGIN_DETAILS = MgnInfoDet : REQ_MARKET_MOVEMENT = MktMvmt : REQ_MASTER = MasterDownloadRequest
        REQ_MAX_PEND_LIMIT = ReqPendOrderLimit : REQ_MKT_WATCH_LIST = FullMW : REQ_MOD_OCO = OCOModifyReq
        REQ_MODIFY_MARGIN = UpdateMargin : REQ_MODIFY_TRADE = TradeModifyRequest
        REQ_MODRD_ORDER = OrderModifyRequest : REQ_MODSPD_ORDER = SPDOrderModifyRequest
        ''' <summary>
        ''' Both of these names are 220, so a dealer's request and the other cannot be told apart by
        ''' code alone.
        ''' </summary>
        REQ_NOREF_CNCL_TRADE = TradeCancelRequest : REQ_NOREF_DEALER_CNCL_TRADE = TradeCancelRequest
        REQ_OI_AND_BEST_FIVE = AddTokenMD : REQ_ORDER_PACKET = OrdPkt : REQ_ORDERBOOK = OrderReport
        REQ_ORDERBOOKMSG = OrderMsgs : REQ_OT_EOI = OrdTrdByEOI : REQ_PIVOT_WATCH = PivotWatch
        REQ_PLACE_OCO = OCOPlaceReq : REQ_PLCRD_ORDER = OrderPlaceRequest : REQ_PLCSPD_ORDER = SPDOrderPlaceRequest
        REQ_REACTIVATE_CLIENT = ReactivateClient : REQ_REVOKE_SUSPENSION = RevokeSuspension : REQ_SCRIP = AddTokenMW
        REQ_SCRIP_GROUPS = ScripGrps : REQ_SCRIP_LEVEL_LIMITS = ScripLevelLimit
        REQ_SCRIP_WISE_NET_POSN = ScripwiseNetPosn : REQ_SCWISE_CL_NET_POSN = SCNetPosn : REQ_SPD_BCAST = SpdMW
        REQ_SPD_BEST_FIVE = SpdMD : REQ_SPD_TICK = SpdTickRequest : REQ_SPREADORDERBOOK = SpdOrderReport
        REQ_SUSPEND_CLIENT = SuspendClient : REQ_SUSPND_RVK_REC = SuspendRevokeLog : REQ_TICKDATA = TickDataRequest
        REQ_TOP_FIVE = TopTradedRequest : REQ_TRADE_FILE = TradeFileBO : REQ_TRADE_PW_RST = TrxPwdChgLog
        REQ_TRADEBOOK = TradeReport : REQ_TRADEBOOKMSG = TradeMsgs : REQ_UNLOCK_CLIENT = UnlockClient
        REQ_USER_DETAILS = ClientDet : ReqForBODRepSnpsht = OpenPosn : ReqForOrdBk = OrderReport
        ReqForTrdBk = TradeReport : ReqLimit = ReqLimits : ReqNOrderEntry = OrdRequest : ReqOrd = OrdRequest
        RequestBrokerPublicKey = BrokerPublicKey : RESET_BOTH_PASSWORDS = ResetBothPwd : RESET_PASSWORD = ResetPwd
        RESET_TRX_PASSWORD = ResetTrxPwd : RMSRCON_ORDER_FROZEN = ExchFreeze : RMSRCON_ORDER_KILLED = ExchKilled
        RMSRCON_ORDER_MKTLMTCONVERSION = OrdConvMkt2Lmt : RMSRCON_ORDER_PLACED = ExchConf
        RMSRCON_ORDER_REJECT = ExchRej : RMSRCON_TRADE_STOPLOSS_TRIGGERED = SLTriggered
        ''' <summary>
        ''' SAobjReturnMsg and UPD_LIMITS both name ReqUpdateLimits 268.
        ''' </summary>
        SAobjReturnMsg = ReqUpdateLimits : SAOReqmodmrgn = UpdateMargin : ScripMasterUpdated = IncrMastDwnldComplete
        SendCancelOrder = OrderCancelRMS : SendModifyOrder = OrderModifyRMS : SendNewOrder = OrderPlaceRMS
        SetBind = SetBindingOn : SETTLEMENT = ExpiryGroup : SetTM = SetTMOn : SLTrigger = SLTriggered
        ''' <summary>
        ''' Read an SP name's value from the right-hand side, not from the digits in the name. These
        ''' names point at spread stage codes 2105 to 2107 and at SLTriggered 1110.
        ''' </summary>
        SP1106 = SpdExchRej : SP1110 = SLTriggered : SP2105 = SpdExchConf : SP2106 = SpdExchRej
        SP2107 = SpdExchFreeze : SPAN_EXP_MGN = SPANExpMgn : STOP_OI_AND_BEST_FIVE = RemoveTokenMD
        STOP_SCRIP = RemoveTokenMW : STOP_SPD_COMPLETE = SpdCompStop : TEST_BACKTESTING = BackTest
        TLU_RT = BSETouchLine : Trade_Confimation_SL = SLTriggered : TradingHalted = NewHOMsg : TrdConf = TradeConf
        UPD_CLIENT_GRP_BLKING = UpdClientGrpBlking : UPD_LIMITS = ReqUpdateLimits
        UPD_PEND_ORD_LIMIT = ReqUpdatePendOrdLimit : UPD_SCRIP_LEVEL_LIMITS = UpdScripLevelLimit
        ''' <summary>
        ''' Each _F and _RT pair links a feed code to its real-time code: VMU is 24 and 5001, BO is
        ''' 27 and 5002, OI is 37 and 5003, and Vol is 30 and 5008.
        ''' </summary>
        UserGroupsResponse = MappedClients : UTMasterDwnldResp = UCXMasterDwnldResp : VMU_F = MW_F : VMU_RT = MktWatch
        ''' <summary>
        ''' Vol_F and Vol_RT exist only as these names. WATCH_HSLO is WrHsLoc 7008.
        ''' </summary>
        Vol_F = 30 : Vol_RT = 5008 : WATCH_HSLO = WrHsLoc
    End Enum

    ''' <summary>
    ''' Every structure here uses sequential layout with Pack 1, so fields lie in declaration order
    ''' with no padding. The marshalled size is the plain sum of the field sizes, and reordering,
    ''' retyping or inserting a field changes the bytes both ends exchange.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure NIFTYMCap
        ''' <summary>
        ''' A Const is shared rather than instance data, so it adds no bytes; the marshalled layout
        ''' is only the 50 Constituent records.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 50
        ''' <summary>
        ''' The array is marshalled inline as exactly cNOOFRECS elements, so it must be allocated
        ''' with that length. The packet always carries 50 slots, however many are filled.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=cNOOFRECS)> Public Constituent() As Constituent
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure OI_ScripChangeRequest
        Public ScripCode As UInteger
    End Structure

    ''' <summary>
    ''' Eight bytes, one ULong.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure OrdPktReq
        Public BrokerOrderID As ULong
    End Structure

    ''' <summary>
    ''' The size is StratOrder's marshalled size plus three OrderDet sizes, and the legs begin right
    ''' after the header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure OrderReqPCP
        ''' <summary>
        ''' Three legs always follow the order header.
        ''' </summary>
        Public Ord As StratOrder
        ''' <summary>
        ''' A New or default OrderReqPCP leaves OrdDet as Nothing, so it must be given an array of
        ''' three before marshalling.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=3)> Public OrdDet() As OrderDet
    End Structure

    ''' <summary>
    ''' Four bytes, the same layout as OI_ScripChangeRequest, Token and
    ''' RequestHistoricalChartTickData.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure SingleScripDetailRequest
        Public ScripCode As UInteger
    End Structure

    ''' <summary>
    ''' The property adds no bytes; only field b is laid out, so the structure is 4 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure ScripCode
        Public b As UInteger
        ''' <summary>The terminal's name for b.</summary>
        Public Property ScripCode() As UInteger
            Get
                Return b
            End Get
            Set(ByVal value As UInteger)
                b = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Having one field, this wrapper's bytes are exactly those of ScripDetails.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ScripDetailResponse 'FNO
        ''' <summary>
        ''' UnmanagedType.Struct places the nested structure inline by value, so its full size sits
        ''' at this point in the layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ScripData As ScripDetails
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Token
        Public ScripCode As UInteger
    End Structure

    ''' <summary>
    ''' The fields are ScripCode, Segment, TimeFrom, TimeTo and AppSocID, which makes 16 bytes plus
    ''' the size of ExchSegment.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure TickDataRequest
        Public ScripCode As UInteger
        Public Segment As ExchSegment
        Public TimeFrom, TimeTo As UInteger
        Public AppSocID As Integer
    End Structure

    ''' <summary>
    ''' Two tokens precede the segment, and there is no trailing AppSocID as in TickDataRequest.
    ''' That makes 16 bytes plus ExchSegment.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure SpdTickRequest
        Public NrMonToken As UInteger
        Public FrMonToken As UInteger
        Public Segment As ExchSegment
        Public TimeFrom, TimeTo As UInteger
    End Structure

    ''' <summary>
    ''' Twelve bytes: the scrip code, then DayFrom and DayTo.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure RequestEOD
        Public ScripCode As UInteger
        Public DayFrom, DayTo As UInteger
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure RequestHistoricalChartTickData
        Public ScripCode As UInteger
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure RequestMBPInfo
        ''' <summary>
        ''' Five bytes in all: 4 for the scrip code and 1 for the exchange type, with no trailing
        ''' padding.
        ''' </summary>
        Public ScripCode As UInteger
        Public ExchType As Byte
    End Structure

    ''' <summary>
    ''' With Pack 1 this is 4 + 8 = 12 bytes. Natural alignment would put the ULong at offset 8 and
    ''' make it 16, so the packing matters here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure SingleTrdRequest
        Public ExchTradeID As Integer
        Public BrokerOrderID As ULong
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure SingleOrdRequest
        Public BrokerOrderID As ULong
    End Structure

    ''' <summary>
    ''' Both parts lie inline back to back, so SpdMD starts at the byte right after SpdMW ends.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure SpdMWMD
        <MarshalAs(UnmanagedType.Struct)> Public SpdMW As SpdMW
        <MarshalAs(UnmanagedType.Struct)> Public SpdMD As SpdMD
    End Structure

    ''' <summary>
    ''' The size is SpdMW plus ten MDDetSBS records. A default instance holds Data as Nothing until
    ''' an array of ten is assigned.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure SpdMWSBS
        <MarshalAs(UnmanagedType.Struct)> Public SpdMW As SpdMW
        ''' <summary>
        ''' Exactly ten MDDetSBS entries follow the spread market-watch record.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public Data() As MDDetSBS
    End Structure


    ''' <summary>
    ''' Eight bytes, matching the first eight bytes of SpdTickRequest.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> Public Structure SpdMDRequest
        Public NrMonToken As UInteger
        Public FrMonToken As UInteger
    End Structure

    ''' <summary>
    ''' Values 8 to 10 are unassigned.
    ''' </summary>
    Public Enum eBookType As Byte
        ''' <summary>
        ''' Sent as one byte; 0 is None.
        ''' </summary>
        None = 0
        RegularLot = 1
        SpecialTerms = 2
        StopLoss = 3
        Negotiated = 4
        OddLot = 5
        Spot = 6
        Auction = 7
        CallAuc1 = 11
        CallAuc2 = 12
    End Enum

    ''' <summary>
    ''' Bear takes 2 implicitly. Because the value is sent as a Short, inserting a member ahead of
    ''' an existing one would renumber values already in use.
    ''' </summary>
    Public Enum eEventType As Short
        Bull = 1
        Bear
    End Enum

    ''' <summary>
    ''' LAN, Internet and VSAT take 1, 2 and 3 implicitly, so their order fixes their values.
    ''' </summary>
    ''' <summary>
    ''' Codes of the two spread masters the terminal dispatches next to MessageCodes: NM is the F&O
    ''' one (NSEFOSpreadMaster), ND the currency one, which has no MessageCodes name.
    ''' </summary>
    Public Enum eTranCodes As UShort
        ''' <summary>
        ''' Both enums are UShort, so a value converts directly to MessageCodes. After conversion
        ''' 516 has no name, and Enum.IsDefined is False for it.
        ''' </summary>
        OptionSpreadMasterNM = MessageCodes.NSEFOSpreadMaster
        OptionSpreadMasterND = 516
    End Enum

    Public Enum eConnType As Byte
        None = 0
        LAN
        Internet
        VSAT
    End Enum

    ''' <summary>
    ''' The size is 50 times the size of TickerData.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TickerCash
        ''' <summary>
        ''' Cash ticker packets always hold 50 entries, against 200 for derivatives.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=50)> Public TickerData() As TickerData
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TickerDeriv
        ''' <summary>
        ''' A derivative packet is 200 times the size of TickerData, four times the cash one.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=200)> Public TickerData() As TickerData
    End Structure

    ''' <summary>
    ''' No underlying type is given, so this is a four-byte Integer. Its values match
    ''' System.Windows.Forms.DockStyle member for member.
    ''' </summary>
    Public Enum eDockStyle
        None = 0
        Top = 1
        Bottom = 2
        Left = 3
        Right = 4
        Fill = 5
    End Enum
    ''' <summary>
    ''' Demat takes 2 implicitly.
    ''' </summary>
    Public Enum eDelvMode As Short
        Physical = 1
        Demat
    End Enum

    ''' <summary>
    ''' Values are 1 to 4 in declaration order.
    ''' </summary>
    Public Enum eDelvMech As Short
        SellersOption = 1
        CompulsoryDelivery
        IntentionMatching
        CompulsoryDeliveryWithTendering
    End Enum

    ''' <summary>
    ''' Two bytes: one Short session value.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ReqMktCloseStatsMM
        Public iSession As Short
    End Structure

    ''' <summary>
    ''' Ticks takes 2 implicitly.
    ''' </summary>
    Public Enum eAbsTicks As Byte : Abs = 1 : Ticks : End Enum


    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TWLimits
        ''' <summary>
        ''' Eight Integers, 32 bytes, in the order listed.
        ''' </summary>
        Public TerminalID, GrossLimitBuy, GrossLimitSell, NetValue, DefaultBuy, DefaultSell, MaxQty, MaxVal As Integer
    End Structure

    ''' <summary>
    ''' StratOrderReq and OrderReqPCP both begin with a StratOrder at offset 0, so the header reads
    ''' the same from either.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure StratOrderReq
        ''' <summary>
        ''' Always carries 2 futures legs and 50 cash legs, 52 OrderDet records in all, whatever
        ''' number is in use.
        ''' </summary>
        Public Ord As StratOrder
        ''' <summary>
        ''' The futures legs start right after the header, and Cash starts 2 OrderDet sizes later.
        ''' Both arrays are Nothing by default and must be created with 2 and 50 elements.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Public Futures() As OrderDet
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=50)> Public Cash() As OrderDet
    End Structure

    ''' <summary>
    ''' Three fields are declared on one line and laid out in the order written; their size depends
    ''' on the xDARTEvent and eEvents types.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure VWAPChk
        Public TickNo As Integer, xEvent As xDARTEvent, IgnoredEvent As eEvents
    End Structure

    ''' <summary>
    ''' Members without an explicit value count on from the previous one. eAppID runs 0 to 6, and
    ''' Neutrino, CosmosGUI and Terminal name this desktop terminal (Desktop); in
    ''' eETS, TP, SL and Close are 2, 3 and 4, while All is fixed at 10.
    ''' </summary>
    Public Enum eAppID As Byte : Unknown : Desktop : Mobile : Browser : ThirdParty : PeakZN : EMSTrader : Neutrino = Desktop : CosmosGUI = Desktop : Terminal = Desktop : End Enum
    Public Enum eETS As Byte : Entry = 1 : TP : SL : Close : All = 10 : End Enum

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Week52_Bcast
        ''' <summary>
        ''' Two unsigned 32-bit values, 8 bytes, the same layout as Week52Bcast_Data, so bytes
        ''' written as one can be read as the other.
        ''' </summary>
        Public Token, Rate As UInteger
    End Structure

    ''' <summary>
    ''' Only a segment; TopGainerLoserRequest has an identical layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TopTradedRequest
        Public Segment As ExchSegment
    End Structure

    ''' <summary>
    ''' The Const takes no space, so the layout is the segment followed by 50 stTopTraded records.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TopTradedResponse
        Public Const cNOOFRECS As Integer = 50
        Public Segment As ExchSegment
        ''' <summary>
        ''' Always 50 records after the segment, filled or not; the array must be allocated at that
        ''' length before marshalling.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=cNOOFRECS)> Public TopTraded() As stTopTraded
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TopTradedBCast
        ''' <summary>
        ''' The two single bytes come first, so the nested stTopTraded starts at offset 2 and Action
        ''' follows it directly.
        ''' </summary>
        Public Exch As Byte, ExchType As Byte
        <MarshalAs(UnmanagedType.Struct)> Public TopTraded As stTopTraded
        ''' <summary>
        ''' Action follows the nested record at offset 2 plus the size of stTopTraded.
        ''' </summary>
        Public Action As Short
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TopGainerLoserRequest
        Public Segment As ExchSegment
    End Structure

    ''' <summary>
    ''' The Const adds no bytes; the layout is the segment followed by 50 stTopGainerLoser records.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TopGainerLoserResponse
        Public Const cNOOFRECS As Integer = 50
        Public Segment As ExchSegment
        ''' <summary>
        ''' Same fixed count of 50 as the top-traded response.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=cNOOFRECS)> Public TopGainerLoser() As stTopGainerLoser
    End Structure

    ''' <summary>
    ''' Mirrors TopTradedBCast: two bytes, the nested record at offset 2, then Action.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TopGainerLoserBCast
        Public Exch As Byte, ExchType As Byte
        <MarshalAs(UnmanagedType.Struct)> Public TopGainerLoser As stTopGainerLoser
        Public Action As Short
    End Structure

    ''' <summary>
    ''' Sent as a Short. Values 1 to 4 have no name, and 5 to 8 run consecutively.
    ''' </summary>
    Public Enum eActionWatch As Short
        None = 0
        W52High = 5
        W52Low = 6
        DayHigh = 7
        DayLow = 8
    End Enum

    ''' <summary>
    ''' Values run 0 to 8 implicitly, then CallClosed jumps to 10, leaving 9 unassigned. A member
    ''' added before ManualClose would shift the later ones.
    ''' </summary>
    Public Enum eCallType As Byte
        None
        Create
        Open
        Target1
        Target2
        Target3
        StopLoss
        PartialProf
        ManualClose
        CallClosed = 10
    End Enum

    ''' <summary>
    ''' Token comes before Rate; keeping that order keeps the layout byte-for-byte equal to
    ''' Week52_Bcast.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure Week52Bcast_Data
        Public Token As UInteger, Rate As UInteger
    End Structure
End Module
