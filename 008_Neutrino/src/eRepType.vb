''' <summary>
''' The report (book) kinds under every name the terminal's files give them. The first six keep the
''' numbers of GalneVex.Custom.eRepType (OrderBook 0 ... SPDOrderBook 5, All -1), so a value passes
''' unchanged between the two; the rest are report kinds of the terminal's own windows.
''' </summary>
Public Enum eRepType As Integer
    OrderBook = 0
    Orders = OrderBook
    Order = OrderBook
    OrdersReport = OrderBook
    TrdOrd = OrderBook
    eORDER_BOOK = OrderBook
    eRT_Orders = OrderBook
    eOrdBook = OrderBook
    clsOrderBook = OrderBook

    TradeBook = 1
    Trades = TradeBook
    Trade = TradeBook
    TradeReport = TradeBook
    TrdDone = TradeBook
    eTRADE_BOOK = TradeBook
    eRT_Trades = TradeBook
    eTradeBook = TradeBook
    clsTradeBook = TradeBook

    NetPosn = 2
    NetPos = NetPosn
    NetPosition = NetPosn
    eNET_POSITION = NetPosn
    eRT_NetPositn = NetPosn
    eNetPos = NetPosn
    clsBoD_Posn = NetPosn

    ExerBook = 3
    ExerciseBook = ExerBook
    Exercise = ExerBook
    eEXERCISE_ENTRIES = ExerBook
    eRT_ExBook = ExerBook

    DealerBook = 4
    eDEALER_REPORT = DealerBook

    SPDOrderBook = 5
    SpdOrder = SPDOrderBook
    SPDORDERS = SPDOrderBook
    SpreadOrdBk = SPDOrderBook
    SpreadOrderBook = SPDOrderBook
    SpreadOrders = SPDOrderBook
    SpdOrdRep = SPDOrderBook
    SprTrdOrd = SPDOrderBook
    eSPD_ORDER_BOOK = SPDOrderBook
    eRT_SpdOrdrs = SPDOrderBook
    ''' <summary>The spread order book's value as the book's spread confirmations and trades test it.</summary>
    MDSWise = SPDOrderBook

    ''' <summary>Orders and trades of one client asked for through Query Books.</summary>
    OrdQuery = 6
    TrdQuery = 7
    ''' <summary>Orders entered in the pre-open session.</summary>
    PreOpen = 8
    ''' <summary>Orders of the clients mapped to the user.</summary>
    ORDERCLIENTS = 9
    ''' <summary>Margin reports: gross exposure, net exposure.</summary>
    GrossExp = 10
    NETExp = 11
    ''' <summary>The net position opened to square off one scrip.</summary>
    SquareOff = 13

    All = -1
    Both = All
    eRT_All = All
    ''' <summary>No report named: the combined window (OpenReportWindow's default).</summary>
    eNONE = All

    None = -2
    ''' <summary>The combined window's type as the trade, order and position updates reopen it.</summary>
    Unknown = All
End Enum
