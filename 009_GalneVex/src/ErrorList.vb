Imports System.Reflection
Imports System.ComponentModel
Imports ClassLibrary
Imports Custom
Imports System.Resources
''' <summary>
''' Module members are Shared, so the three tables below exist once for the whole program.
''' CreateErrHT only reads them and copies each row into new arrays.
''' </summary>
Public Module ErrorList

#Region "Cash Error. "

    ''' <summary>
    ''' Numeric rejection codes for the cash segment. Every member has an explicit value, so the
    ''' order of the members does not change any value. A member added without '=' would take the
    ''' previous member's value plus one; placed after CANNOT_CANCEL_NEGOTIATED_TRADES it would
    ''' become 16396.
    ''' </summary>
    Public Enum stCashError As Integer
        ''' <summary>
        ''' 16000 is also MARKET_CLOSED in stFnoError and the first row of m_NCErrDesc. No member is
        ''' 0, so a new stCashError variable, which starts at 0, names no code, and CType(0,
        ''' stCashError).ToString gives "0". To find the text in the table from CreateErrHT, pass
        ''' CInt(stCashError.ERR_MARKET_NOT_OPEN). A boxed stCashError is not equal to a boxed
        ''' Integer, so passing the member itself as the key returns Nothing.
        ''' </summary>
        ERR_MARKET_NOT_OPEN = 16000
        ''' <summary>
        ''' The m_NCErrDesc row for 16001 is named ERR_INVALID_USER_TYPE, so for this code the enum
        ''' name and index 0 of the hashtable entry differ. stFnoError uses the same 16001 for
        ''' einvalid_user.
        ''' </summary>
        ERR_INVALID_BRANCH1 = 16001
        ''' <summary>
        ''' There is no member for 16002. CType(16002, stCashError) still compiles and runs, because
        ''' an Integer-based enum holds any Integer. For that value Enum.IsDefined returns False and
        ''' ToString returns "16002", so code that shows the member name needs a fallback for
        ''' numbers that no member names.
        ''' </summary>
        ERR_BAD_TRANSACTION_CODE = 16003
        ''' <summary>
        ''' m_NCErrDesc and m_NDErrDesc both have a row for 16004, under different names, so the
        ''' text shown depends on which segment's table is consulted.
        ''' </summary>
        ERR_USER_ALREADY_SIGNED_ON = 16004
        ''' <summary>
        ''' 16005 is skipped here, but stFnoError declares it as invalid_signoff. The two enums do
        ''' not cover the same set of numbers.
        ''' </summary>
        ERR_INVALID_SIGNON = 16006
        ERR_SIGNON_NOT_POSSIBLE = 16007
        ''' <summary>
        ''' stFnoError also has ERR_INVALID_SYMBOL with the same value, 16012. Members are reached
        ''' through their enum name, so the two do not clash, and CInt of either gives 16012. The
        ''' message text still comes from whichever segment's table is read: here "Invalid
        ''' symbol/series.", and for NSEFO "Invalid contract descriptor".
        ''' </summary>
        ERR_INVALID_SYMBOL = 16012
        ''' <summary>
        ''' 16035 has a row in both NSE tables with identical text. Only the index 0 names differ:
        ''' ERR_SECURITY_NOT_AVAILABLE here and SECURITY_NOT_AVAILABLE in m_NDErrDesc.
        ''' </summary>
        ERR_SECURITY_NOT_AVAILABLE = 16035
        ''' <summary>
        ''' The same number is BROKER_NOT_FOUND in stFnoError. Both tables describe it as a trading
        ''' member missing from the system, worded slightly differently.
        ''' </summary>
        ERR_INVALID_BROKER_OR_BRANCH = 16041
        ERR_USER_NOT_FOUND = 16042
        ''' <summary>
        ''' stFnoError gives 16053 the name change_password. The message in m_NCErrDesc and
        ''' m_NDErrDesc is the same sentence, so only the name slot tells the two segments apart for
        ''' this code.
        ''' </summary>
        ERR_PASSWORD_HAS_EXPIRED = 16053
        ''' <summary>
        ''' This member pairs with ERR_INVALID_BRANCH1 (16001). The m_NCErrDesc row for 16054 is
        ''' named ERR_INVALID_BRANCH, which is also the name stFnoError gives its member for 16054.
        ''' </summary>
        ERR_INVALID_BRANCH2 = 16054
        ''' <summary>
        ''' Both NSE tables give 16056 the text "Program error.", so a caller that shows only index
        ''' 1 prints the same text for either segment.
        ''' </summary>
        ERR_PROGRAM_ERROR = 16056
        ERR_INVALID_BUYER_USER_ID = 16098
        ERR_INVALID_SELLER_USER_ID = 16099
        ''' <summary>
        ''' In stFnoError, 16104 is OE_SYSTEM_ERROR. Two enums with different member names can still
        ''' carry the same number for the same event.
        ''' </summary>
        ERR_SYSTEM_ERROR = 16104
        ''' <summary>
        ''' Only this enum and m_NCErrDesc know 16123. In the NSEFO table a lookup of 16123 returns
        ''' Nothing, so an NSEFO caller needs its own fallback for it.
        ''' </summary>
        ERR_CANT_COMPLETE_YOUR_REQUEST = 16123
        ''' <summary>
        ''' stFnoError has no member for 16134, yet m_NDErrDesc has a row for it named
        ''' ERR_USER_DISABLED. A table can hold a code that no enum member names, and the reverse
        ''' also happens.
        ''' </summary>
        ERR_USER_IS_DISABLED = 16134
        ''' <summary>
        ''' 16148 is declared with the same name and value in both enums, and both tables describe
        ''' an invalid dealer ID.
        ''' </summary>
        ERR_INVALID_USER_ID = 16148
        'Exchange Segmant (Added On 05 DEC 2011)
        ERR_INVALID_TRADER_ID = 16154
        ''' <summary>
        ''' The FNO counterpart is OE_ATO_IN_OPEN, also 16169, and both tables give it the same
        ''' sentence.
        ''' </summary>
        ERR_ATO_IN_OPEN = 16169
        ''' <summary>
        ''' 16251 is directly followed in number by CXLD_TRADE_MOD_REQUEST (16252), which is
        ''' declared much further down in the out-of-order block.
        ''' </summary>
        ERR_TRADE_MOD_DIFF_VOL = 16251
        ''' <summary>
        ''' For 16273, m_NCErrDesc gives "Does not exist." and m_NDErrDesc gives its own text under
        ''' RECORD_NOT_FOUND.
        ''' </summary>
        ERR_NOT_FOUND = 16273
        'New Error Added in CASH Part on 27th October 2011
        ERR_MARKETS_CLOSED = 16278
        ''' <summary>
        ''' Together with ERR_MARKETS_CLOSED (16278), members 16279 to 16285 form a run with no
        ''' gaps. stFnoError mirrors the same eight numbers one for one with OE_ names.
        ''' </summary>
        ERR_SECURITY_NOT_ADMITTED = 16279
        ERR_SECURITY_MATURED = 16280
        ERR_SECURITY_EXPELLED = 16281
        ERR_QUANTITY_EXCEEDS_ISSUED_CAPITAL = 16282
        ERR_PRICE_NOT_MULT_TICK_SIZE = 16283
        ''' <summary>
        ''' 16284 is the day's price range check. The NSE tables word the text alike, but the two
        ''' rows are not identical strings, so compare codes rather than messages.
        ''' </summary>
        ERR_PRICE_EXCEEDS_DAY_MIN_MAX = 16284
        ERR_BROKER_NOT_ACTIVE = 16285
        ''' <summary>
        ''' The same member name and value also exist in stFnoError. The texts still differ:
        ''' "Request denied. Pending auctions." for NSECash, and "The auction is pending." for
        ''' NSEFO.
        ''' </summary>
        OE_AUCTION_PENDING = 16303
        ''' <summary>
        ''' 16309 has no member. 16310 (AON_VOLUME_NOT_ENOUGH) does exist, but it is declared near
        ''' the end of the enum rather than here.
        ''' </summary>
        ERR_QUANTITY_FREEZE_CANCELLED = 16307
        ERR_PRICE_FREEZE_CANCELLED = 16308
        ''' <summary>
        ''' 16311 and 16312 are also in stFnoError as OE_SOL_PERIOD_OVER and OE_COMP_PERIOD_OVER,
        ''' with the same auction period wording in both tables.
        ''' </summary>
        ERR_SOLICITOR_PERIOD_OVER = 16311
        ERR_COMPETITIOR_PERIOD_OVER = 16312
        ''' <summary>
        ''' 16313 exists in both enums under the same name, OE_AUC_PERIOD_GREATER.
        ''' </summary>
        OE_AUC_PERIOD_GREATER = 16313
        ''' <summary>
        ''' Only this enum has 16314. stFnoError jumps from 16313 straight to 16315, and m_NDErrDesc
        ''' has no row for it.
        ''' </summary>
        OE_AUC_NOT_CAN = 16314
        ''' <summary>
        ''' From 16315 to 16330 every number has a member, with no gaps. stFnoError covers the same
        ''' sixteen numbers under OE_ names.
        ''' </summary>
        ERR_LIMIT_WORSE_TRIGGER = 16315
        ERR_TRG_PRICE_NOT_MULT_TICK_SIZE = 16316
        ERR_NO_AON_IN_LIMITS = 16317
        ERR_NO_MF_IN_LIMITS = 16318
        ERR_NO_AON_IN_SECURITY = 16319
        ERR_NO_MF_IN_SECURITY = 16320
        ''' <summary>
        ''' 16321 to 16325 form a run of quantity checks. m_NCErrDesc and m_NDErrDesc give matching
        ''' meanings, though the capitalisation of the sentences differs.
        ''' </summary>
        ERR_MF_EXCEEDS_DQ = 16321
        ERR_MF_NOT_MULT_BOARD_LOT = 16322
        ERR_MF_EXCEEDS_ORIGINAL_QUANTITY = 16323
        ERR_DQ_EXCEEDS_ORIGINAL_QUANTITY = 16324
        ERR_DQ_NOT_MULT_BOARD_LOT = 16325
        ERR_GTD_EXCEEDS_LIMIT = 16326
        ''' <summary>
        ''' stFnoError has a member with this same name and number, but the texts disagree. NSECash
        ''' says the quantity is greater than the regular lot size, while NSEFO says an odd lot
        ''' quantity cannot be greater than or equal to it.
        ''' </summary>
        OE_QUANTITY_GERATER_RL = 16327
        ERR_QUANTITY_NOT_MULT_BOARD_LOT = 16328
        ''' <summary>
        ''' 16329 and 16330 close the run that started at 16315. In the NSEFO table, 16330 reads
        ''' "Security is suspended.", the same sentence as here.
        ''' </summary>
        ERR_BROKER_NOT_PERMITTED_IN_MKT = 16329
        ERR_SECURITY_IS_SUSPENDED = 16330
        ''' <summary>
        ''' 16331 has no member. Only NSECash declares 16332, and stFnoError has no member for it.
        ''' </summary>
        CXL_REMAIN_ACTIVE_ORDER = 16332
        ''' <summary>
        ''' The FNO member for 16333 is OE_BRANCH_LI_MIT_EXCEEDED. The number matches even though
        ''' the name does not.
        ''' </summary>
        ERR_BRANCH_LIMIT_EXCEEDED = 16333
        ''' <summary>
        ''' 16343 to 16346 share the same four names and values with stFnoError, and the texts agree
        ''' in both NSE tables.
        ''' </summary>
        OE_ORD_CAN_CHANGED = 16343
        OE_ORD_CANNOT_CANCEL = 16344
        OE_INIT_ORD_CANCEL = 16345
        OE_ORD_CANNOT_MODIFY = 16346
        ''' <summary>
        ''' ERR_TRADING_NOT_ALLOWED is declared with the same name and value, 16348, in both enums.
        ''' </summary>
        ERR_TRADING_NOT_ALLOWED = 16348
        ''' <summary>
        ''' OE_NT_REJECTED is 16357 in both enums. The NSECash text speaks of an order being
        ''' cancelled, and the NSEFO text of the trade being rejected, so the same code reads
        ''' differently by segment.
        ''' </summary>
        OE_NT_REJECTED = 16357
        ''' <summary>
        ''' For 16363, NSECash says the new status should not equal the existing one, while NSEFO
        ''' says the status is already in the required state.
        ''' </summary>
        CHG_ST_EXISTS = 16363
        ''' <summary>
        ''' stFnoError has OE_SECURITY_IN_PREOPEN with this same value, 16369.
        ''' </summary>
        OE_SECURITY_IN_PREOPEN = 16369
        ''' <summary>
        ''' The FNO member for 16372 is OE_INQ_NOT_ALLOWED. Both tables use the same inquiry-type
        ''' sentence.
        ''' </summary>
        ERR_USER_TYPE_INQUIRY = 16372
        ''' <summary>
        ''' stFnoError has no 16379 or 16383. Lookups of these codes in the NSEFO table return
        ''' Nothing.
        ''' </summary>
        ERR_SOLICITION_NOT_ALLOWED = 16379
        ERR_AUCTION_FINISHED = 16383
        ''' <summary>
        ''' The FNO member for 16387 is OE_SECURITY_INELIGIBLE.
        ''' </summary>
        ERR_NO_TRADING_IN_SECURITY = 16387
        ''' <summary>
        ''' 16392 is TURNOVER_LIMIT_NOT_PROVIDED in stFnoError, and both tables carry the identical
        ''' sentence.
        ''' </summary>
        ERR_TURNOVER_LIMIT_NOT_SET = 16392
        ''' <summary>
        ''' stFnoError uses 16400 for OE_MAX_DQ_ALLOWED. The NSECash text says the value exceeded a
        ''' limit, while the NSEFO text says it is below a minimum. Never reuse one segment's
        ''' wording for another.
        ''' </summary>
        ERR_DQ_EXCEEDS_LIMIT = 16400
        ''' <summary>
        ''' 16403 exists only here and in m_NCErrDesc.
        ''' </summary>
        ERR_WRONG_LOGIN_ADDRESS = 16403
        ''' <summary>
        ''' The FNO member for 16404 is OE_ADMIN_SUSP_CAN, and the texts agree.
        ''' </summary>
        ERR_ADMIN_SUSP_CANCELLED = 16404
        ''' <summary>
        ''' From 16411 to 16426 each member is one more than the one before. Every one of them has a
        ''' row in m_NCErrDesc.
        ''' </summary>
        ERR_INVALID_PRO_CLIENT = 16411
        ERR_INVALID_NEW_VOLUME = 16412
        ''' <summary>
        ''' stFnoError puts its buy/sell type rejection at 16405 (invalid_buy_sell_type), not at
        ''' 16413. The same meaning can sit under different numbers in different segments.
        ''' </summary>
        ERR_INVALID_BUY_SELL = 16413
        ''' <summary>
        ''' In m_NDErrDesc, 16414 is e$invalid_pro_client, whereas here the pro/client check is
        ''' ERR_INVALID_PRO_CLIENT at 16411. A number is meaningful only together with its segment.
        ''' </summary>
        ERR_INVALID_INST = 16414
        ''' <summary>
        ''' stFnoError uses 16415 for invalid_instructions and 16416 for invalid_order_parameters.
        ''' Here the same two numbers are ERR_INVALID_ORDER_PARAM and ERR_INVALID_CP_ID.
        ''' </summary>
        ERR_INVALID_ORDER_PARAM = 16415
        ''' <summary>
        ''' 16416 names a counter broker check here, but an order parameter check in the FNO enum
        ''' and table.
        ''' </summary>
        ERR_INVALID_CP_ID = 16416
        ERR_NNF_REQ_EXCEEDED = 16417
        ''' <summary>
        ''' m_NDErrDesc gives 16418 the name e$nnf_req_exceeded, while here it is ERR_INVALID_ORDER.
        ''' Both tables describe invalid order data.
        ''' </summary>
        ERR_INVALID_ORDER = 16418
        ''' <summary>
        ''' The FNO side has no 16419 member, though m_NDErrDesc has a row for 16419 named
        ''' INVALID_ORDER.
        ''' </summary>
        ERR_CXLED_TRADE_CXL_REQ = 16419
        ERR_INVALID_ALPHA_CHAR = 16420
        ERR_TRADER_CANT_INIT_AUCTION = 16421
        ERR_INVALID_BOOK_TYPE = 16422
        ERR_INVALID_TRIGGER_PRICE = 16423
        ''' <summary>
        ''' The FNO member for a bad message length is invalid_msg_length = 16573, not 16424.
        ''' </summary>
        ERR_INVALID_MSG_LENGTH = 16424
        ERR_INVALID_PARTICIPANT = 16425
        ''' <summary>
        ''' The FNO equivalent is participant_and_volume_changed = 16577. This is the last member in
        ''' the ascending part of the enum.
        ''' </summary>
        ERR_PARTICIPANT_AND_VOLUME_CHANGED = 16426
        ''' <summary>
        ''' From here on the values are out of numeric order and some fall inside earlier ranges,
        ''' such as 16197 and 16015. Check a new value against the whole list, not only the last
        ''' member, before adding it.
        ''' </summary>
        ORD_NOT_ALLOWED_IN_PREOPEN = 16197
        ''' <summary>
        ''' stFnoError assigns 16441 to dq_ord_not_allowed_popen. So 16441 means an ST order
        ''' rejection in NSECash and a DQ order rejection in NSEFO.
        ''' </summary>
        ST_NOT_ALLOWED_IN_PREOPEN = 16441
        ''' <summary>
        ''' 16439 is declared after 16441 but is numerically lower. stFnoError has no member for
        ''' 16439.
        ''' </summary>
        DQ_NOT_ALLOWED_IN_PREOPEN = 16439
        ''' <summary>
        ''' In stFnoError, 16440 is gtd_gt_maturity, which has nothing to do with series or preopen.
        ''' Keep the enum paired with its segment when switching on it.
        ''' </summary>
        SERIES_NOT_ALLOWED_IN_PREOPEN = 16440
        ''' <summary>
        ''' 16252 sits next to ERR_TRADE_MOD_DIFF_VOL (16251) in number, though far from it in
        ''' declaration order.
        ''' </summary>
        CXLD_TRADE_MOD_REQUEST = 16252
        ''' <summary>
        ''' stFnoError has no member for 16247, yet m_NDErrDesc has a row for it named
        ''' ERROR_INVALID_PRICE.
        ''' </summary>
        INVALID_PRICE = 16247
        ''' <summary>
        ''' Same value as ERR_NNF_REQ_EXCEEDED. An enum may give one value two names, but
        ''' Enum.GetName and ToString on 16417 return only one of them. A Select Case branch written
        ''' for either name also catches the other.
        ''' </summary>
        NNF_REQUESTS_EXCEEDED = 16417
        ''' <summary>
        ''' 16430 has a row only in m_NCErrDesc.
        ''' </summary>
        INVALID_AUCTION_INQUIRY = 16430
        ''' <summary>
        ''' 16534 is the largest value in stCashError, even though it is not the last member. Find
        ''' the highest value by scanning the values, not by taking the last declaration.
        ''' </summary>
        NO_BUY_BACK_RUNNING = 16534
        ''' <summary>
        ''' stFnoError also declares not_your_fill = 16015. Visual Basic ignores case, but the two
        ''' names live in different enums, so they do not conflict.
        ''' </summary>
        NOT_YOUR_FILL = 16015
        ''' <summary>
        ''' 16060 has a row in m_NCErrDesc. No FNO member uses it.
        ''' </summary>
        ORDER_NOT_FOUND = 16060
        ''' <summary>
        ''' 16450 is the mandatory-account rejection. Its row is the only m_NCErrDesc entry between
        ''' 16442 and 16473.
        ''' </summary>
        ACCOUNT_MANDATORY = 16450
        ' Added On 22 Nov. 2012
        AON_VOLUME_NOT_ENOUGH = 16310
        ''' <summary>
        ''' 16530 and 16531 are the buy and sell order value limits. Each has its own row in
        ''' m_NCErrDesc.
        ''' </summary>
        BUY_ORDER_VALUE_LIMIT_EXCEEDED = 16530
        SELL_ORDER_VALUE_LIMIT_EXCEEDED = 16531
        ''' <summary>
        ''' 16431 has a row in m_NCErrDesc. The FNO account check is invalid_account_no at 16585.
        ''' </summary>
        INVALID_ACCOUNT = 16431
        ''' <summary>
        ''' stFnoError uses 16442 for st_ord_not_allowed_popen. Here the same number is an order
        ''' value limit.
        ''' </summary>
        ORDER_VALUE_EXCEEDS_ORDER_VALUE_LIMIT = 16442
        ''' <summary>
        ''' 16483 is declared before 16482. Order does not matter because every member carries an
        ''' explicit value.
        ''' </summary>
        ORDER_CANCELED_DUE_TO_PARTICIPANT_SUSPENSION = 16483
        ORDER_CANCELED_DUE_TO_SECURITY_SUSPENSION = 16482
        ''' <summary>
        ''' 16436 is the general order value limit. It is separate from 16442 and from the buy and
        ''' sell limits 16530 and 16531.
        ''' </summary>
        ORDER_VALUE_LIMIT_EXCEEDED = 16436
        ''' <summary>
        ''' Enum.GetValues returns the values sorted by number, not in declaration order. A loop
        ''' over it visits this member (16395) before ERR_DQ_EXCEEDS_LIMIT (16400).
        ''' </summary>
        CANNOT_CANCEL_NEGOTIATED_TRADES = 16395
    End Enum

#End Region

#Region "FNO Error. "

    ''' <summary>
    ''' Numeric rejection codes for the derivatives segment. Table names that contain '$' cannot be
    ''' copied as member names, because '$' is a type character in Visual Basic and is not allowed
    ''' inside an identifier. Visual Basic also compares names without regard to case, so a new
    ''' member that differs from an existing one only in case does not compile.
    ''' </summary>
    Public Enum stFnoError As Integer

        '************** BOLT Error *************************************'
        INVALID_INSTRUMENT_TYPE = 293
        ''' <summary>
        ''' m_BCErrDesc also has a row for 509, with an unrelated settlement message. A table built
        ''' for BSECash or BSEFO gives that text, and one built for NSEFO gives the order text.
        ''' </summary>
        ORDER_NUMBER_INVALID = 509
        ''' <summary>
        ''' 8049 and 8485 sit below the 16000 block. They have rows in m_NDErrDesc and no
        ''' counterpart in stCashError.
        ''' </summary>
        ORD_CXL_INITIATOR_AUC_NOT_ALLOWED = 8049
        AUCTION_NUMBER_INVALID = 8485

        '************** BOE  Error ************************************** 
        MARKET_CLOSED = 16000
        ''' <summary>
        ''' stCashError uses 16001 for ERR_INVALID_BRANCH1, so the same number names a user check
        ''' here and a branch check there.
        ''' </summary>
        einvalid_user = 16001
        OE_BAD_TRANS_CODE = 16003
        user_already_signed_on = 16004
        invalid_signoff = 16005
        invalid_signon = 16006
        signon_not_possible = 16007
        ''' <summary>
        ''' m_NDErrDesc has no row for 16011. In the table CreateErrHT builds for NSEFO, a lookup of
        ''' this member's value returns Nothing.
        ''' </summary>
        duplicate_report_request = 16011
        ERR_INVALID_SYMBOL = 16012
        ''' <summary>
        ''' 16014 and 16016 are in this enum and in m_NDErrDesc only. The NSECash table has no rows
        ''' for them.
        ''' </summary>
        not_your_order = 16014
        ''' <summary>
        ''' stCashError also declares 16015 as NOT_YOUR_FILL. The NSEFO text says the trade is not
        ''' yours, and the NSECash text calls it an invalid trade cancel request.
        ''' </summary>
        not_your_fill = 16015
        invalid_fill_number = 16016
        ''' <summary>
        ''' 16019 has no member in stCashError.
        ''' </summary>
        stock_not_found = 16019
        '---------------------------------------
        SECURITY_NOT_AVAILABLE = 16035
        ''' <summary>
        ''' The same value is ERR_INVALID_BROKER_OR_BRANCH in stCashError.
        ''' </summary>
        BROKER_NOT_FOUND = 16041
        USER_NOT_FOUND = 16042
        ''' <summary>
        ''' 16043 and 16044 exist only on the FNO side, each with a row in m_NDErrDesc.
        ''' </summary>
        DUPLICATE_RECORD = 16043
        order_modified = 16044
        ''' <summary>
        ''' This is separate from OE_IS_SUSPENDED (16330). In the NSEFO table, 16049 reads "Stock is
        ''' suspended." and 16330 reads "Security is suspended."
        ''' </summary>
        STOCK_SUSPENDED = 16049
        ''' <summary>
        ''' stCashError names 16053 ERR_PASSWORD_HAS_EXPIRED.
        ''' </summary>
        change_password = 16053
        '-------------------------------
        ERR_INVALID_BRANCH = 16054
        OE_PROGRAM_ERROR = 16056
        ''' <summary>
        ''' 16086 is a duplicate trade cancel request, distinct from dup_request at 16198.
        ''' </summary>
        dup_trd_cxl_request = 16086
        ERR_INVALID_BUYER_USER_ID = 16098
        ERR_INVALID_SELLER_USER_ID = 16099
        ''' <summary>
        ''' 16100 exists only on the FNO side.
        ''' </summary>
        invalid_version = 16100
        OE_SYSTEM_ERROR = 16104
        ERR_INVALID_USER_ID = 16148
        ' ------ end of common errors for OE/BOE
        ERR_INVALID_TRADER_ID = 16154
        OE_ATO_IN_OPEN = 16169
        ''' <summary>
        ''' 16198 is one above stCashError.ORD_NOT_ALLOWED_IN_PREOPEN (16197). The two numbers are
        ''' unrelated.
        ''' </summary>
        dup_request = 16198
        ''' <summary>
        ''' 16227 to 16231 form a run with no gaps, and 16232 is skipped. None of these five has a
        ''' member in stCashError.
        ''' </summary>
        only_cp_allowed = 16227
        sl_mit_nt_not_allowed_pclose = 16228
        gtc_gtd_ord_not_allowed_pclose = 16229
        OE_CONT_MOD_NOT_ALLOWED = 16230
        TRD_CONT_MOD_NOT_ALLOWED = 16231
        ''' <summary>
        ''' m_NCErrDesc also has 16233, under ERROR_PRO_PARTICIPANT_INVALID, with the same sentence.
        ''' </summary>
        STR_PRO_PARTIVIPANT_INVALID = 16233
        OE_DIFF_TRD_MOD_VOL = 16251
        RECORD_NOT_FOUND = 16273
        'New error added in FNO
        OE_MARKETS_CLOSED = 16278
        OE_SECURITY_NOT_ADMITTED = 16279
        OE_SECURITY_MATURED = 16280
        OE_SECURITY_EXPELLED = 16281
        OE_ISSUED_CAP_EXCEEDS = 16282
        OE_PRICE_NOT_MULT = 16283
        OE_PRICE_EXCEEDS_DAY_MIN_MAX = 16284
        OE_IS_NOT_ACTIVE = 16285
        ''' <summary>
        ''' 16300 exists only in this enum and in m_NDErrDesc.
        ''' </summary>
        system_wrong_state = 16300
        OE_AUCTION_PENDING = 16303
        OE_QTY_FREEZE_CAN = 16307
        OE_PRICE_FREEZE_CAN = 16308
        OE_SOL_PERIOD_OVER = 16311
        OE_COMP_PERIOD_OVER = 16312
        ''' <summary>
        ''' There is no member for 16314 here, although stCashError has OE_AUC_NOT_CAN at 16314.
        ''' </summary>
        OE_AUC_PERIOD_GREATER = 16313
        ''' <summary>
        ''' 16315 starts a run with no gaps that ends at OE_IS_SUSPENDED (16330), matching the
        ''' stCashError run.
        ''' </summary>
        OE_LIMIT_TRIGGER = 16315
        OE_TRIGGER_PRICE_NOT_MULT = 16316
        OE_NO_AON_ATTRIB = 16317
        OE_NO_MF_ATTRIB = 16318
        OE_NO_AON_IN_ATTRIB1 = 16319
        OE_NO_MF_ATTRIB1 = 16320
        OE_MF_GREATER_DISC = 16321
        OE_MF_NOT_MULT = 16322
        OE_MF_GREATER_ORIGINAL = 16323
        OE_DISC_GREATER_ORIGINAL = 16324
        OE_DISC_NOT_MULT = 16325
        OE_GTD_GREATER = 16326
        ''' <summary>
        ''' stCashError has a member of the same name at 16327, with a different table text.
        ''' </summary>
        OE_QUANTITY_GERATER_RL = 16327
        OE_QUANTITY_NOT_MULT_RL = 16328
        OE_BROKER_NOT_PERMITTED = 16329
        OE_IS_SUSPENDED = 16330
        ''' <summary>
        ''' 16333 is ERR_BRANCH_LIMIT_EXCEEDED in stCashError.
        ''' </summary>
        OE_BRANCH_LI_MIT_EXCEEDED = 16333
        OE_ORD_CAN_CHANGED = 16343
        OE_ORD_CANNOT_CANCEL = 16344
        OE_INIT_ORD_CANCEL = 16345
        OE_ORD_CANNOT_MODIFY = 16346
        ERR_TRADING_NOT_ALLOWED = 16348
        OE_NT_REJECTED = 16357
        CHG_ST_EXISTS = 16363
        OE_SECURITY_IN_PREOPEN = 16369
        OE_INQ_NOT_ALLOWED = 16372
        ''' <summary>
        ''' 16387 is ERR_NO_TRADING_IN_SECURITY in stCashError.
        ''' </summary>
        OE_SECURITY_INELIGIBLE = 16387


        ''' <summary>
        ''' Both NSE tables give 16392 the identical sentence.
        ''' </summary>
        TURNOVER_LIMIT_NOT_PROVIDED = 16392
        ''' <summary>
        ''' The same number is ERR_DQ_EXCEEDS_LIMIT in stCashError, and the texts disagree.
        ''' </summary>
        OE_MAX_DQ_ALLOWED = 16400
        ''' <summary>
        ''' The value matches stCashError.ERR_ADMIN_SUSP_CANCELLED, and the texts agree.
        ''' </summary>
        OE_ADMIN_SUSP_CAN = 16404
        ''' <summary>
        ''' m_NDErrDesc has rows at 16406, 16408 and 16414 that no member here names. Looking them
        ''' up by number still returns their text.
        ''' </summary>
        invalid_buy_sell_type = 16405
        '----------------------------------------------'
        'invalid_instructions'
        invalid_instructions = 16415
        'invalid_order_parameters'
        invalid_order_parameters = 16416
        'gtd_gt_maturity'
        gtd_gt_maturity = 16440
        'dq_ord_not_allowed_popen'
        dq_ord_not_allowed_popen = 16441
        'st_ord_not_allowed_popen'
        st_ord_not_allowed_popen = 16442
        'ord_lim_exceeds_ord_val_lim'
        ord_lim_exceeds_ord_val_lim = 16443
        'SL_NOT_ALLOWED'
        SL_NOT_ALLOWED = 16445
        'MIT_NOT_ALLOWED'
        MIT_NOT_ALLOWED = 16446
        'E$ord_not_allowed_in_preopen'
        ord_not_allowed_in_preopen = 16447


        '----------------------------------------------'
        'E$not_allowed'
        not_allowed = 16500
        'invalid_ex_pl_char'
        invalid_ex_pl_char = 16501
        'rejection_not_allowed'
        rejection_not_allowed = 16513
        'not_modifiable'
        not_modifiable = 16514
        'tm_cm_does_not_exist'
        tm_cm_does_not_exist = 16518
        'not_clg_mem'
        not_clg_mem = 16521
        'user_not_corp_mgr '
        user_not_corp_mgr = 16523
        'pm_cm_invalid'
        pm_cm_invalid = 16532
        'corp_mgr_vu_mod'
        corp_mgr_vu_mod = 16533
        'invalid_participant'
        invalid_participant = 16541
        'trade_approved_by_cm'
        trade_approved_by_cm = 16550
        'cm_stock_suspended'
        cm_stock_suspended = 16552
        'broker_not_permitted_in_fut'
        broker_not_permitted_in_fut = 16554
        'broker_not_permitted_in_opt'
        broker_not_permitted_in_opt = 16555
        'qty_less_than_min_lot'
        qty_less_than_min_lot = 16556
        'disc_qty_less_than_min_lot'
        disc_qty_less_than_min_lot = 16557
        'mf_qty_less_than_min_lot'
        mf_qty_less_than_min_lot = 16558
        'already_rejected'
        already_rejected = 16560
        'nt_orders_not_allowed'
        nt_orders_not_allowed = 16561
        'nt_trade_not_allowed'
        nt_trade_not_allowed = 16562
        'inconsistent_broker_branch'
        inconsistent_broker_branch = 16566
        'post_close_start'
        post_close_start = 16570
        'post_close_ended'
        post_close_ended = 16571
        'post_close_trades'
        post_close_trades = 16572
        'invalid_msg_length'
        invalid_msg_length = 16573
        'invalid_open_close_type'
        invalid_open_close_type = 16574
        'nnf_inq_req_exceeded'
        nnf_inq_req_exceeded = 16576
        'participant_and_volume_changed'
        participant_and_volume_changed = 16577
        'invalid_cover_uncover_type'
        invalid_cover_uncover_type = 16578
        'illegal_cm_id'
        illegal_cm_id = 16579
        'illegal_participant'
        illegal_participant = 16580
        'invalid_fill_price'
        invalid_fill_price = 16581
        'pro_no_participant'
        pro_no_participant = 16583
        'invalid_account_no'
        invalid_account_no = 16585
        'allow_no_participant_order'
        allow_no_participant_order = 16586
        'delete_all_orders'
        delete_all_orders = 16589
        'trade_qty_not_mod_after_giveup'
        trade_qty_not_mod_after_giveup = 16594
        'tmid_cant_exercise_for_ptcpnt'
        tmid_cant_exercise_for_ptcpnt = 16596
        'cum_ur_ord_val_limit_exceeded'
        cum_ur_ord_val_limit_exceeded = 16597
        'branch_ord_val_limit_exceeded'
        branch_ord_val_limit_exceeded = 16598
        'dealer_value_limit_exceeds'
        dealer_value_limit_exceeds = 16602
        'participant_not_found'
        participant_not_found = 16604
        'either_leg_failed'
        either_leg_failed = 16605
        'qty_greater_than_freeze_qty'
        qty_greater_than_freeze_qty = 16606
        'spread_not_allowed'
        spread_not_allowed = 16607
        'spread_allowed_only_in_open'
        spread_allowed_only_in_open = 16608
        'spread_allowed_if_stock_open'
        spread_allowed_if_stock_open = 16609
        'qty_should_be_same'
        qty_should_be_same = 16610
        'ord_mod_qty_frz_not_allowed'
        ord_mod_qty_frz_not_allowed = 16611
        'trade_rec_modified'
        trade_rec_modified = 16612
        ''' <summary>
        ''' The value 16615 matches the m_NDErrDesc row named e$tm_order_cant_be_modified. Its text
        ''' is "Order cannot be modified.", the same as OE_ORD_CANNOT_MODIFY at 16346.
        ''' </summary>
        tm_order_cant_be_modified = 16615
        'tm_order_cant_be_cancelled'
        tm_order_cant_be_cancelled = 16616
        'tm_trade_cant_be_manipulated'
        tm_trade_cant_be_manipulated = 16617
        'pcm_cant_ex_pl_for_himself'
        pcm_cant_ex_pl_for_himself = 16619
        'clearing_member_cant_expl'
        clearing_member_cant_expl = 16620
        'cant_manipulate_expl_of_tm'
        cant_manipulate_expl_of_tm = 16621
        'cm_of_tm_suspended'
        cm_of_tm_suspended = 16625
        'expdate_not_in_ascending_ord'
        expdate_not_in_ascending_ord = 16626
        'invalid_contract_comb'
        invalid_contract_comb = 16627
        'bm_cannot_cancel_cm_orders'
        bm_cannot_cancel_cm_orders = 16628
        'bm_cannot_cancel_bm_orders'
        bm_cannot_cancel_bm_orders = 16629
        'cm_cannot_cancel_cm_orders'
        cm_cannot_cancel_cm_orders = 16630
        'spread_in_different_underlying'
        spread_in_different_underlying = 16631
        'invalid_cli_ac'
        invalid_cli_ac = 16632
        'br_ord_limit_fut_buy_exceeded'
        br_ord_limit_fut_buy_exceeded = 16636
        'br_ord_limit_fut_sell_exceeded'
        br_ord_limit_fut_sell_exceeded = 16637
        'br_ord_limit_opt_buy_exceeded'
        br_ord_limit_opt_buy_exceeded = 16638
        'br_ord_limit_opt_sell_exceeded'
        br_ord_limit_opt_sell_exceeded = 16639
        'ur_ord_limit_fut_buy_exceeded'
        ur_ord_limit_fut_buy_exceeded = 16640
        'ur_ord_limit_fut_sell_exceeded'
        ur_ord_limit_fut_sell_exceeded = 16641
        'ur_ord_limit_opt_buy_exceeded'
        ur_ord_limit_opt_buy_exceeded = 16642
        'ur_ord_limit_opt_sell_exceeded'
        ur_ord_limit_opt_sell_exceeded = 16643
        'cant_appr_bhav_copy_generated'
        cant_appr_bhav_copy_generated = 16645
        'Collateral_Lmt_Chk'
        Collateral_Lmt_Chk = 16646
        'address_not_found'
        address_not_found = 16656
        'stk_in_popen'
        stk_in_popen = 16662
        'invalid_nnf_field'
        invalid_nnf_field = 16666
        'gtcgtd_not_allowed'
        gtcgtd_not_allowed = 16667
 
    End Enum

#End Region

#Region "BC Error List. "

    ''' <summary>
    ''' Code-to-message table for BSECash and BSEFO. Each row is {code, message} with no code name,
    ''' so CreateErrHT puts an empty string in the name slot. In a two-dimensional array initializer
    ''' every row must have the same number of items or the module does not compile; these rows have
    ''' two, and the other two tables have three. '$' marks where a value belongs in the text, and
    ''' CreateErrHT copies the text unchanged, so the '$' is still there in the hashtable. Not every
    ''' row is a rejection: 0, 159, 160, 172, 451 and 453 to 455 report success, so finding a code
    ''' here does not by itself mean the request failed.
    ''' </summary>
    Private m_BCErrDesc As Object(,) = New Object(,) {{0, "Success"}, {1, "Scrip Code $ is not val"}, {2, "Scrip $ is Suspended"}, {3, "Scrip $ is not active"}, {4, "Lim Order Not Allowed For Scrip $"}, {5, "Mkt Order Not Allowed For Scrip $"}, {6, "Hit Order Not Allowed For Scrip $"}, {7, "Take Order Not Allowed For Scrip $"}, {8, "Quote Not Allowed For Scrip $"}, {9, "X-Deal Not Allowed For Scrip $"}, {10, "Block-Deal Not Allowed For Scrip $"}, {11, "All None Not Allowed For Scrip $"}, {12, "Stop loss not allowed for scrip $"}, {13, "No. Of ScripCodes less than 0"}, {14, "NoOfScrips Should be equal to1."}, {51, "Company Code $ is not valid"}, {52, "Company $ is Suspended"}, {53, "Company $ is not active"}, {101, "$ not allowed in this session"}, {102, "Market is Halted"}, {151, "Member $ is Suspended ,Can't Trade"}, {152, "User $ is Suspended ,Can't Trade"}, {153, "Member $ is Expelled ,Can't Trade"}, {154, "User $ is Expelled ,Can't Trade"}, {155, "Permission Denied"}, {156, "You Can't Update this $"}, {157, "You Can't Trade From this Terminal"}, {158, "System does not recognise you $"}, {159, "Logon Successful"}, {160, "Logoff Successful"}, {161, "BOLT does not know your member $"}, {162, "BOLT does not know your Rep member $"}, {163, "Rep Member $ is Suspended ,Can't Trade"}, {164, "User $ has logged on term $"}, {165, "User $ has logoff from term $"}, {166, "Unknown Workstation"}, {167, "Rep member expelled"}, {168, "Rate not within 1%"}, {169, "Revl. Qty should be same as Tot Qty"}, {171, "Error same password"}, {172, "Update successful"}, {173, "Operation not allowed"}, {174, "Invalid Member"}, {175, "Error in Report Generation"}, {178, "Rejected..Qty<$ OR Value<$ crores"}, {180, "Invalid Delivery Status Indicator"}, {182, "Order Value Exceeds the Max CapitalAdequacy."}, {183, "Please Restart the Application."}, {207, "You Can't Enter AllNone Orders"}, {208, "You Can't Enter Limit Orders"}, {209, "You Can't Enter Market Orders"}, {210, "You Can't Enter Take Orders"}, {211, "You Can't Enter Hit Orders"}, {212, "You Can't Enter Quotes"}, {213, "You Can't Enter Cross Deals"}, {214, "You Can't Enter Block Deals"}, {215, "RepMember $ is Inactive,can't trade"}, {216, "Member $ is Inactive,can't trade"}, {217, "User $ is Inactive,can't trade"}, {218, "Your Password Has Expired"}, {219, "Stop loss not allowed for Trader $"}, {220, "User not allowed for rectification."}, {251, "No Quote With The Id $"}, {252, "No Order With The Id $"}, {253, "No Block-Deal With The Id $"}, {254, "No X-Deal With The Id $"}, {255, "Qty Not OK. Market Lot $"}, {256, "Rate Not OK. Tick is $"}, {257, "Qty is Less Than Floor Limit $"}, {258, "Qty is Greater Than Ceiling Limit $"}, {259, "Invalid retention"}, {260, "Negative or no spread in quote"}, {261, "Accepted. Warning! Rate Beyond $"}, {262, "Ckt Lt!Rate Exceeds$"}, {263, "Circuit breaker warning"}, {264, "Circuit breaker limit"}, {265, "Update deleted order with qty $"}, {266, "Invalid selection of Buy or Sell"}, {267, "Quote already exists"}, {268, "Rate Not Equal To Close Rate $"}, {269, "Only EOSESS Retention Valid"}, {270, "Spread Cannot Exceed $ Times Tick"}, {272, "MinQty Not In MktLot"}, {273, "MinQty > Total Qty"}, {274, "MinQty Less Than 0"}, {275, "EOSCktLt Rt. Exceeds$"}, {276, "No All None Order With The Id $"}, {280, "Rate Not Within Circuits Limits"}, {281, "EOSCktLt Rt. Exceeds$"}, {282, "Revealed qty < $% of Total qty"}, {283, "Invalid Revealed Qty"}, {284, "Drip not Allowed.Qty<$ Val<$L"}, {300, "Breakup not allowed for scripcode $"}, {301, "Trader $ not allowed for breakup"}, {302, "Purchase Delivery < Previous Day's"}, {303, "Sell Delivery < Previous Day's"}, {304, "Share Badla > Previous Day's"}, {305, "Net Position Mismatch"}, {306, "Vyaj Badla cannot be changed"}, {307, "Error in client code"}, {308, "Share Badla not editable"}, {309, "Carry forward not allowed"}, {310, "Purchase Delivery < Today's"}, {311, "Sell Delivery < Today's"}, {312, "Carry Forward not allowed for FI"}, {314, "ErrInNb_C"}, {315, "Share Badla Position Mismatch"}, {316, "Purchase Delivery < Yesterday's"}, {317, "Sell Delivery < Yesterday's"}, {318, "Net Position Exceeds Gross Position"}, {319, "Phy Component Not Allowed in Fully DMAT"}, {320, "Quantity Cannot be Equal To MktLot"}, {321, "Quantity Exceeds Ceiling $"}, {351, "Invalid message type"}, {352, "Unknown error"}, {353, "Error in Acc table"}, {354, "Query failed try again"}, {361, "Invalid user"}, {362, "Invalid session"}, {363, "Market Halted"}, {364, "Invalid Newsid"}, {365, "Unauthorised member"}, {366, "Scrip is present on BroadCast."}, {368, "Invalid News Category"}, {371, "Invalid Request time"}, {372, "Invalid Request Count"}, {373, "Invalid Request"}, {401, "opening session return error"}, {451, "Accepted crossed deal"}, {453, "AllNone Order Added Successfully"}, {454, "AllNone Order Updated Successfully"}, {455, "AllNone Order Deleted Successfully"}, {500, "Buyer $ And Defaulter $ Are Equal"}, {501, "Buyer $ Not Valid"}, {502, "Defaulter $ Invalid"}, {503, "Scripcode $ is Invalid"}, {504, "Qty. $ Not Multiple Of MktLot"}, {505, "Buyer $ And Defaulter $ Are Invalid"}, {506, "Incorrect Settlement No $ Specified"}, {507, "Invalid Hawalarate $ Specified"}, {508, "Group Name Mismatch"}, {509, "Settlement No $ Not Valid"}, {510, "Duplicate entry for $ $ $ exits"}, {511, "Inconsistent Hawalarate"}, {512, "Buy Bankcode $ Invalid"}, {513, "Sell Bankcode $ Invalid"}, {514, "Group Name Not Up For Auction"}, {523, "Error in reading Auction session"}, {531, "Quantity Exceeds Auction Qty $"}, {532, "Rate Exceeds Cut Off Rate $"}, {533, "You Can't Enter Offers"}, {534, "Defaulter Can't Enter Offers"}, {535, "No Offer With The Id $"}, {536, "Invalid Notice Number"}, {537, "Offer Rate Not Within Permissible Limit"}, {539, "Invalid delivery Type"}, {540, "ClientId cannot be blank for CDS"}, {600, "You can't enter Odd-Lot Orders"}, {601, "Scrip $ not allowed for oddlot trading"}, {602, "Quantity or Rate mismatch"}, {603, "Invalid rate entered"}, {604, "Invalid qty entered"}, {605, "Grab Unsuccessful"}, {607, "Trader $ not allowed for Sunshine"}, {608, "Scrip $ not allowed for Sunshine"}, {609, "SunShine Grab not Successful"}, {610, "SunShine ID not Valid"}, {611, "Scrip $ not allowed for sunshine tradin"}, {612, "Min Qty cannot exceed MaxLimit"}, {613, "MinGrbQty greater than actual Order Qty"}, {651, "Bank code $ is invalid"}, {652, "Record Already Confirmed"}, {653, "Record is of last settlement"}, {654, "Record with id $ not found"}, {655, "Date is invalid"}, {656, "Invalid character in Buy or Sell"}, {657, "User Not Allowed for this transaction"}, {658, "Trading Limit Download Failed"}, {659, "Trading Limit Update Failed"}, {660, "Auction Update Failed"}, {661, "Badla Update Failed"}, {662, "Unauthorized Trader ! Trader 1 allowed"}, {667, "Duplicate scrip"}, {668, "Scrip not present"}, {669, "Limit of 50 scrip exceeded"}, {670, "Transaction not allowed"}, {671, "$ not allowed for BUY $"}, {672, "$ not allowed for SELL $"}, {712, "Logon Successful"}, {740, "No Basket Order with the Id."}, {741, "Basket Order Already Deleted."}, {742, "Bskt Ord was not Added Successfully."}, {743, "Bskt Ord Already Marked for Deletion"}, {744, "Basket Code not found in Master."}, {745, "Basket Order Addition in Progress."}, {746, "Basket Order Deletion in Progress."}, {747, "Less scrips in Packet than Required."}, {748, "Total scrips do not match NumShares"}, {771, "Invalid CaClass for BUY FI."}, {772, "Invalid CaClass for SELL FI."}, {775, "Invalid CaClass For Buy $"}, {776, "Invalid CaClass For Sell $"}, {777, "Invalid CaClass."}, {780, "Trade already converted"}, {781, "6A/7A Entry not allowed for this Scrip"}, {791, "Client not Registered."}, {807, "$ not allowed for Oddlot"}, {816, "Tws Locked, Contact admin."}, {818, "Invalid Client for OWN CaClass"}, {820, "Trader not allowed to Trade on $ group"}}

#End Region

#Region "Enhancement BC Error List. "

    ''' <summary>
    ''' Code table shared by NSEFO and NCDEXComm. Rows are {code, code name, message}; the name goes
    ''' to index 0 and the message to index 1 of each hashtable entry. Names keep the 'e$', 'E$' and
    ''' 'M$' forms, so they do not always match the stFnoError member names; compare codes by
    ''' number, not by name. Row order only helps reading, since the Hashtable does not keep it, but
    ''' no code may repeat.
    ''' </summary>
    Private m_NDErrDesc As Object(,) = New Object(,) {
        {293, "INVALID_INSTRUMENT_TYPE", "Invalid instrument type."},
        {509, "ORDER_NUMBER_INVALID", "Order does not exit."},
        {8049, "ORD_CXL_INITIATOR_AUC_NOT_ALLOWED ", "Initiator is not allowed to cancel auction order."},
        {8485, "AUCTION_NUMBER_INVALID", "Auction number does not exit"},
        {16000, "MARKET_CLOSED", "The trading system is not available for trading."},
        {16001, "e$invalid_user", "Header user ID is not equal to user ID in the order packet."},
        {16003, "OE_BAD_TRANS_CODE", "System error was encountered. Please call the Exchange."},
        {16004, "E$user_already_signed_on", "The user is already signed on."},
        {16005, "E$invalid_signoff", "System error while trying to sign-off. Please call the Exchange."},
        {16006, "E$invalid_signon", "Invalid sign-on. Please try again."},
        {16007, "e$signon_not_possible", "Signing onto the trading system is restricted. Please try later on."},
        {16012, "ERR_INVALID_SYMBOL", "Invalid contract descriptor"},
        {16014, "e$not_your_order", "This order is not yours."},
        {16015, "E$not_your_fill", "This trade is not yours."},
        {16016, "E$invalid_fill_number", "Invalid trade number."},
        {16019, "E$stock_not_found", "Stock not found."},
        {16035, "SECURITY_NOT_AVAILABLE", "Security is unavailable for trading at this time. Please try later."},
        {16041, "BROKER_NOT_FOUND", "Trading member does not exit in the system."},
        {16042, "USER_NOT_FOUND", "Dealer does not exist in the system."},
        {16043, "DUPLICATE_RECORD", "This record already exits on the NEAT system."},
        {16044, "e$order_modified", "Order has been modified. Please try again."},
        {16049, "STOCK_SUSPENDED", "Stock is suspended."},
        {16052, "ERR_FUNCTION_NOT_AVAILABLE", "Function Not Available"},
        {16053, "e$change_password", "Your password has expired, must be changed."},
        {16054, "ERR_INVALID_BRANCH", "Invalid branch for trading member."},
        {16056, "OE_PROGRAM_ERROR", "Program error."},
        {16086, "e$dup_trd_cxl_request", "Duplicate trade cancel request."},
        {16098, "ERR_INVALID_BUYER_USER_ID", "Invalid trader ID for buyer."},
        {16099, "ERR_INVALID_SELLER_USER_ID", "Invalid trader ID for seller."},
        {16100, "e$invalid_version", "Your system version has not been updated."},
        {16104, "OE_SYSTEM_ERROR", "System could not complete your transaction - Admin notified."},
        {16134, "ERR_USER_DISABLED", "This Dealer is disabled. Please call the Exchange"},
        {16148, "ERR_INVALID_USER_ID", "Invalid Dealer ID entered."},
        {16154, "ERR_INVALID_TRADER_ID", "Invalid Trader ID entered."},
        {16169, "OE_ATO_IN_OPEN", "Order priced ATO cannot be entered when a security is open."},
        {16198, "e$dup_request", "Duplicate modification or cancellation request for the same trade has been encountered."},
        {16227, "e$only_cp_allowed", "Only market orders are allowed in postclose."},
        {16228, "e$sl_mit_nt_not_allowed_pclose", "SL, MIT or NT orders are not allowed during Post Close."},
        {16229, "e$gtc_gtd_ord_not_allowed_pclose", "GTC GTD or GTDays orders are Not Allowed during Post Close."},
        {16230, "OE_CONT_MOD_NOT_ALLOWED", "Continuous session orders cannot be modified."},
        {16231, "TRD_CONT_MOD_NOT_ALLOWED", "Continuous session trades cannot be changed."},
        {16233, "STR_PRO_PARTIVIPANT_INVALID", "Proprietary requests cannot be made for participant."},
        {16247, "ERROR_INVALID_PRICE", "―Invalid Price‖"},
        {16251, "OE_DIFF_TRD_MOD_VOL", "Trade modification with different quantities is received."},
        {16273, "RECORD_NOT_FOUND", "Record does not exit."},
        {16278, "OE_MARKETS_CLOSED", "The markets have not been opened for trading."},
        {16279, "OE_SECURITY_NOT_ADMITTED", "The contract has not yet been admitted for trading."},
        {16280, "OE_SECURITY_MATURED", "The Contract has matured."},
        {16281, "OE_SECURITY_EXPELLED", "The security has been expelled."},
        {16282, "OE_ISSUED_CAP_EXCEEDS", "The order quantity is greater than the issued capital."},
        {16283, "OE_PRICE_NOT_MULT", "The order price is not multiple of the tick size."},
        {16284, "OE_PRICE_EXCEEDS_DAY_MIN_MAX", "The order price is out of the day‘s price range."},
        {16285, "OE_IS_NOT_ACTIVE", "The broker is not active."},
        {16300, "e$system_wrong_state", "System is in a wrong state to make the requested change."},
        {16303, "OE_AUCTION_PENDING", "The auction is pending."},
        {16307, "OE_QTY_FREEZE_CAN", "The order has been canceled due to quantity freeze."},
        {16308, "OE_PRICE_FREEZE_CAN", "The order has been canceled due to price freeze."},
        {16311, "OE_SOL_PERIOD_OVER", "The Solicitor period for the Auction is over."},
        {16312, "OE_COMP_PERIOD_OVER", "The Competitor period for the Auction is over."},
        {16313, "OE_AUC_PERIOD_GREATER", "The Auction period will cross market close time."},
        {16315, "OE_LIMIT_TRIGGER", "The limit price is worse than the trigger price."},
        {16316, "OE_TRIGGER_PRICE_NOT_MULT", "The trigger price is not a multiple of tick size."},
        {16317, "OE_NO_AON_ATTRIB", "AON attribute not allowed."},
        {16318, "OE_NO_MF_ATTRIB", "MF attribute not allowed."},
        {16319, "OE_NO_AON_IN_ATTRIB1", "AON attribute not allowed at Security level."},
        {16320, "OE_NO_MF_ATTRIB1", "MF attribute not allowed at security level."},
        {16321, "OE_MF_GREATER_DISC", "MF quantity is greater than disclosed quantity"},
        {16322, "OE_MF_NOT_MULT", "MF quantity is not a multiple of regular lot."},
        {16323, "OE_MF_GREATER_ORIGINAL", "MF quantity is greater than Original quantity."},
        {16324, "OE_DISC_GREATER_ORIGINAL", "Disclosed quantity is greater than Original quantity."},
        {16325, "OE_DISC_NOT_MULT", "Disclosed quantity is not a multiple of regular lot."},
        {16326, "OE_GTD_GREATER", "GTD is greater than that specified at the trading system."},
        {16327, "OE_QUANTITY_GERATER_RL", "Odd lot quantity cannot be greater than or equal to regular lot size."},
        {16328, "OE_QUANTITY_NOT_MULT_RL", "Quantity is not a multiple of regular lot."},
        {16329, "OE_BROKER_NOT_PERMITTED", "Trading Member not permitted in the market."},
        {16330, "OE_IS_SUSPENDED", "Security is suspended."},
        {16333, "OE_BRANCH_LI MIT_EXCEEDED", "Branch Order Value Limit has been exceeded."},
        {16343, "OE_ORD_CAN_CHANGED", "The order to be cancelled has changed."},
        {16344, "OE_ORD_CANNOT_CANCEL", "The order cannot be cancelled."},
        {16345, "OE_INIT_ORD_CANCEL", "Initiator order cannot be cancelled."},
        {16346, "OE_ORD_CANNOT_MODIFY", "Order cannot be modified."},
        {16348, "ERR_TRADING_NOT_ALLOWED", "Trading is not allowed in this market."},
        {16357, "OE_NT_REJECTED", "Control has rejected the Negotiated Trade."},
        {16363, "CHG_ST_EXISTS", "Status is in the required state."},
        {16369, "OE_SECURITY_IN_PREOPEN", "Contract is in preopen."},
        {16372, "OE_INQ_NOT_ALLOWED", "Order entry not allowed for user as it is of inquiry type."},
        {16387, "OE_SECURITY_INELIGIBLE", "Contract not allowed to trader in."},
        {16388, "e$fok_order_cancelled", "―Order Cancelled By System‖"},
        {16392, "TURNOVER_LIMIT_NOT_PROVIDED", "Turnover limit not provided. Please contact Exchange."},
        {16400, "OE_MAX_DQ_ALLOWED", "DQ is less than minimum quantity allowed."},
        {16404, "OE_ADMIN_SUSP_CAN", "Order has been cancelled due to freeze admin suspension."},
        {16405, "e$invalid_buy_sell_type", "BUY – SELL type entered is invalid."},
        {16406, "e$invalid_book_type", "BOOK type entered is invalid."},
        {16408, "e$invalid_trigger_price", "trigger_price entered has invalid characters."},
        {16414, "e$invalid_pro_client", "Pro/Client should be either 1 (client) or 2 (broker)."},
        {16415, "e$invalid_instructions", "Invalid combination of book type and instructions (order_type)."},
        {16416, "e$invalid_order_parameters", "Invalid combination of mf/aon/disclosed volume."},
        {16418, "e$nnf_req_exceeded", "This error code will be returned for invalid data in the order packet."},
        {16419, "INVALID_ORDER", "This error code will be returned for invalid data in the order packet."},
        {16440, "e$gtd_gt_maturity", "GTD is greater than Maturity date."},
        {16441, "e$dq_ord_not_allowed_popen", "DQ orders are not allowed in preopen."},
        {16442, "e$st_ord_not_allowed_popen", "ST orders are not allowed in preopen."},
        {16443, "e$ord_lim_exceeds_ord_val_lim", "Order value exceeds the order limit value."},
        {16445, "SL_NOT_ALLOWED", "Stop Loss orders are not allowed."},
        {16446, "MIT_NOT_ALLOWED", "Market If Touched orders are not allowed."},
        {16447, "E$ord_not_allowed_in_preopen", "Order entry not allowed in Pre-open."},
        {16500, "e$not_allowed", "Ex/Pl not allowed."},
        {16501, "e$invalid_ex_pl_char", "Invalid ExPl flag value."},
        {16513, "e$rejection_not_allowed", "Ex/Pl rejection not allowed."},
        {16514, "e$not_modifiable", "Not modifiable."},
        {16518, "e$tm_cm_does_not_exist", "Clearing member, Trading Member link not found."},
        {16521, "e$not_clg_mem", "Not a clearing member."},
        {16523, "e$user_not_corp_mgr", "User in not a corporate manager."},
        {16532, "e$pm_cm_invalid", "Clearing member Participant link not found."},
        {16533, "e$corp_mgr_vu_mod", "Enter either TM or Participant."},
        {16541, "e$invalid_participant", "Participant is invalid."},
        {16550, "e$trade_approved_by_cm", "Trade cannot be modified /cancelled. It has already been approved by CM."},
        {16552, "e$cm_stock_suspended", "Stock has been suspended."},
        {16554, "e$broker_not_permitted_in_fut", "Trading Member not permitted in Futures."},
        {16555, "e$broker_not_permitted_in_opt", "‗Trading Member not permitted in Options.‘"},
        {16556, "e$qty_less_than_min_lot", "Quantity less than the minimum lot size."},
        {16557, "e$disc_qty_less_than_min_lot", "Disclose quantity less than the minimum lot size."},
        {16558, "e$mf_qty_less_than_min_lot", "Minimum fill is less than the minimum lot size."},
        {16560, "e$already_rejected", "The give up trade has already been rejected."},
        {16561, "e$nt_orders_not_allowed", "Negotiated Orders not allowed."},
        {16562, "e$nt_trade_not_allowed", "Negotiated Trade not allowed."},
        {16566, "e$inconsistent_broker_branch", "User does not belong to Broker or Branch."},
        {16570, "M$post_close_start", "The market is in post-close."},
        {16571, "M$post_close_ended", "The Closing Session has ended."},
        {16572, "M$post_close_trades", "Closing Session trades have been generated."},
        {16573, "e$invalid_msg_length", "Message length is invalid."},
        {16574, "e$invalid_open_close_type", "Open - Close type entered is invalid."},
        {16576, "e$nnf_inq_req_exceeded", "No. of nnf inquiry requests exceeded."},
        {16577, "e$participant_and_volume_changed", "Both participant and volume changed."},
        {16578, "e$invalid_cover_uncover_type", "Cover - Uncover type entered is invalid."},
        {16579, "e$illegal_cm_id", "Giveup requested for wrong CM ID."},
        {16580, "e$illegal_participant", "Order does not belong to the given participant."},
        {16581, "e$invalid_fill_price", "Invalid trade price."},
        {16583, "e$pro_no_participant", "For Pro order participant entry not allowed."},
        {16585, "e$invalid_account_no", "Not a valid account number."},
        {16586, "e$allow_no_participant_order", "Participant Order Entry Not Allowed."},
        {16589, "M$delete_all_orders", "All continuous session orders are being deleted now."},
        {16594, "TRADE_QTY_NOT_MOD_AFTER_GIVEUP", "After giveup approve/reject trade quantity cannot be modified."},
        {16596, "e$tmid_cant_exercise_for_ptcpnt", "Trading member cannot put Ex/Pl request for Participant."},
        {16597, "e$cum_ur_ord_val_limit_exceeded", "Branch limit should be greater than sum of user limits."},
        {16598, "e$branch_ord_val_limit_exceeded", "Branch limit should be greater than used limit."},
        {16602, "e$dealer_value_limit_exceeds", "Dealer value limit exceeds the set limit."},
        {16604, "e$participant_not_found", "Participant not found."},
        {16605, "e$either_leg_failed", "One leg of spread/2L failed."},
        {16606, "e$qty_greater_than_freeze_qty", "Quantity greater than Freeze quantity."},
        {16607, "e$spread_not_allowed", "Spread not allowed."},
        {16608, "e$spread_allowed_only_in_open", "Spread allowed only when market is open."},
        {16609, "e$spread_allowed_if_stock_open", "Spread allowed only when stock is open."},
        {16610, "e$qty_should_be_same", "Both legs should have same quantity."},
        {16611, "e$ord_mod_qty_frz_not_allowed", "Modified order qty freeze not allowed."},
        {16612, "e$trade_rec_modified", "The trade record has been modified."},
        {16615, "e$tm_order_cant_be_modified", "Order cannot be modified."},
        {16616, "e$tm_order_cant_be_cancelled", "Order can not be cancelled."},
        {16617, "e$tm_trade_cant_be_manipulated", "Trade can not be manipulated."},
        {16619, "e$pcm_cant_ex_pl_for_himself", "PCM can not ex_pl for himself."},
        {16620, "e$clearing_member_cant_expl", "Ex/Pl by clearing member for TM not allowed."},
        {16621, "e$cant_manipulate_expl_of_tm", "Clearing member cannot change the Ex/Pl requests placed by Trading Member."},
        {16625, "e$cm_of_tm_suspended", "Clearing member is suspended."},
        {16626, "e$expdate_not_in_ascending_ord", "Expiry date not in ascending order."},
        {16627, "e$invalid_contract_comb", "Invalid contract combination."},
        {16628, "e$bm_cannot_cancel_cm_orders", "Branch manager cannot cancel corporate manager‘s order."},
        {16629, "e$bm_cannot_cancel_bm_orders", "Branch manager cannot cancel other branch manager‘s order."},
        {16630, "e$cm_cannot_cancel_cm_orders", "Corporate manager cannot cancel other corporate manager‘s order."},
        {16631, "e$spread_in_different_underlying", "Spread not allowed for different underlying."},
        {16632, "e$invalid_cli_ac", "Cli A/c number cannot be modified as trading member ID."},
        {16636, "e$br_ord_limit_fut_buy_exceeded", "Futures buy branch Order Value Limit has been exceeded."},
        {16637, "e$br_ord_limit_fut_sell_exceeded", "Futures sell branch Order Value Limit has been exceeded."},
        {16638, "e$br_ord_limit_opt_buy_exceeded", "Options buy branch Order Value Limit has been exceeded."},
        {16639, "e$br_ord_limit_opt_sell_exceeded", "Options sell branch Order Value Limit has been exceeded."},
        {16640, "e$ur_ord_limit_fut_buy_exceeded", "Futures buy used limit execeeded the user limit."},
        {16641, "e$ur_ord_limit_fut_sell_exceeded", "Futures sell used limit execeeded the user limit."},
        {16642, "e$ur_ord_limit_opt_buy_exceeded", "Options buy used limit execeeded the user limit."},
        {16643, "e$ur_ord_limit_opt_sell_exceeded", "Options sell used limit execeeded the user limit."},
        {16645, "e$cant_appr_bhav_copy_generated", "Cannot approve. Bhav Copy generated."},
        {16646, "e$Collateral_Lmt_Chk", "Cannot modify."},
        {16656, "e$address_not_found", "No address in the database."},
        {16662, "e$stk_in_popen", "Contract is opening. Please wait for the contract to open."},
        {16666, "e$invalid_nnf_field", "Invalid NNF field."},
        {16667, "e$gtcgtd_not_allowed", "GTC GTD Orders not allowed."},
        {16686, "CLOSEOUT_ORDER_REJECT", "Close out order rejected by the system."},
        {16687, "CLOSEOUT_FRZ_REJECT", "Close out order entered is going into freeze."},
        {16688, "CLOSEOUT_NOT_ALLOWED", "Close out order is not allowed in the system."},
        {16690, "CLOSEOUT_TRDMOD_REJECT", "Trade MOD request is placed by a broker in Close-out."},
        {16706, "PARTIAL_ORDER_REJECT", "Cancelled by the System"},
        {16708, "PARTIAL_QUICK_ORDER_CXL_REJ", "System Error. Orders not completely cancelled by the system. Please request Quick CXL again"},
        {16713, "e$price_diff_out_of_range", "Price difference is beyond Operating Range."},
        {16793, "e$vc_order_rejected", "Order Entered has invalid data."},
        {16794, "e$ssd_order_rejected", "Order Entered has invalid data."},
        {16795, "e$order_cancelled_for_vc", "Order cancelled mdue to voluntary close out."},
        {16796, "e$order_cancelled_for_ssd", "Order cancelled due to OI violation."},
        {16803, "e$bo_price_out_of_range", "Bulk Order rejected due to price freeze."},
        {16804, "e$bo_excess_quantity", "Bulk Order rejected due to quantity Freeze."},
        {16805, "e$user_ineligible_for_bulk_orders", "Trader not eligible for Bulk Order."},
        {16806, "e$user_not_allowed_for_regular", "Trader allowed to enter only Bulk Order."},
        {16807, "e$account_debarred", "The Account is Debarred by Exchange."},
        {17039, "EC_TRD_MOD_REJ_CLI_CP_MOD_NOT_ALLOWED", "Client code/Participant modification not allowed"},
        {17045, "ERROR_QUANTITY_LIM_EXCEEDS_QTY_VAL_LIM", "Order Quantity Exceeds Quantity Value Limit for User."},
        {17048, "USER_TRD_MOD_DISABLED", "Trade Modification Not Allowed for User."},
        {17070, "e$trd_price_out_of_stock_tpp", "The Price is out of the current execution range"},
        {17071, "e$order_cancelled_for_self_trade", "The order could have resulted in self trade"}}

#End Region

#Region "NC Error list"

    ''' <summary>
    ''' Code table for NSECash, with the same three-column layout as m_NDErrDesc. Many numbers here
    ''' also appear in m_NDErrDesc under a different name and text. For example, 16001 is
    ''' ERR_INVALID_USER_TYPE here but e$invalid_user there, so the table has to be chosen by
    ''' segment before a code can be read. Each code may appear only once, for the same reason as in
    ''' m_BCErrDesc.
    ''' </summary>
    Private m_NCErrDesc As Object(,) = New Object(,) {
    {16000, "ERR_MARKET_NOT_OPEN", "The trading system is not available for trading."},
    {16001, "ERR_INVALID_USER_TYPE", "Invalid User Type"},
    {16003, "ERR_BAD_TRANSACTION_CODE", "Erroneous transaction code received."},
    {16004, "ERR_USER_ALREADY_SIGNED_ON", "User already signed on."},
    {16006, "ERR_INVALID_SIGNON", "Invalid sign-on, Please try again."},
    {16007, "ERR_SIGNON_NOT_POSSIBLE", "Signing on to the trading system is restricted. Please try later on."},
    {16012, "ERR_INVALID_SYMBOL", "Invalid symbol/series."},
    {16013, "ERR_INVALID_ORDER_NUMBER", "Invalid order number"},
    {16015, "NOT_YOUR_FILL", "Invalid trade cancel request."},
    {16035, "ERR_SECURITY_NOT_AVAILABLE", "Security is unavailable for trading at this time. Please try later."},
    {16041, "ERR_INVALID_BROKER_OR_BRANCH", "Trading Member does not exist in the system."},
    {16042, "ERR_USER_NOT_FOUND", "Dealer does not exist in the system."},
    {16052, "FUNCTION_NOT_AVAILABLE", "When Preopen trade cancel request is rejected"},
    {16053, "ERR_PASSWORD_HAS_EXPIRED", "Your password has expired, must be changed."},
    {16054, "ERR_INVALID_BRANCH", "Branch does not exist in the system."},
    {16056, "ERR_PROGRAM_ERROR", "Program error."},
    {16060, "ORDER_NOT_FOUND", "Modified/Cancelled order not found"},
    {16098, "ERR_INVALID_BUYER_USER_ID", "Invalid trader ID for buyer."},
    {16099, "ERR_INVALID_SELLER_USER_ID", "Invalid trader ID for seller."},
    {16104, "ERR_SYSTEM_ERROR", "System could not complete your transaction - ADMIN notified."},
    {16115, "ERR_MOD_CAN_REJECT", "Order Modification/ Cancellation rejected by the system."},
    {16123, "ERR_CANT_COMPLETE_YOUR_REQUEST", "System not able to complete your request. Please try again."},
    {16134, "ERR_USER_IS_DISABLED", "This Dealer is disabled. Please call the Exchange."},
    {16145, "OE_INVALID_STOCK_STATUS", "Security is not eligible to trade in Preopen."},
    {16148, "ERR_INVALID_USER_ID", "Invalid Dealer ID entered."},
    {16154, "ERR_INVALID_TRADER_ID", "Invalid Trader ID entered."},
    {16169, "ERR_ATO_IN_OPEN", "Order priced ATO cannot be entered when a security is open."},
    {16197, "ORD_NOT_ALLOWED_IN_PREOPEN", "Order Entry or Modification not allowed in preopen."},
    {16233, "ERROR_PRO_PARTICIPANT_INVALID", "Proprietary requests cannot be made for participant."},
    {16247, "INVALID_PRICE", "Invalid price in the price field."},
    {16251, "ERR_TRADE_MOD_DIFF_VOL", "Trade modification with different quantities is received."},
    {16252, "CXLD_TRADE_MOD_REQUEST", "Cancelled the trade modify request."},
    {16260, "OE_DELETED_BUT_EXISTS", "Record is there in master file but delete flag is set."},
    {16273, "ERR_NOT_FOUND", "Does not exist."},
    {16278, "ERR_MARKETS_CLOSED", "The markets have not been opened for trading."},
    {16279, "ERR_SECURITY_NOT_ADMITTED", "The security has not yet been admitted for trading."},
    {16280, "ERR_SECURITY_MATURED", "The security has matured."},
    {16281, "ERR_SECURITY_EXPELLED", "The security has been expelled."},
    {16282, "ERR_QUANTITY_EXCEEDS_ISSUED_CAPITAL", "The order quantity is greater than the issued capital."},
    {16283, "ERR_PRICE_NOT_MULT_TICK_SIZE", "The order price is not multiple of the tick size."},
    {16284, "ERR_PRICE_EXCEEDS_DAY_MIN_MAX", "The order price is out of the day’s price range."},
    {16285, "ERR_BROKER_NOT_ACTIVE", "The broker is not active."},
    {16303, "OE_AUCTION_PENDING", "Request denied. Pending auctions."},
    {16307, "ERR_ QUANTITY_FREEZE_CANCELLED", "The order is canceled due to quantity freeze."},
    {16308, "ERR_PRICE_FREEZE_CANCELLED", "The order is canceled due to price freeze."},
    {16310, "AON_VOLUME_NOT_ENOUGH", "AON volume not enough"},
    {16311, "ERR_SOLICITOR_PERIOD_OVER", "The Solicitor period for the Auction is over."},
    {16312, "ERR_COMPETITIOR_PERIOD_OVER", "The Competitor period for the Auction is over."},
    {16313, "OE_AUC_PERIOD_GREATER", "The Auction period will cross Market Close time."},
    {16314, "OE_AUC_NOT_CAN", "The Auction cannot be cancelled."},
    {16315, "ERR_LIMIT_WORSE_TRIGGER", "The limit price is worse than the trigger price."},
    {16316, "ERR_TRG_PRICE_NOT_MULT_TICK_SIZE", "The trigger price is not a multiple of tick size."},
    {16317, "ERR_NO_AON_IN_LIMITS", "AON attribute not allowed."},
    {16318, "ERR_NO_MF_IN_LIMITS", "MF attribute not allowed."},
    {16319, "ERR_NO_AON_IN_SECURITY", "AON attribute not allowed at security level."},
    {16320, "ERR_NO_MF_IN_SECURITY", "MF attribute not allowed at security level."},
    {16321, "ERR_MF_EXCEEDS_DQ", "MF quantity is greater than Disclosed quantity."},
    {16322, "ERR_MF_NOT_MULT_BOARD_LOT", "MF quantity is not a multiple of regular lot."},
    {16323, "ERR_MF_EXCEEDS_ORIGINAL_ QUANTITY", "MF quantity is greater than Original quantity."},
    {16324, "ERR_DQ_EXCEEDS_ORIGINAL_ QUANTITY", "Disclosed quantity is greater than Original quantity."},
    {16325, "ERR_DQ_NOT_MULT_BOARD_LOT", "Disclosed quantity is not a multiple of regular lot."},
    {16326, "ERR_GTD_EXCEEDS_LIMIT", "GTD is greater than that specified at System."},
    {16327, "OE_QUANTITY_GERATER_RL", "Quantity is greater than Regular lot size."},
    {16328, "ERR_QUANTITY_NOT_MULT_BOARD_LOT", "Quantity is not a multiple of regular lot."},
    {16329, "ERR_BROKER_NOT_PERMITTED_IN_MKT", "Trading Member not permitted in the market."},
    {16330, "ERR_SECURITY_IS_SUSPENDED", "Security is suspended."},
    {16332, "CXL_REMAIN_ACTIVE_ORDER", "Remaining passive order has to be cancelled."},
    {16333, "ERR_BRANCH_LIMIT_EXCEEDED", "Branch Order Value Limit is exceeded."},
    {16343, "OE_ORD_CAN_CHANGED", "The order to be cancelled has changed."},
    {16344, "OE_ORD_CANNOT_CANCEL", "The order cannot be cancelled."},
    {16345, "OE_INIT_ORD_CANCEL", "Initiator order cannot be cancelled."},
    {16346, "OE_ORD_CANNOT_MODIFY", "Order cannot be modified."},
    {16348, "ERR_TRADING_NOT_ALLOWED", "Trading is not allowed in this market."},
    {16357, "OE_NT_REJECTED", "Order entered for negotiated trade is cancelled."},
    {16363, "CHG_ST_EXISTS", "New status requested should not be same as existing one."},
    {16369, "OE_SECURITY_IN_PREOPEN", "The security status is preopen."},
    {16372, "ERR_USER_TYPE_INQUIRY", "Order entry not allowed for user as it is of inquiry type."},
    {16379, "ERR_SOLICITION_NOT_ALLOWED", "The broker is not allowed to enter soliciting orders."},
    {16383, "ERR_AUCTION_FINISHED", "Trading in this auction is finished."},
    {16387, "ERR_NO_TRADING_IN_SECURITY", "Security is not allowed to trade in this market."},
    {16388, "ERR_FOK_ORDER_CANCELLED", "When Preopen unmatched orders are cancelled by the system after preopen session ends."},
    {16392, "ERR_TURNOVER_LIMIT_NOT_SET", "Turnover limit not provided. Please contact Exchange."},
    {16395, "CANNOT_CANCEL_NEGOTIATED_TRADES", "The Negotiated trades cannot be cancelled"},
    {16400, "ERR_DQ_EXCEEDS_LIMIT", "DQ has exceeded limit set in control."},
    {16403, "ERR_WRONG_LOGIN_ADDRESS", "You are trying to sign on from a different location. Sign on is not allowed."},
    {16404, "ERR_ADMIN_SUSP_CANCELLED", "Order is cancelled due to freeze admin suspension."},
    {16411, "ERR_INVALID_PRO_CLIENT", "Pro-client can be either Pro or Client only."},
    {16412, "ERR_INVALID_NEW_VOLUME", "New volume should be less than the traded volume."},
    {16413, "ERR_INVALID_BUY_SELL", "Requested by can be BUY or SELL or BOTH"},
    {16414, "ERR_INVALID_INST", "Invalid combination of book type and instructions (order_type)."},
    {16415, "ERR_INVALID_ORDER_PARAM", "Invalid combination of MF / AON / Disclosed Volume."},
    {16416, "ERR_INVALID_CP_ID", "Invalid counter broker Id."},
    {16417, "ERR_NNF_REQ_EXCEEDED", "Number of NNF requests exceeded."},
    {16418, "ERR_INVALID_ORDER", "Order entered has invalid data."},
    {16419, "ERR _CXLED_TRADE_CXL_REQ", "Cancelled trade cancel request."},
    {16420, "ERR_INVALID_ALPHA_CHAR", "Alpha char must be the same as first two chars of symbol."},
    {16421, "ERR_TRADER_CANT_INIT_AUCTION", "Only control can initiate auctions, not trader."},
    {16422, "ERR_INVALID_BOOK_TYPE", "Book type should be between 1(RL) and 7(AU)."},
    {16423, "ERR_INVALID_TRIGGER_PRICE", "Invalid trigger price entered."},
    {16424, "ERR_INVALID_MSG_LENGTH", "Message length is invalid."},
    {16425, "ERR_INVALID_PARTICIPANT", "Participant does not exist."},
    {16426, "ERR_PARTICIPANT_AND_VOLUME_CHANGED", "Participant and volume cannot be changed simultaneously."},
    {16430, "INVALID_AUCTION_INQUIRY", "Invalid auction inquiry request."},
    {16431, "INVALID_ACCOUNT", "Invalid Account in the Account field"},
    {16436, "ORDER_VALUE_LIMIT_EXCEEDED", "The order value limit has exceeded"},
    {16439, "DQ_NOT_ALLOWED_IN_PREOPEN", "DQ Orders are not allowed in preopen."},
    {16440, "SERIES_NOT_ALLOWED_IN_PREOPEN", "Order Entry is not allowed in preopen for the series."},
    {16441, "ST_NOT_ALLOWED_IN_PREOPEN", "ST Orders are not allowed in preopen."},
    {16442, "ORDER_VALUE_EXCEEDS_ORDER_VALUE_LIMIT", "The current placed order’s value is more than users order value limit"},
    {16450, "ACCOUNT_MANDATORY", "Account number is mandatory in Account field"},
    {16473, "OE_BL_MKT_ORDERS_IN_CLOSING", "Only board lot market orders are allowed in Closing Session."},
    {16482, "ORDER_CANCELED_DUE_TO_SECURITY_SUSPENSION", "The order has been cancelled as security has been suspended"},
    {16483, "ORDER_CANCELED_DUE_TO_PARTICIPANT_SUSPENSION", "The order has been cancelled as participant has been suspended"},
    {16530, "BUY_ORDER_VALUE_LIMIT_EXCEEDED", "Users buy order value limit has exceeded."},
    {16531, "SELL_ORDER_VALUE_LIMIT_ EXCEEDED", "The order value limit for the sell quantity has exceeded its limit"},
    {16534, "NO_BUY_BACK_RUNNING", "No buyback running for that sercurity."},
    {16535, "PARTIAL_ORDER_REJECTED", "Order partially rejected. Remaining order quantity specified rejected due to system error."},
    {16536, "QUICK_CXL_REJECTED", "Quick Cancel request rejected due to system error. Retry Quick Cancel Request"},
    {16567, "ERR_FRZ_REJECT_FOR_CLOSEOUT", "This error code will be returned when a Close out order goes into freeze."},
    {16568, "ERR_CLOSEOUT_NOT_ALLOWED", "This error code is returned when a Close out order entry is not allowed."},
    {16569, "ERR_CLOSEOUT_ORDER_REJECT", "This error code is returned when a Close out order is rejected by the system."},
    {16571, "ERR_CLOSEOUT_TRDMOD_REJECT", "This error code will be returned when a user under a broker in ‘Close out’ state tries to modifyl Trade."},
    {16592, "ERR_SYS_REJECT", "Order Entry is not allowed"},
    {16597, "rms_order_reject", "Order entry / Modification rejected by the Exchange"},
    {16598, "ERR_SEC_REJECT", "Order Entry is not allowed"},
    {16601, "ERR_PREOPEN_ORDER_REJECT", "Request Rejected by the exchange"},
    {16603, "MARKET_ORDER_NOT_ALLOWED_IN_BT_SESSION", "Market order not allowed in Block Trade session"},
    {16604, "DQ_ORDER_NOT_ALLOWED_IN_CLOSING", "Disclosed Quantity (DQ) order not allowed in closing session"},
    {16761, "ERR_ACCNT_DISABLE_TRADING", "The account is debarred from trading"},
    {17017, "ERR_VOLUNTARY_CLOSEOUT_ORDR_REJECT", "Order Cancelled due to Voluntary Closeout."},
    {17080, "ERR_ORD_COULD_RESULT_IN_SELF_TRADE", "The order could have resulted in self trade."}}

#End Region


#Region "Fill Error code in Dictionary."
    ''' <summary>
    ''' Builds a lookup from rejection code to a two-item String array, where index 0 is the code
    ''' name and index 1 the message. Keys are boxed Integer values, and a Hashtable matches keys
    ''' with Equals, so a lookup must also pass an Integer. For example, HT(16000) finds the row,
    ''' but HT(CLng(16000)) or HT(CShort(16000)) returns Nothing, because a boxed Long or Short is
    ''' never equal to a boxed Integer. A code that is not in the table also reads back as Nothing
    ''' rather than throwing, so a caller needs its own fallback text. A segment not named in the
    ''' Select Case gets an empty Hashtable, not Nothing. Each call builds a new Hashtable with new
    ''' arrays, so changing an entry never alters the module tables or a table another caller holds.
    ''' </summary>
    Public Function CreateErrHT(ByVal Segment As ExchSegment) As Hashtable
        ' Building the table and all three loops run inside this Try. A bad or repeated code in
        ' any table therefore reaches the Catch instead of the caller, and the caller sees
        ' Nothing.
        Try
            Dim HT As Hashtable
            ' The table is made before the Select Case, so a segment that matches no Case returns
            ' this empty table.
            HT = New Hashtable
            ' The variable is declared once but gets a new array on every pass. If one array were
            ' reused, every key would point to the same two strings, holding the last row's
            ' values.
            Dim ErrArr() As String
            ' There is one counter per table. Only one Case runs per call, so only one of the
            ' three moves.
            Dim r As Integer, iCnt As Integer, jCnt As Integer

            ' BSECash and BSEFO share one table, and NSEFO and NCDEXComm share another. A segment
            ' with no Case here gets an empty table.
            Select Case Segment

                ' A Case with two values matches either one. BSECash and BSEFO get equal but
                ' separate tables built from the same rows.
                Case ExchSegment.BSECash, ExchSegment.BSEFO
                    ' GetUpperBound(0) is the index of the last row, not the row count. A table of
                    ' three rows gives 2, and the loop runs over 0, 1 and 2.
                    For r = 0 To m_BCErrDesc.GetUpperBound(0)
                        ' In Visual Basic the number in New String(1) is the upper bound, so this
                        ' array has two items, index 0 and index 1.
                        ErrArr = New String(1) {}
                        ' BC rows have no name column, so the name slot is an empty string rather
                        ' than Nothing, and code that reads index 0 never hits a null here.
                        ErrArr(0) = ""
                        ' In the BC table, column 1 is the message, not a name. Row 0, {0,
                        ' "Success"}, becomes key 0 with the array {"", "Success"}. 0 is a real
                        ' key here, so HT(0) finds that row.
                        ErrArr(1) = m_BCErrDesc(r, 1).ToString
                        ' Hashtable.Add throws ArgumentException when the code is already a key,
                        ' which jumps to the Catch and throws away the whole table. Every code in
                        ' m_BCErrDesc must therefore appear only once. CInt also throws if a code
                        ' cell cannot be read as a number.
                        HT.Add(CInt(m_BCErrDesc(r, 0)), ErrArr)
                    Next

                ' NSEFO and NCDEXComm read the same rows, so a code has the same name and text in
                ' both of their tables.
                Case ExchSegment.NSEFO, ExchSegment.NCDEXComm
                    ' The bound rule matches the BC loop, but here every row has three columns,
                    ' indexed 0 to 2.
                    For iCnt = 0 To m_NDErrDesc.GetUpperBound(0)
                        ' This is a new two-item array for this row only. Changing it later does
                        ' not affect other keys.
                        ErrArr = New String(1) {}
                        ' Column 1 is the code name and column 2 the message. ToString throws on a
                        ' Nothing cell, which also ends in the Catch.
                        ErrArr(0) = m_NDErrDesc(iCnt, 1).ToString
                        ' For the first row, 293, the array becomes {"INVALID_INSTRUMENT_TYPE",
                        ' "Invalid instrument type."}. The same key in the BC table would find no
                        ' row.
                        ErrArr(1) = m_NDErrDesc(iCnt, 2).ToString
                        ' The table for this segment also has codes that stFnoError does not name.
                        ' HT(16134) returns {"ERR_USER_DISABLED", ...}, while HT(16011) returns
                        ' Nothing even though stFnoError.duplicate_report_request is 16011.
                        HT.Add(CInt(m_NDErrDesc(iCnt, 0)), ErrArr)
                    Next

                ' Only NSECash reads m_NCErrDesc. None of its rows ever reaches a BSE or NSEFO
                ' table.
                Case ExchSegment.NSECash
                    ' The same loop shape is used over the NSECash rows.
                    For jCnt = 0 To m_NCErrDesc.GetUpperBound(0)
                        ' A fresh array is made for each row, for the same reason as in the other
                        ' two loops.
                        ErrArr = New String(1) {}
                        ' For 16001 this stores "ERR_INVALID_USER_TYPE", not the enum name
                        ' ERR_INVALID_BRANCH1. Show index 0 only where the table name is the one
                        ' wanted.
                        ErrArr(0) = m_NCErrDesc(jCnt, 1).ToString
                        ' The key for row {16417, "ERR_NNF_REQ_EXCEEDED", ...} is 16417.
                        ' HT(CInt(stCashError.NNF_REQUESTS_EXCEEDED)) and
                        ' HT(CInt(stCashError.ERR_NNF_REQ_EXCEEDED)) both find it, because both
                        ' members are 16417.
                        ErrArr(1) = m_NCErrDesc(jCnt, 2).ToString
                        ' One repeated code in m_NCErrDesc makes Add throw here, and the call
                        ' returns Nothing.
                        HT.Add(CInt(m_NCErrDesc(jCnt, 0)), ErrArr)
                    Next
            End Select
            ' Walking the entries does not follow the row order of the source table.
            Return HT
        Catch ex As Exception
            ' Every failure above lands here, so a partly filled table is never returned.
            ErrorLog(ex)
            ' Callers must check for Nothing before indexing the result, or the lookup throws
            ' NullReferenceException.
            Return Nothing
        End Try
    End Function
#End Region

End Module
