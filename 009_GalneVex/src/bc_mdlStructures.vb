' Declares fixed-layout value types that mirror binary messages, along with the MSGTYPES codes
' that identify them. The interop marshaller can copy each structure to or from one contiguous
' block of bytes. Most message structures start with an embedded MSG_HDR_BC header followed by the
' body fields, in the exact order the bytes occur. Broadcast messages carry a count field plus a
' fixed-size array of detail records. Request and response messages carry tags, reply codes and
' single records. The module holds no state and no methods, so correctness rests entirely on field
' order, field widths and the array sizes fixed by the attributes.
Imports System.Runtime.InteropServices
Partial Public Module mdlBCStructures
#Region "Nested Types"
    ''' <summary>
    ''' Every structure here uses Sequential layout with Pack:=2, so fields sit in declaration order
    ''' and no field is aligned past a 2-byte boundary. A 4- or 8-byte field may therefore start at
    ''' any even offset, and at most one padding byte follows an odd-sized run. Reordering, retyping
    ''' or deleting any field, including Filler and Reserved ones, shifts every later offset.
    ''' CharSet only matters for string or Char fields, and none are declared directly in this
    ''' module.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure Best5PCAS
        Public BestBidRate As Integer
        Public TotBidQty As Integer
        Public NoOfBids As Integer
        Public Filler1 As Integer
        Public BestOffRate As Integer
        Public TotOffQty As Integer
        Public NoOfAsks As Integer
        Public Filler2 As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure CLOSE_PRICE_BCAST
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Reserved1 As Integer
        Public Reserved2 As Integer
        Public Reserved3 As UInt16
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public Millisec As Short
        Public Reserved4 As Short
        Public Reserved5 As Short
        Public NoOfRecs As Short
        ''' <summary>
        ''' ByValArray inlines exactly 80 CLOSE_PRICE records whatever NoOfRecs holds, so the
        ''' managed array must be allocated with 80 elements before the structure is marshalled out.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=80)> Public CLOSEPRICE() As CLOSE_PRICE
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure DELETE_BASKET
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public BasketOrderID As Integer
        Public UserBasketcode As Integer
        Public BaseBasketCode As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure DELIVERY_STATEMENT
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' A Const is not an instance field and adds no bytes. It repeats the SizeConst of
        ''' DELIVERYDETAILS, so the two must change together.
        ''' </summary>
        Public Const cNoOfRecs As Integer = 7
        Public NoOfRecs As Integer
        Public MsgTag As Integer
        Public AuctionNo As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7)> Public DELIVERYDETAILS() As DELIVERYDETAILS
        ''' <summary>
        ''' BANKDETAILS follows immediately after all seven delivery records, so its offset depends
        ''' on the full array size.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BANKDETAILS As BANKDETAILS
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure DEL_INSTRUMENT
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ScripCode As Integer
        Public MsgTag As Integer
        ''' <summary>
        ''' A VB Long is 8 bytes, so TransactionId starts 8 bytes after ScripCode and the body after
        ''' the header is 16 bytes.
        ''' </summary>
        Public TransactionId As Long
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure DETAILS
        Public ScripCode As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure DETAILSOFBESTRATES
        Public BestBidRate As Integer
        Public BestBidQty As Integer
        Public BestOfferRate As Integer
        Public BestOfferQty As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure DOWNLOAD_INDEX
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public NoOfRecs As Integer
        Public MsgTag As Integer
        ''' <summary>
        ''' This is one embedded record, not an array, even though NoOfRecs precedes it.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public DETAILSOFINDEX As DETAILSOFDOWNLOADINDEX
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure Detailsofbestoddlots
        ''' <summary>
        ''' The record is 16 bytes, with OrderId a full 8-byte Long at offset 0, Quantity at 8 and
        ''' Rate at 12.
        ''' </summary>
        Public OrderId As Long
        Public Quantity As Integer
        Public Rate As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure ENDOFAUCTIONSCRIPMASTER
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public Memberid As Integer
        Public TraderId As Integer
        Public Termid As Integer
        Public NoofRecords As Integer
        Public MsgTag As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure EODLAST25NEW
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' Both fields are 8-byte Longs, unlike the Integer MsgTag used in most other messages, so
        ''' this body is 16 bytes.
        ''' </summary>
        Public MsgTag As Long
        Public NoOfRecs As Long
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure EODLDUMS
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' The field order is NoofRecs then MsgTag, the reverse of EODLAST25NEW, so the two
        ''' structures cannot be read with each other's definition.
        ''' </summary>
        Public NoofRecs As Long
        Public MsgTag As Long
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure EOFAUCTIONRPT_DOWNLOAD
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MemberId As Integer
        Public TraderId As Integer
        Public Termid As Integer
        Public NoOfRecs As Integer
        Public MsgTag As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure EOTODYSTLMORDERS
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' MsgType is an 8-byte Long, and it is the only body field in this structure and in
        ''' EOTODYSTLMSTOLOSSORDERS.
        ''' </summary>
        Public MsgType As Long
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure EOTODYSTLMSTOLOSSORDERS
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgType As Long
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure GRAB_DETAILS
        ''' <summary>
        ''' The shape is identical to Detailsofbestoddlots at 16 bytes, but the two are distinct
        ''' types and cannot be assigned to each other.
        ''' </summary>
        Public OrderId As Long
        Public Qty As Integer
        Public Rate As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure GROUPWISELIMITSDLDREQ
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure HOURLYSTATSEODLDUMS
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Long
        Public NoOfRecs As Long
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure INDEXDLDUMS
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' The body is two 8-byte Longs, as in HOURLYSTATSEODLDUMS.
        ''' </summary>
        Public MsgTag As Long
        Public NoOfRecs As Long
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure INDEX_REQ
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure INDEX_VALUESREQ
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public IndexCode As Integer
        ''' <summary>
        ''' Direction is a single Byte at body offset 4. Pack:=2 inserts one padding byte, so MsgTag
        ''' starts at offset 6 and the body ends at 10.
        ''' </summary>
        Public Direction As Byte
        Public MsgTag As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure INDEX_VALUESRESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' ReplyCode is at body offset 0, NoOfRecs at 2 and MsgTag at 6, which puts DETAILSOFINDEX
        ''' at offset 10.
        ''' </summary>
        Public ReplyCode As Short
        Public NoOfRecs As Integer
        Public MsgTag As Integer
        <MarshalAs(UnmanagedType.Struct)> Public DETAILSOFINDEX As DETAILSOFINDEX
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure IndicesNew
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Reserved1 As Integer
        Public Reserved2 As Integer
        Public Reserved3 As UInt16
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public MilliSec As Short
        Public Reserved4 As Short
        ''' <summary>
        ''' TradingSession takes the slot that CLOSE_PRICE_BCAST uses for Reserved5, so the 24 bytes
        ''' before the array keep the same shape.
        ''' </summary>
        Public TradingSession As Short
        Public NoOfRecs As Short
        ''' <summary>
        ''' Exactly 24 IndicesNewDetails entries are inlined, independent of NoOfRecs.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=24)> Public Det() As IndicesNewDetails
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure KILLMINIMUMFILLORDER
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ScripCode As Integer
        ''' <summary>
        ''' OrderId is an 8-byte Long starting at body offset 4, which is legal under Pack:=2.
        ''' KilledQty then sits at 12, LTId at 16 and MsgTag at 20.
        ''' </summary>
        Public OrderId As Long
        Public KilledQty As Integer
        Public LTId As Integer
        Public MsgTag As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure LAST25NEWSHEADLINESUMS
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' NoOfRecs is a Short, but only one NEWSHEADLINES record is embedded after it.
        ''' </summary>
        Public NoOfRecs As Short
        <MarshalAs(UnmanagedType.Struct)> Public NEWSHEADLINES As NEWSHEADLINES
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure LAST25NEWSREQ
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure LAST25NEWSRESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Integer
        Public ReplyCode As Short
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MARKET_INFOREQ
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' The body has NoOfScrips at offset 0, MsgTag at 2 and ScripCodes at 6, 10 bytes in all.
        ''' Room exists for only one scrip code whatever NoOfScrips says.
        ''' </summary>
        Public NoOfScrips As Short
        Public MsgTag As Integer
        Public ScripCodes As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MARKET_INFORESP
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ReplyCode As Short
        Public NoOfRecs As Short
        Public MsgTag As Integer
        ''' <summary>
        ''' The array holds one 62-byte MarketViewDetails at body offset 8, so DetailsofBestrates
        ''' starts at 70 and the body totals 86 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Public MarketViewDetails() As MarketViewDetails
        <MarshalAs(UnmanagedType.Struct)> Public DetailsofBestrates As DETAILSOFBESTRATES
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MARKET_PICTUREDETAIL
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        ''' <summary>
        ''' Four Shorts take 8 bytes, with Filler keeping the array that follows at an offset that
        ''' is a multiple of four from the header.
        ''' </summary>
        Public SequenceNo As Short
        Public TradingSession As Short
        Public NoOfRecs As Short
        Public Filler As Short
        ''' <summary>
        ''' Ten MARKET_PICTURE records are always inlined.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public MARKET_PICTURE() As MARKET_PICTURE
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MKTORDER2LIMITORDER
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ScripCode As Integer
        ''' <summary>
        ''' The body has ScripCode at 0, OrderId at 4 as an 8-byte Long, MsgTag at 12 and CnvtdRate
        ''' at 16, 20 bytes in all.
        ''' </summary>
        Public OrderId As Long
        Public MsgTag As Integer
        Public CnvtdRate As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MONEY_STATEMENT
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' This Const adds no bytes and repeats the SizeConst of MONEYDETAILS, so keep the two
        ''' equal.
        ''' </summary>
        Public Const cNoOfRecs As Integer = 10
        Public NoOfRecs As Integer
        Public MsgTag As Integer
        Public AuctionNo As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public MONEYDETAILS() As MONEYDETAILS
        <MarshalAs(UnmanagedType.Struct)> Public BANKDETAILS As BANKDETAILS
    End Structure
    ''' <summary>
    ''' The underlying type defaults to Integer, and each member is the numeric code that identifies
    ''' a message. Several names share a value, so a Select Case on a received code cannot tell them
    ''' apart, and ToString returns only one of the names.
    ''' </summary>
    Public Enum MSGTYPES
        ''' <summary>
        ''' USER_REGISTRATION also has the value 0.
        ''' </summary>
        PROTOCOL = 0
        KEEPALIVE = 13
        BCDISCONNECTION = 800
        BCSYSTEMERROR = 802
        BCUNKNOWNTRANS = 100
        LOGON_REQ_RES = 1131 'logon request / response.
        LOGOFF_REQ_RES = 1132 'Log Off request / response
        ADDQUOTE = 1001
        UPDQUOTE = 1002
        DELQUOTE = 1003
        ''' <summary>
        ''' Add_Upd_Del_Lmt_Mkt_Ord also has the value 1025.
        ''' </summary>
        Upd_Del_Mkt_Order_Preopen = 1025

        ADD_BUY_ODDLOT = 20001
        ADD_SELL_ODDLOT = 20002
        UPD_BUY_ODDLOT = 20003
        UPD_SELL_ODDLOT = 20004
        DEL_BUY_ODDLOT = 20005
        DEL_SELL_ODDLOT = 20006

        ADD_BUYBLK_DEAL = 1071
        ADD_SELLBLK_DEAL = 1072
        UPD_BUYBLK_DEAL = 1073
        UPD_SELLBLK_DEAL = 1074
        DEL_BUYBLK_DEAL = 1075
        DEL_SELLBLK_DEAL = 1076

        MANDATORY_PWDCHANGE = 1133 'Mandatory Password change.
        OPTIONAL_PWDCHANGE = 1134 'Optional Password change.
        BUY_REQ = 20015
        SELL_REQ = 20016
        ADD_6A7A = 21504
        UPD_6A7A = 21505
        ADD_AUCTION_REQ = 10001
        UPD_AUCTION_REQ = 10002

        DEL_AUCTION_REQ = 10003
        AUCTION_SCRIPMST_DLD = 10011
        BACKUP_ACUTIONNO_REQ = 10013
        INDEX_REQ = 1113
        BASKETMST_REQ = 1176
        ''' <summary>
        ''' DELETE_BASKET_UMS shares 1179 with DEL_BASKET_REQRES.
        ''' </summary>
        ADD_BASKET_REQ_RES = 1178
        DEL_BASKET_REQRES = 1179
        UPLOAD_BASKET_REQ_RES = 1180
        TRADEWISE_LMTDLD_REQ_RES = 22002
        SCRIPWISE_LMTDLD_REQ_RES = 22005
        GROUPWISE_LMTDLD_REQ_RES = 22012
        ''' <summary>
        ''' SCRIPWISE_HOURLYTRADE_STASTICSUMS shares 2202 with this member, and
        ''' SCRIPWISE_BUYBACK_ORDER shares 2204 with BUYBACK_ORDERS_DLD_REQ_RES.
        ''' </summary>
        SCRIPWISE_HOURLY_TRADESTATISTICS_REQ_RES = 2202
        BUYBACK_ORDERS_DLD_REQ_RES = 2204
        CLIENT_RECTIFICATION_REQ_RES = 1193
        CACLASS_RECTIFICATION_REQ_RES = 1199
        ''' <summary>
        ''' NEWSHEADLINES shares 1124 with this member.
        ''' </summary>
        LAST25NEWS_REQ_RES = 1124
        QUERY_QUOTES_REQ_RES = 1091
        QUERY_ORDERS_REQ_RES = 1092
        QUERY_TRADES_REQ_RES = 1095
        QUERY_PERSONAL_SL_REQ_RES = 1097
        QUERY_RETURNED_ORDER_REQ_RES = 1170
        QUERY_RETURNED_QUOTES_REQ_RES = 1171
        QUERY_RETURNED_SL_REQ_RES = 1173
        QUERY_BASKET_ORDER_REQ_RES = 1174
        QUERY_BLOCKDEALS_REQ_RES = 1094
        QUERY_RETURNED_BLOCKDEALS_REQ_RES = 1172
        QUERY_OWN_DEFAULTER_REQ_RES = 10004
        QUERY_6A7A_REQ_RES = 21501
        QUERY_REFRESH_ODDLOT_REQ_RES = 20010
        QUERY_OFFER_STATEMENT_REQ_RES = 10005
        QUERY_MONEY_STATEMENT_REQ_RES = 10006
        QUERY_DELIVERY_STATEMENT_REQ_RES = 10007
        QUERY_AUCTIONOFFERS_REQ_RES = 10008
        QUERY_BADDELIVERY_REQ_RES = 10009
        QUERY_REEJECTED_ENTITLEMENTS_REQ_RES = 10010
        QUERY_NEWSHEADLINE_REQ_RES = 1121
        QUERY_NEWSDETAILS_REQ_RES = 1122
        QUERY_NEWS_REQ_RES = 1123
        QUERY_SCRIPDETAILS_REQ_RES = 1111
        QUERY_TOUCHLINE_REQ_RES = 1101
        QUERY_INDEXDETAILS_REQ_RES = 1112
        QUERY_VARPERCENTAGES_REQ_RES = 1185
        SIXLAKHSCRIPS_REQ_RES = 1226
        TRADECONFIRMATION = 1521
        KILLMINIMUMFILLORDER = 1531
        ''' <summary>
        ''' PENDING_QUOTES equals QUERY_QUOTES_REQ_RES, and RETURNED_QUOTES below equals
        ''' QUERY_RETURNED_QUOTES_REQ_RES.
        ''' </summary>
        PENDING_QUOTES = 1091
        RETURNED_QUOTES = 1171
        CONVERTMKTORDER_TO_LIMIT = 1530
        DOWNLOAD_PERSONAL = 1520
        DOWNLOAD_ODDLOT = 20500
        DOWNLOAD_BREAKUP = 1601
        DOWNLOAD_6A7A = 21502
        DOWNLOAD_AUCTION = 10500
        DOWNLOAD_REPORT = 10501
        SCRIP_SUSPENDED = 1522
        MEMBER_REACTIVATION = 1528
        RETURNEDORDERS = 1853
        RETURNEDBLOCKDEAL = 1856
        RETURN_EOTODY_EOSTLM = 1854
        RETURN_EOTODY_EOSTLM_SL = 1855
        UMS_6A7A = 21503
        CAPITALADEQUACY1 = 24001
        CAPITALADEQUACY2 = 24002
        CAPITALADEQUACY3 = 24003
        BROKERSUSPENSION = 24004
        SLORDER_UMS = 2507
        RRMNOTIF = 1920 'RRMNOTIF
        CAPITALINFONOTIF = 1922
        UPLOAD_BASKET_UMS = 1175
        DELETE_BASKET_UMS = 1179
        INDEX_DOWNLOAD_UMS = 1114
        ''' <summary>
        ''' AUCTION_SCRIPMASTER_UMS has the same value as AUCTION_SCRIPMST_DLD.
        ''' </summary>
        AUCTION_SCRIPMASTER_UMS = 10011
        ENDOFDOWNLOAD_UMS = 10012
        SCRIPWISE_LIMITSDOWNLOAD_UMS = 22015
        ADMIN_CHANGES_TRADERWISELIMITS = 22001
        ADMIN_CHANGES_SCRIPWISELIMITS = 22017
        ADMIN_CHANGES_GROUPWISELIMITS = 22016
        SCRIPWISE_HOURLYTRADE_STASTICSUMS = 2202
        HOURLY_STASTICSUMS_ENDOFDOWNLOAD = 2203
        SCRIPWISE_BUYBACK_ORDER = 2204
        ENDOFDOWNLOAD_UMS_BUYBACK = 2205
        TRADERsSUSPENSION = 1524
        NEWSHEADLINES = 1124
        ENDOFDOWNLOADUMS = 1125
        VARPERCENTAGE_DOWNLOAD_UMS = 1186
        ADMIN_CHANGES_SCRIPWISELIMITS_UMS = 220006
        TOUCHLINE_INFO_MSG = 1901
        NEWS_BCAST = 1902
        OPENINGPRICE_BCAST = 1903
        CLOSINGPRICE_BCAST = 1904
        SESSION_CHANGE = 1905
        AUCTION_SESSION_CHANGE = 10901
        MARKETPICTURE = 1906
        TIME_BCAST = 1908
        VAR_PERCENTAGE_BCAST = 4444
        SENSEXFUT_BCAST = 1912
        SENSEXDET_BCAST = 1947
        ALLINDICES_DET_BCAST = 1948
        OPENINT_BCAST = 1949
        ENHANCEDMKTPICT = 1916
        MKTPICTPCAS = 2020
        TIME_NFCAST = 2001
        SESSION_CHANGE_NFCAST = 2002
        AUCTION_SESSION_CHANGE_NFCAST = 2003
        MARKETPICTURE_NFCAST = 2007
        SENSEX_NFCAST = 2011
        ALLINDICES_NFCAST = 2012
        NEWS_NFCAST = 2004
        TOUCHLINE_NFCAST = 2005
        OPENINGPRICE_NFCAST = 2013
        CLOSINGPRICE_NFCAST = 2014
        OPENINT_NFCAST = 2015
        VAR_PERCENTAGE_NFCAST = 2016
        TOUCHLINE_LARGEDATA_NFCAST = 2006
        MKTPICT_LARGEDATA_NFCAST = 2008
        USER_REGISTRATION = 0
        Ctrl_IMLConnected = 31001
        Ctrl_IMLDisConnected = 31002
        OPTION_EXEC_REQ_RES = 5002
        Add_Upd_Del_Lmt_Mkt_Ord = 1025
        ''' <summary>
        ''' UMSTrdWsLmtOfTrader has the same value as ADMIN_CHANGES_TRADERWISELIMITS.
        ''' </summary>
        UMSTrdWsLmtOfTrader = 22001
        UMSCancelledOrder = 3233
        OpenInterest = 1149
    End Enum
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MarketPicDetailEnhanced
        ''' <summary>
        ''' The byte offsets run as follows: InstrCode at 0, and the four Byte flags at 16 to 19.
        ''' Then LastTradeQty is at 20, LTP at 24, BpsLevel at 28, Reserved2 at 30 and Reserved3 at
        ''' 32. The rates and quantities follow from 36 to 71.
        ''' </summary>
        Public InstrCode As Integer
        Public NoOfTrades As Integer
        Public Volume As Integer
        Public Value As Integer
        Public TradeValueFlag As Byte
        Public Trend As Byte
        Public SixLakhFlag As Byte
        Public Reserved1 As Byte
        Public LastTradeQty As Integer
        Public LTP As Integer
        Public BpsLevel As Short
        Public Reserved2 As Short
        Public Reserved3 As Integer
        Public OpenRate As Integer
        Public PrevCloseRate As Integer
        Public HighRate As Integer
        Public LowRate As Integer
        Public TotBidQty As Integer
        Public TotOffQty As Integer
        Public LowerCircuit As Integer
        Public UpperCircuit As Integer
        Public WeightedAverage As Integer
        ''' <summary>
        ''' B5 starts at offset 72 and holds exactly five Best5Enhanced entries.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Public B5() As Best5Enhanced
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MarketPicDetailNew
        ''' <summary>
        ''' The fields are much the same as in MarketPicDetailEnhanced but in a different order. For
        ''' example, LTP is at 36 here versus 24 there, so the two layouts are not interchangeable
        ''' even though both put B5 at offset 72.
        ''' </summary>
        Public InstrCode As Integer
        Public OpenRate As Integer
        Public PrevCloseRate As Integer
        Public HighRate As Integer
        Public LowRate As Integer
        Public NoOfTrades As Integer
        Public Volume As Integer
        Public Value As Integer
        Public LastTradeQty As Integer
        Public LTP As Integer
        Public TotBidQty As Integer
        Public TotOffQty As Integer
        ''' <summary>
        ''' The four Bytes fill offsets 48 to 51, so LowerCircuit starts on 52 with no padding.
        ''' </summary>
        Public TradeValueFlag As Byte
        Public Trend As Byte
        Public SixLakhFlag As Byte
        Public Reserved1 As Byte
        Public LowerCircuit As Integer
        Public UpperCircuit As Integer
        Public WeightedAverage As Integer
        Public Reserved2 As Byte
        Public Reserved3 As Byte
        ''' <summary>
        ''' Two inline bytes at offset 66 keep Reserved5 at 68 and PricePoints at 70.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public Reserved4() As Byte
        Public Reserved5 As Short
        Public PricePoints As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Public B5() As Best5New
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MarketPicEnhanced
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Reserved1 As Integer
        ''' <summary>
        ''' TradingSession comes right after Reserved1 here, whereas MarketPicNew puts it after
        ''' Reserved4. Its width depends on eSession's underlying type, which shifts every later
        ''' field.
        ''' </summary>
        Public TradingSession As eSession
        Public NoOfRecs As Short
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public MilliSec As Short
        Public Reserved2 As Short
        Public Reserved3 As Short
        ''' <summary>
        ''' Six MarketPicDetailEnhanced entries are always marshalled, regardless of NoOfRecs.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public Data() As MarketPicDetailEnhanced
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MarketPicNew
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Reserved1 As Integer
        Public Reserved2 As Integer
        ''' <summary>
        ''' The fields before TradingSession take 20 bytes, the same prefix used by MarketPictPCAS.
        ''' </summary>
        Public Reserved3 As UInt16
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public MilliSec As Short
        Public Reserved4 As Short
        Public TradingSession As eSession
        Public NoOfRecs As Short
        ''' <summary>
        ''' Six MarketPicDetailNew entries are inlined, so the array must be allocated with six
        ''' elements before marshalling out.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public Data() As MarketPicDetailNew
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MarketPictPCAS
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Reserved1 As Integer
        Public Reserved2 As Integer
        Public Reserved3 As UInt16
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public MilliSec As Short
        Public Reserved4 As Short
        Public TradingSession As eSession
        Public NoOfRecs As Short
        ''' <summary>
        ''' Six MarketPictDetPCAS entries are inlined, with the same header prefix as MarketPicNew.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public Data() As MarketPictDetPCAS
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure MarketViewDetails
        ''' <summary>
        ''' The total size is 62 bytes. Twelve Integers fill offsets 0 to 47, Unit and Trend take 48
        ''' and 49, and Pack:=2 lets LowerCktLmt start at 50. UpperCktLmt follows at 54 and
        ''' WeightedAvg at 58.
        ''' </summary>
        Public ScripCode As Integer
        Public OpenRate As Integer
        Public CloseRate As Integer
        Public HighRate As Integer
        Public LowRate As Integer
        Public NoOfTrades As Integer
        Public TradedVolume As Integer
        Public TradedValue As Integer
        Public LtradeQty As Integer
        Public LtradeRate As Integer
        Public TotBuyQty As Integer
        Public TotSellQty As Integer
        ''' <summary>
        ''' Two Bytes here keep the following Integers at even offsets, so no padding is inserted.
        ''' </summary>
        Public Unit As Byte
        Public Trend As Byte
        Public LowerCktLmt As Integer
        Public UpperCktLmt As Integer
        Public WeightedAvg As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure OPENCLOSEPRICE
        Public ScripCode As Integer
        Public Price As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure OPENING_CLOSING_PRICE
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        ''' <summary>
        ''' Only one OPENCLOSEPRICE record of 8 bytes is embedded, even though NoOfRecs precedes it.
        ''' </summary>
        Public SequenceNo As Short
        Public NoOfRecs As Short
        <MarshalAs(UnmanagedType.Struct)> Public OPENCLOSEPRICE As OPENCLOSEPRICE
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
Public Structure OPENINTERESTNFCAST
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Reserved1 As Integer
        Public Reserved2 As Integer
        Public Reserved3 As UInt16
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public Millisec As Short
        Public Reserved4 As Short
        Public Reserved5 As Short
        Public NoOfRecs As Short
        ''' <summary>
        ''' Twenty-six OPENINTNFCAST entries follow the same 24-byte prefix used by
        ''' CLOSE_PRICE_BCAST.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Public OI() As OPENINTNFCAST
    End Structure
#End Region
End Module
