Option Explicit On

Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Public Module Custom

  Public Enum eEvents As Short 'Defines Events that can be raised for RequestType = eRequestType.Event
      None = 0
      GapUp = 1
      GapDown
      FilledGapUp
      FilledGapDown
      High52Wk
      Low52Wk
      DayHigh
      DayLow
      BreakPrevDayHigh
      BreakPrevDayLow
      VolumeBreakOut
      CrossAboveVWAP
      CrossBelowVWAP
      BreakResist1 'Nearest Resistance Pivot
      BreakResist2 'Second Resistance Pivot
      BreakResist3 'Third or Day's High
      BreakSupp1
      BreakSupp2
      BreakSupp3
      CrossAbovePivot 'Nearest Resistance Pivot
      CrossBelowPivot 'Nearest Support Pivot
      'Future Events
      OIInc = 22
      OIDec
      NoBuyers
      NoSellers
      LargeBid
      LargeAsk
      LargeTrade
      UpPriceMove
      DnPriceMove
      ''' <summary>
      ''' The explicit values start each volume group on its own block of ten: 31-34 for price up,
      ''' 41-44 for price down and 51-54 for the strength and spread events. Members without a value
      ''' take the previous value plus one, so adding one in the middle of a group shifts the rest
      ''' of that group.
      ''' </summary>
      VolMoreThanPrevDay_PriceUp = 31
      VolMoveThanAvgDayVol_PriceUp
      VolMoreThanPrevDayVolThisTime_PriceUp
      VolMorethanAvgDayVolThisTime_PriceUp

      VolMoreThanPrevDay_PriceDn = 41
      VolMoveThanAvgDayVol_PriceDn
      VolMoreThanPrevDayVolThisTime_PriceDn
      VolMorethanAvgDayVolThisTime_PriceDn
      Strong_OIIncPrInc = 51
      Weak_ODDecPrDec
      LongSpread '5 Price increases in a Storage & 5 higher price buys?
      ShortSpread '5 Price decreases in a Storage & 5 lower price Sells?
      'No Spread is 1 Price increase no Sells at lower price in Storage & 1 price decrease with no Buys at higher price in Storage
  End Enum

  Public Enum eGenPwdType As Integer
    Standard = 1
    Random = 2
    UserDefn = 3
  End Enum

  Public Enum eIndicator As Byte
    <Description("Simple Moving Average 5Bar")> SMA5 = 1
    <Description("Simple Moving Average 10Bar")> SMA10 = 2
    <Description("Simple Moving Average 20Bar")> SMA20 = 3
    <Description("Simple Moving Average 50Bar")> SMA50 = 4
    <Description("Simple Moving Average 100Bar")> SMA100 = 5
    <Description("Simple Moving Average 200Bar")> SMA200 = 6
    <Description("Exponential Moving Average 5Bar")> EMA5 = 21
    <Description("Exponential Moving Average 10Bar")> EMA10 = 22
    <Description("Exponential Moving Average 20Bar")> EMA20 = 23
    <Description("Exponential Moving Average 50Bar")> EMA50 = 24
    <Description("Exponential Moving Average 100Bar")> EMA100 = 25
    <Description("Exponential Moving Average 200Bar")> EMA200 = 26
    <Description("Relative Strength Index")> RSI_14 = 11
    <Description("Stochastics (9,6)")> Stoch_9_6 = 12
    <Description("Stochastics RSI (14)")> StochRSI_14 = 13
    <Description("Moving Average Convergence Divergence (12,26)")> MACD_12_26 = 14
    <Description("Average True Range (14)")> ATR_14 = 15
    <Description("Average Directional Index (14)")> ADX_14 = 16
    <Description("Commodity Channel Index (14)")> CCI_14 = 17
    <Description("Rate of Change")> ROC = 18
    <Description("Williams R")> WillR = 19
  End Enum

  ''' <summary>
  ''' Pack:=1 fixes the layout at four 4-byte fields, 16 bytes per record, in this order.
  ''' </summary>
  <StructLayout(LayoutKind.Sequential, Pack:=1)>
  Public Structure stHighLows
    Public Token As UInteger 'Instnumber 
    Public High As UInteger
    Public Low As UInteger
    Public HLDt As UInteger 'Long Date
  End Structure

  ''' <summary>
  ''' With Pack:=1 this record is 26 bytes: six 4-byte fields plus a 2-byte HLStatus, with no
  ''' padding after it. Default packing would pad it to 28, so any reader or writer of the fixed
  ''' layout must keep this field order and packing.
  ''' </summary>
  <StructLayout(LayoutKind.Sequential, Pack:=1)>
  Public Structure st52WkHighLows
    Public Token As UInteger 'Instnumber 
    Public High52Week As UInteger
    Public High52WeekOn As UInteger '(LongDate) h.HighOn
    Public Low52Week As UInteger
    Public Low52WeekOn As UInteger '(LongDate) l.LowOn
    Public Updated52WkOn As UInteger '(LongDate)
    Public HLStatus As Short 'HLStatus
  End Structure

  Public Enum eIndices As Short
    NIFTY50 = 1
    NIFTY500 = 3
    NIFTYIT = 8
    NIFTYBANK = 9
    NIFTYMID100FREE = 10
    NIFTYSML100FREE = 11
    NIFTY100 = 12
    NIFTYNEXT50 = 13
    NIFTYMIDCAP50 = 14
    INDIAVIX = 17
    NIFTYMIDLIQ15 = 18
    NIFTYINFRA = 19
    NIFTYPSE = 24
    NIFTYPVTBANK = 25
    NIFTYQUALITY30 = 26
    NIFTYGS10YRCLN = 29
    NIFTYGS48YR = 30
    NIFTY100LIQ15 = 51
    NIFTYREALTY = 52
    NIFTYGS813YR = 53
    NIFTYENERGY = 54
    NIFTYFMCG = 55
    NIFTYMNC = 56
    NIFTYPHARMA = 57
    NIFTYGS10YR = 58
    NIFTYPSUBANK = 59
    NIFTYSERVSECTOR = 60
    NIFTYAUTO = 61
    NIFTYMETAL = 62
    NIFTYMEDIA = 63
    NIFTYSMALLl100 = 64
    NIFTY200 = 65
    NIFTYCOMMODITIES = 66
    NIFTYCONSUMPTION = 67
    NIFTYFINSERVICE = 68
    NIFTYGS1115YR = 69
    NIFTYGS15YRPLUS = 70
    NIFTYGSCOMPSITE = 71
    NIFTY50PR2XLEV = 73
    NIFTY50PR1XINV = 74
    NIFTY50TR2XLEV = 75
    NIFTY50TR1XINV = 76
    NIFTYDIVOPPS50 = 78
    HANGSENGBEESNAV = 79
    NIFTY50DIVPOINT = 80
    NIFTY50VALUE20 = 81
    NIFTYGROWSECT15 = 82
    NIFTYCPSE = 84
    SENSEX = 101
    BSE100 = 102
    BSE200 = 103
    BSE500 = 104
    BSECAPGOOD = 107
    BSECONSDUR = 108
    BSEPSU = 110
    BSETECK = 111
    BSEBANKEX = 112
    BSEAUTO = 113
    BSEMETAL = 114
    BSEOILGAS = 115
    BSEDOL30 = 118
    BSEDOL100 = 119
    BSEDOL200 = 120
    BSEREALTY = 121
    BSEPOWER = 122
    BSEIPO = 123
    BSESHA50 = 124
    BSEGREENX = 125
    BSECARBON = 126
    BSESMEIPO = 127
    BSEINFRA = 128
    BSECPSE = 129
    BSEMIDCAP = 130
    BSESMLCAP = 131
    BSEFMCG = 132
    BSEHEALTHC = 133
    BSEIT = 134
    BSEMFG = 135
    BSEALLCAP = 136
    BSEBASMTR = 137
    BSECDGS = 138
    BSEENERGY = 139
    BSEFIN = 140
    BSEINDSTR = 141
    BSELRGCAP = 142
    BSEMIDSEL = 143
    BSESMLSEL = 144
    BSETELCOM = 145
    BSEUTILS = 146
    ''' <summary>
    ''' Each member has an explicit value, so the order of these lines does not change any number.
    ''' Every value, up to Unknown = 999, fits in Short.
    ''' </summary>
    MCXAGRI = 326
    MCXCOMDEX = 323
    MCXENERGY = 325
    MCXMETAL = 324
    MCXSAGRI = 330
    MCXSCOMDEX = 327
    MCXSENERGY = 329
    MCXSMETAL = 328
    DHAANYA = 401
    FUTCOMCOCUDAKL = 402
    Unknown = 999
  End Enum

  Public Enum eInstType As Short
    All = -1
    Futures = 0
    Calls = 1
    Puts = 2
    Spread = 3
    Forward = 4
  End Enum

  Public Enum eLeg As Byte
    First = 1
    Second = 2
    Third = 3
  End Enum

  Public Enum eMktStatus As Short
    ''' <summary>
    ''' The members count up from 0 in declaration order, ending with PostClosingEnd = 11, so the
    ''' order of these lines is the stored value.
    ''' </summary>
    NoMkt '=0
    PreOpenOpen 'pre-open market open
    PreOpenClosed 'pre-open market close
    NormalMarketOpen 'normal market open
    NormalMarketClosed 'normal market close
    AfterMarket 'after market
    Auction1MktOpen 'Auction1 market open
    Auction1MktClosed 'Auction1 market close
    Auction2MktOpen 'Auction2 market open
    Auction2MktClosed 'Auction2 market close
    PostClosingStart 'Post-closing start
    PostClosingEnd 'Post-closing end
  End Enum

  Public Enum eOrderType As Short
    Buy
    Sell
    ''' <summary>
    ''' 2 is not used. Delivery takes 4 from the member before it, so moving or renumbering X also
    ''' changes Delivery.
    ''' </summary>
    X = 3
    Delivery
    ''' <summary>
    ''' Kinds the terminal tells apart from the sides above: eNA marks a message with no side, then
    ''' borrow and lend trades, disclosed-quantity confirmations and the two product-change directions.
    ''' </summary>
    eNA = -1 : BUY_BORROW = 5 : SELL_LEND = 6 : DisclosedQty = 7 : PROD_CHG_BTS = 8 : PROD_CHG_STB = 9
  End Enum

  ''' <summary>
  ''' OrderConf.Status as the broker sets it: 0 the request was accepted and sent to the exchange
  ''' connection, 1 the order was received and keeps its status; a negative value is a rejection.
  ''' The terminal reads it under both names.
  ''' </summary>
  Public Enum BCastOReqStatus As Short
    Accepted = 0
    OrderRecd = 1
  End Enum

  Public Enum eOrderStatus As Short
    SentToExchConn = 0
    Failed = -1
  End Enum

  Public Enum ePivotPoint As Integer
    None = 0
    Resist3 = 1
    Resist2 = 2
    Resist1 = 3
    PivotPt = 4
    Support1 = 5
    Support2 = 6
    Support3 = 7
    R3 = Resist3 : R2 = Resist2 : R1 = Resist1 : PP = PivotPt : S1 = Support1 : S2 = Support2 : S3 = Support3
  End Enum

  Public Enum eProCli As Short
    ''' <summary>
    ''' The values are powers of two, so each one sets a different bit.
    ''' </summary>
    Client = 1
    Pro = 2
    Warehouse = 4
  End Enum

  Public Enum eProdType As Short
    IntraDay = 1
    Delivery
    StopLoss
    ''' <summary>None is an order with no product chosen yet; the rest are products of their own.</summary>
    None = 0 : Cover = 4 : Oco = 5 : Limit = 6
  End Enum

  Public Enum ePwdType As Short
    None
    LoginPwd
    TrxPwd
    ''' <summary>
    ''' Both is 3, which is the same number as LoginPwd Or TrxPwd.
    ''' </summary>
    Both
  End Enum

  Public Enum eQtyType As Integer
    Qty = 0
    MktLot = 1
  End Enum

  Public Enum eLTPATP As Byte
    LTP = 1
    ATP = 2
  End Enum

  Public Enum eRepType As Integer
    OrderBook = 0
    TradeBook = 1
    NetPosn = 2
    ExerBook = 3
    DealerBook = 4
    SPDOrderBook = 5
    ''' <summary>
    ''' All is -1, outside the 0-5 range of the real report types.
    ''' </summary>
    All = -1
  End Enum

  Public Enum eRequestType As Short
    Place 'Place Order
    Modify
    Cancel 'Can be used to delete entries from the grid / Order Book
    ChgProdType
    ''' <summary>
    ''' Requests of their own: a reverse placement, a split, an algo's initial position, an
    ''' all-or-none open order and the cancellation of a product-type change.
    ''' </summary>
    ReversePlace = 4 : Split = 5 : OrdInit = 6 : OpenAON = 7 : eCancelReqChngProdType = 8
  End Enum

  Public Enum eSegGroup As Byte
    None = 0
    Cash = 1
    Futures = 2
    Options = 3
    Currencies = 4
    CommFut = 5
    CommOpt = 6
  End Enum

  Public Enum eSendPwdMode As Integer
    Unassigned
    EMail
    SMS
    Manual
    EMailndSMS
    EMailndSMSFull
    None = Unassigned : SMSEMAIL = EMailndSMS
  End Enum

  Public Enum eServer As Short
    ''' <summary>
    ''' Brackets are needed because AS is a Visual Basic keyword.
    ''' </summary>
    [AS]
    RC
    BC
    CS
    ''' <summary>
    ''' Other names of the servers above used by the terminal; the trade capture server is a server of its own.
    ''' </summary>
    AuthServ = [AS] : IntSvr = RC : IntSrvd = RC : RS_INTRACTV_SERVER = RC : Resource = RC : Tx = RC : CFTServer = RC
    BrokSvr = BC : BCBrodSrvd = BC : Broadcast = BC : BroadCastServer = BC : RS_BCAST_SERVER = BC : CMTrdCapSrv = 4
  End Enum

  Public Enum eSignal As Byte
    StrongBuy = 1
    Buy
    Neutral
    Sell
    StrongSell
    OverSold
    OverBot
  End Enum

  Public Enum eSpdOrdType As Integer
    None = 0
    BSP = 1
    SSP = 2
  End Enum

  Public Enum eTechPeriod As Byte
    Min5 = 1
    Min15
    Min30
    Hourly
    Daily
    Weekly
    Monthly
  End Enum

  Public Enum eTimeInForce As Short
    ''' <summary>
    ''' The gaps are deliberate, because each member has an explicit value. Only the numbers shown
    ''' are valid.
    ''' </summary>
    Day = 0
    GTC = 1
    IOC = 3
    GTD = 6
    EOD = 25
    ''' <summary>None is "no validity given"; MF is a validity of its own.</summary>
    None = -1 : MF = 26
  End Enum

  Public Enum eSSEC As Byte
    None
    Normal
    Spot
    Listing
    CallAuc2
    CallAuc1
  End Enum

  Public Enum eUnderlyingType As Short
    Index = 0
    Stock = 1
    ''' <summary>None is an order with no underlying; commodity stocks and custom groups are kinds of their own.</summary>
    None = -1 : COMSTK = 2 : Customgroup = 3
  End Enum

  Public Enum eYESNO As Integer
    ''' <summary>
    ''' NO is 0 and YES is 1.
    ''' </summary>
    NO
    YES
  End Enum

End Module
