Partial Class MDINeutrino
  Inherits System.Windows.Forms.Form

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDINeutrino))
    Me.mnsNeutrino = New System.Windows.Forms.MenuStrip()
    Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_Login = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_LogOut = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_Lock = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_ChangePassword = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_ChangeTransPwd = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuFile_SaveWS = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_LoadWS = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_LoadLayout = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuLayoutTrader = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_Sep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuFile_ReloadClients = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_MpdClients = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_ReloadMasters = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFileServer = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFile_Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuFile_Exit = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_MarketWatch = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_ArbWatch = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_SpreadMW = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_CurrMW = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSpdComp = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_MktDepth = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_Chart = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_HistoricalChart = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMkt_MktMvmt = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuMarket_MktActRep = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMkt_PivotWatch = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHeatMap = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMkt_EventTracker = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_MarketAlerts = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_SnapQuote = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSnapQuoteEquity = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSnapQuoteDeriv = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_BkTest = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuMarket_Indices = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuIndicesView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_Breadth = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_Sep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuMarket_Group = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_Ticker = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMarket_OptionCalculator = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSPANExpMgn = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMktCloseStats = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOrderEntry = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_Buy = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_Sell = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuOE_SPDBuy = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_SPDSell = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuOE_BrktBuy = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_BrktSell = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_Sep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuBulkOrder = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_StopLossBuy = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_StopLossSell = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_DelvryEntry = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuOE_Sep4 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuNotif = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAlgo = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAlgo_Defn = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRunAlgo = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuViewAlgos = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAlgo_Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuAlgo_SW2 = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAlgo_Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuAlgo_Arb = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAlgo_Sep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuAlgo_TS = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAlgo_SS = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAlgo_Sep4 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuAlgo_MM = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAlgo_CMM = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReport_AtAGlance = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_OrderBook = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_TradeBook = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_NetPosition = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_Margin = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuUpdMargin = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuClRep_OrdAct = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_Holdings = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_Exercise = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_DealerReport = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_MgnSumm = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_HAMgnSumm = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuReports_SpdOrderBook = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTrdFileBO = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuClRep_Archives = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuClRep_SqrOffRep = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRMS = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuQryBooks = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuCombRep = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTool_Settings = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTool_ClientMapView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTool_AddNewScrip = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTool_RightBroadcast = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTool_TM = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTool_Bind = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTool_UploadOrder = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuTool_IndicesTB = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuTool_IconTB = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMessages = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMessages_Confirmations = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMessages_ExchMessages = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMessages_MarketNews = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMessages_EquityCalls = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMessages_mnuFoCall = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMessages_HOMessages = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMessages_SysMessages = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWebLinks = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_NSE = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_BSE = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_ICEX = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_MCX = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_NCDEX = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_UCX = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_PM = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_SEBI = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_FMC = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_Grievance = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuWeb_Broker = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_BrokerBkOff = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_Sep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuWeb_MCXMarginFile = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_NCDEXMarginFile = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWeb_Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuWeb_PayOnline = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFundsPayin = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFundsPayout = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMasters = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_Clients = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_AllClients = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst1_Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuMst_AddNewClient = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_ModifyClient = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst1_Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuMst_BulkNew = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_BulkExp = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst1_Sep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuMst_ResetLimit = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_CltScrpBlk = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_CltGrpBlk = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_ExchConnIPs = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_Branches = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_Scrips = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_ScripList = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst2_Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuMst_BulkScripCat = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_RBI = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_NRI = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuScripCategoryMgn = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_ClDealer = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_ClBranch = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuMst_BulkClDealer = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_BulkClBranch = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMst_MgnMatrix = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAdmin = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAdminScripLevel = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAdminClientLevel = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAdminLogs = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuAdminBrokerLevel = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuResetLimit = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuBadOrds = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAdhoc = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuLogs = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuLogs_ClientRelated = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuLogs_BranchRelated = New System.Windows.Forms.ToolStripMenuItem()
    Me.BranchCreationModificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.BranchBulkUploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuLogs_ScripRelated = New System.Windows.Forms.ToolStripMenuItem()
    Me.ScripBulkUploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.T2TUploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RBIRestrictedListUploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.NRIPermittedListUploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuClLogs_MappingRelated = New System.Windows.Forms.ToolStripMenuItem()
    Me.BranchDealerMappingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.BracToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuLogs_MgnMatrix = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuViews = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWindows_Cascade = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWindows_TileVertical = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWindows_TileHorizontal = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWindows_CloseAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWindows_MinimizeAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuWindows_RestoreAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.tstTime = New System.Windows.Forms.ToolStripTextBox()
    Me.tstPkts = New System.Windows.Forms.ToolStripTextBox()
    Me.mnuRCStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuBCStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.tstMgnMtr = New System.Windows.Forms.ToolStripTextBox()
    Me.mnuDummy = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHelp_TTHelp = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHelp_AboutUs = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHelp_Keys = New System.Windows.Forms.ToolStripMenuItem()
    Me.VersionDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.NewWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.lblLoginMessages = New System.Windows.Forms.Label()
    Me.pnlMsgBox = New System.Windows.Forms.Panel()
    Me.tsbSep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbSep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbSep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbSep4 = New System.Windows.Forms.ToolStripSeparator()
    Me.lblNeutrino = New System.Windows.Forms.Label()
    Me.tlsNeutrino = New System.Windows.Forms.ToolStrip()
    Me.tsbLogin = New System.Windows.Forms.ToolStripButton()
    Me.tsbLogout = New System.Windows.Forms.ToolStripButton()
    Me.tsbExit = New System.Windows.Forms.ToolStripButton()
    Me.tsbMarketWatch = New System.Windows.Forms.ToolStripButton()
    Me.tsbMktActRep = New System.Windows.Forms.ToolStripButton()
    Me.tsbSnapQuote = New System.Windows.Forms.ToolStripButton()
    Me.tsbMktAlerts = New System.Windows.Forms.ToolStripButton()
    Me.tsbBuy = New System.Windows.Forms.ToolStripButton()
    Me.tsbSell = New System.Windows.Forms.ToolStripButton()
    Me.tsbOrderBook = New System.Windows.Forms.ToolStripButton()
    Me.tsbTradeBook = New System.Windows.Forms.ToolStripButton()
    Me.tsbNetPosition = New System.Windows.Forms.ToolStripButton()
    Me.tsbMargin = New System.Windows.Forms.ToolStripButton()
    Me.tsbConfMsgs = New System.Windows.Forms.ToolStripButton()
    Me.tsbExchMsgs = New System.Windows.Forms.ToolStripButton()
    Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.NCStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.NDStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.BCStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.BDStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.MMStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.NMStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.IMStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.AMStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.NUStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.MUStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.NSELStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.NCMEStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.PMStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.UCXStatus = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsToolStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.cmnuIndices = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuIndicesSettings = New System.Windows.Forms.ToolStripMenuItem()
    Me.tabMessages = New System.Windows.Forms.TabControl()
    Me.tabConfMsgs = New System.Windows.Forms.TabPage()
    Me.cfgConfMsgs = New C1.Win.C1FlexGrid.C1FlexGrid()
    Me.tabExchMsgs = New System.Windows.Forms.TabPage()
    Me.tpgTabExchMsgs = New System.Windows.Forms.TabControl()
    Me.tpgNSEMsgs = New System.Windows.Forms.TabPage()
    Me.rtbNSEMsgs = New System.Windows.Forms.RichTextBox()
    Me.tpgBSEMsgs = New System.Windows.Forms.TabPage()
    Me.rtbBSEMsgs = New System.Windows.Forms.RichTextBox()
    Me.tpgOthExchMsgs = New System.Windows.Forms.TabPage()
    Me.rtbOthExchMsgs = New System.Windows.Forms.RichTextBox()
    Me.tpgICEXMsgs = New System.Windows.Forms.TabPage()
    Me.tabSysMsgs = New System.Windows.Forms.TabPage()
    Me.rtbSysMsgs = New System.Windows.Forms.RichTextBox()
    Me.tabDisclaimer = New System.Windows.Forms.TabPage()
    Me.txtDisclaimer = New System.Windows.Forms.TextBox()
    Me.pnlToolTip = New System.Windows.Forms.Panel()
    Me.lblToolTip = New System.Windows.Forms.Label()
    Me.pnlProgBar = New System.Windows.Forms.Panel()
    Me.pgb = New System.Windows.Forms.ProgressBar()
    Me.tabResearch = New System.Windows.Forms.TabControl()
    Me.tpgResearch = New System.Windows.Forms.TabPage()
    Me.wbPgResearch = New System.Windows.Forms.WebBrowser()
    Me.tpgNews = New System.Windows.Forms.TabPage()
    Me.wbPgNews = New System.Windows.Forms.WebBrowser()
    Me.tpgLiveCalls = New System.Windows.Forms.TabPage()
    Me.cfgLiveCalls = New C1.Win.C1FlexGrid.C1FlexGrid()
    Me.Splitter1 = New System.Windows.Forms.Splitter()
    Me.cmnuMsgs = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.mnuAllMsgs = New System.Windows.Forms.ToolStripMenuItem()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.PictureBox4 = New System.Windows.Forms.PictureBox()
    Me.PictureBox3 = New System.Windows.Forms.PictureBox()
    Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.tlsIndices = New System.Windows.Forms.ToolStrip()
    Me.Splitter2 = New System.Windows.Forms.Splitter()
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuClRep_Payment = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuClRep_ClBankDetails = New System.Windows.Forms.ToolStripMenuItem()
    Me.HoMesagesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuTools_Options = New System.Windows.Forms.ToolStripMenuItem()
    Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
    Me.pnlMgnMtrL = New System.Windows.Forms.Panel()
    Me.pnlMgnMtrR = New System.Windows.Forms.Panel()
    Me.Notif = New DevExpress.XtraBars.Alerter.AlertControl(Me.components)
    Me.mnsNeutrino.SuspendLayout()
    Me.pnlMsgBox.SuspendLayout()
    Me.tlsNeutrino.SuspendLayout()
    Me.cmsToolStrip.SuspendLayout()
    Me.tabMessages.SuspendLayout()
    Me.tabConfMsgs.SuspendLayout()
    CType(Me.cfgConfMsgs, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabExchMsgs.SuspendLayout()
    Me.tpgTabExchMsgs.SuspendLayout()
    Me.tpgNSEMsgs.SuspendLayout()
    Me.tpgBSEMsgs.SuspendLayout()
    Me.tpgOthExchMsgs.SuspendLayout()
    Me.tabSysMsgs.SuspendLayout()
    Me.tabDisclaimer.SuspendLayout()
    Me.pnlToolTip.SuspendLayout()
    Me.pnlProgBar.SuspendLayout()
    Me.tabResearch.SuspendLayout()
    Me.tpgResearch.SuspendLayout()
    Me.tpgNews.SuspendLayout()
    Me.tpgLiveCalls.SuspendLayout()
    CType(Me.cfgLiveCalls, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.cmnuMsgs.SuspendLayout()
    Me.Panel1.SuspendLayout()
    CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SplitContainer1.Panel1.SuspendLayout()
    Me.SplitContainer1.SuspendLayout()
    Me.SuspendLayout()
    '
    'mnsNeutrino
    '
    Me.mnsNeutrino.BackColor = System.Drawing.Color.Azure
    Me.mnsNeutrino.GripMargin = New System.Windows.Forms.Padding(2, 0, 0, 0)
    Me.mnsNeutrino.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuMarket, Me.mnuOrderEntry, Me.mnuAlgo, Me.mnuReports, Me.mnuRMS, Me.mnuSettings, Me.mnuMessages, Me.mnuWebLinks, Me.mnuMasters, Me.mnuAdmin, Me.mnuLogs, Me.mnuViews, Me.tstTime, Me.tstPkts, Me.mnuRCStatus, Me.mnuBCStatus, Me.tstMgnMtr, Me.mnuDummy, Me.mnuHelp})
    Me.mnsNeutrino.Location = New System.Drawing.Point(0, 0)
    Me.mnsNeutrino.MdiWindowListItem = Me.mnuViews
    Me.mnsNeutrino.Name = "mnsNeutrino"
    Me.mnsNeutrino.Size = New System.Drawing.Size(1215, 24)
    Me.mnsNeutrino.TabIndex = 0
    Me.mnsNeutrino.Text = "MenuStrip"
    '
    'mnuFile
    '
    Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_Login, Me.mnuFile_LogOut, Me.mnuFile_Lock, Me.mnuFile_ChangePassword, Me.mnuFile_ChangeTransPwd, Me.mnuFile_Sep1, Me.mnuFile_SaveWS, Me.mnuFile_LoadWS, Me.mnuFile_LoadLayout, Me.mnuFile_Sep3, Me.mnuFile_ReloadClients, Me.mnuFile_MpdClients, Me.mnuFile_ReloadMasters, Me.mnuFileServer, Me.mnuFile_Sep2, Me.mnuFile_Exit})
    Me.mnuFile.ForeColor = System.Drawing.Color.Black
    Me.mnuFile.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
    Me.mnuFile.Name = "mnuFile"
    Me.mnuFile.Size = New System.Drawing.Size(37, 20)
    Me.mnuFile.Text = "&File"
    '
    'mnuFile_Login
    '
    Me.mnuFile_Login.Name = "mnuFile_Login"
    Me.mnuFile_Login.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
    Me.mnuFile_Login.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_Login.Text = "&Login"
    '
    'mnuFile_LogOut
    '
    Me.mnuFile_LogOut.ImageTransparentColor = System.Drawing.Color.Black
    Me.mnuFile_LogOut.Name = "mnuFile_LogOut"
    Me.mnuFile_LogOut.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_LogOut.Text = "&Logout"
    '
    'mnuFile_Lock
    '
    Me.mnuFile_Lock.Enabled = False
    Me.mnuFile_Lock.ImageTransparentColor = System.Drawing.Color.Black
    Me.mnuFile_Lock.Name = "mnuFile_Lock"
    Me.mnuFile_Lock.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
    Me.mnuFile_Lock.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_Lock.Text = "L&ock"
    '
    'mnuFile_ChangePassword
    '
    Me.mnuFile_ChangePassword.Enabled = False
    Me.mnuFile_ChangePassword.Name = "mnuFile_ChangePassword"
    Me.mnuFile_ChangePassword.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_ChangePassword.Text = "Change &Password"
    '
    'mnuFile_ChangeTransPwd
    '
    Me.mnuFile_ChangeTransPwd.Enabled = False
    Me.mnuFile_ChangeTransPwd.Name = "mnuFile_ChangeTransPwd"
    Me.mnuFile_ChangeTransPwd.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_ChangeTransPwd.Text = "Change &Transaction Pwd"
    '
    'mnuFile_Sep1
    '
    Me.mnuFile_Sep1.Name = "mnuFile_Sep1"
    Me.mnuFile_Sep1.Size = New System.Drawing.Size(203, 6)
    '
    'mnuFile_SaveWS
    '
    Me.mnuFile_SaveWS.Enabled = False
    Me.mnuFile_SaveWS.Name = "mnuFile_SaveWS"
    Me.mnuFile_SaveWS.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_SaveWS.Text = "Save Workspace"
    '
    'mnuFile_LoadWS
    '
    Me.mnuFile_LoadWS.Enabled = False
    Me.mnuFile_LoadWS.Name = "mnuFile_LoadWS"
    Me.mnuFile_LoadWS.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_LoadWS.Text = "Load Workspace"
    '
    'mnuFile_LoadLayout
    '
    Me.mnuFile_LoadLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLayoutTrader})
    Me.mnuFile_LoadLayout.Enabled = False
    Me.mnuFile_LoadLayout.Name = "mnuFile_LoadLayout"
    Me.mnuFile_LoadLayout.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_LoadLayout.Text = "Predefined Layouts"
    '
    'mnuLayoutTrader
    '
    Me.mnuLayoutTrader.Name = "mnuLayoutTrader"
    Me.mnuLayoutTrader.Size = New System.Drawing.Size(147, 22)
    Me.mnuLayoutTrader.Text = "Trader Layout"
    '
    'mnuFile_Sep3
    '
    Me.mnuFile_Sep3.Name = "mnuFile_Sep3"
    Me.mnuFile_Sep3.Size = New System.Drawing.Size(203, 6)
    '
    'mnuFile_ReloadClients
    '
    Me.mnuFile_ReloadClients.Enabled = False
    Me.mnuFile_ReloadClients.Name = "mnuFile_ReloadClients"
    Me.mnuFile_ReloadClients.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_ReloadClients.Text = "Reload &Clients"
    '
    'mnuFile_MpdClients
    '
    Me.mnuFile_MpdClients.Name = "mnuFile_MpdClients"
    Me.mnuFile_MpdClients.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_MpdClients.Text = "Mapped Clients List"
    '
    'mnuFile_ReloadMasters
    '
    Me.mnuFile_ReloadMasters.Enabled = False
    Me.mnuFile_ReloadMasters.Name = "mnuFile_ReloadMasters"
    Me.mnuFile_ReloadMasters.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_ReloadMasters.Text = "Reload &Masters"
    '
    'mnuFileServer
    '
    Me.mnuFileServer.Enabled = False
    Me.mnuFileServer.Name = "mnuFileServer"
    Me.mnuFileServer.Size = New System.Drawing.Size(206, 22)
    Me.mnuFileServer.Text = "Server"
    '
    'mnuFile_Sep2
    '
    Me.mnuFile_Sep2.Name = "mnuFile_Sep2"
    Me.mnuFile_Sep2.Size = New System.Drawing.Size(203, 6)
    '
    'mnuFile_Exit
    '
    Me.mnuFile_Exit.Name = "mnuFile_Exit"
    Me.mnuFile_Exit.Size = New System.Drawing.Size(206, 22)
    Me.mnuFile_Exit.Text = "E&xit"
    '
    'mnuMarket
    '
    Me.mnuMarket.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarket_MarketWatch, Me.mnuMarket_ArbWatch, Me.mnuMarket_SpreadMW, Me.mnuMarket_CurrMW, Me.mnuSpdComp, Me.mnuMarket_MktDepth, Me.mnuMarket_Chart, Me.mnuMarket_HistoricalChart, Me.mnuMkt_MktMvmt, Me.mnuMarket_Sep1, Me.mnuMarket_MktActRep, Me.mnuMkt_PivotWatch, Me.mnuHeatMap, Me.mnuMkt_EventTracker, Me.mnuMarket_MarketAlerts, Me.mnuMarket_SnapQuote, Me.mnuMarket_BkTest, Me.mnuMarket_Sep2, Me.mnuMarket_Indices, Me.mnuIndicesView, Me.mnuMarket_Breadth, Me.mnuMarket_Sep3, Me.mnuMarket_Group, Me.mnuMarket_Ticker, Me.mnuMarket_OptionCalculator, Me.mnuSPANExpMgn, Me.mnuMktCloseStats})
    Me.mnuMarket.Name = "mnuMarket"
    Me.mnuMarket.Size = New System.Drawing.Size(56, 20)
    Me.mnuMarket.Text = "&Market"
    Me.mnuMarket.Visible = False
    '
    'mnuMarket_MarketWatch
    '
    Me.mnuMarket_MarketWatch.ImageTransparentColor = System.Drawing.Color.Black
    Me.mnuMarket_MarketWatch.Name = "mnuMarket_MarketWatch"
    Me.mnuMarket_MarketWatch.ShortcutKeys = System.Windows.Forms.Keys.F4
    Me.mnuMarket_MarketWatch.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_MarketWatch.Text = "Market &Watch"
    '
    'mnuMarket_ArbWatch
    '
    Me.mnuMarket_ArbWatch.Name = "mnuMarket_ArbWatch"
    Me.mnuMarket_ArbWatch.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_ArbWatch.Text = "A&rbitrage Watch"
    '
    'mnuMarket_SpreadMW
    '
    Me.mnuMarket_SpreadMW.Name = "mnuMarket_SpreadMW"
    Me.mnuMarket_SpreadMW.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_SpreadMW.Text = "Spread Market Watch"
    '
    'mnuMarket_CurrMW
    '
    Me.mnuMarket_CurrMW.Name = "mnuMarket_CurrMW"
    Me.mnuMarket_CurrMW.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_CurrMW.Text = "Currency Market Watch"
    '
    'mnuSpdComp
    '
    Me.mnuSpdComp.Name = "mnuSpdComp"
    Me.mnuSpdComp.Size = New System.Drawing.Size(231, 22)
    Me.mnuSpdComp.Text = "Spread Comparison"
    '
    'mnuMarket_MktDepth
    '
    Me.mnuMarket_MktDepth.Name = "mnuMarket_MktDepth"
    Me.mnuMarket_MktDepth.ShortcutKeys = System.Windows.Forms.Keys.F6
    Me.mnuMarket_MktDepth.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_MktDepth.Text = "Market &Depth"
    '
    'mnuMarket_Chart
    '
    Me.mnuMarket_Chart.Name = "mnuMarket_Chart"
    Me.mnuMarket_Chart.ShortcutKeys = System.Windows.Forms.Keys.F12
    Me.mnuMarket_Chart.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_Chart.Text = "&Chart"
    '
    'mnuMarket_HistoricalChart
    '
    Me.mnuMarket_HistoricalChart.Name = "mnuMarket_HistoricalChart"
    Me.mnuMarket_HistoricalChart.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
    Me.mnuMarket_HistoricalChart.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_HistoricalChart.Text = "&Historical Chart"
    Me.mnuMarket_HistoricalChart.Visible = False
    '
    'mnuMkt_MktMvmt
    '
    Me.mnuMkt_MktMvmt.Name = "mnuMkt_MktMvmt"
    Me.mnuMkt_MktMvmt.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
    Me.mnuMkt_MktMvmt.Size = New System.Drawing.Size(231, 22)
    Me.mnuMkt_MktMvmt.Text = "Market Movement"
    '
    'mnuMarket_Sep1
    '
    Me.mnuMarket_Sep1.Name = "mnuMarket_Sep1"
    Me.mnuMarket_Sep1.Size = New System.Drawing.Size(228, 6)
    '
    'mnuMarket_MktActRep
    '
    Me.mnuMarket_MktActRep.ImageTransparentColor = System.Drawing.Color.Black
    Me.mnuMarket_MktActRep.Name = "mnuMarket_MktActRep"
    Me.mnuMarket_MktActRep.ShortcutKeys = System.Windows.Forms.Keys.F11
    Me.mnuMarket_MktActRep.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_MktActRep.Text = "Market &Activity Report"
    '
    'mnuMkt_PivotWatch
    '
    Me.mnuMkt_PivotWatch.Name = "mnuMkt_PivotWatch"
    Me.mnuMkt_PivotWatch.Size = New System.Drawing.Size(231, 22)
    Me.mnuMkt_PivotWatch.Text = "Pivot Watch"
    '
    'mnuHeatMap
    '
    Me.mnuHeatMap.Name = "mnuHeatMap"
    Me.mnuHeatMap.Size = New System.Drawing.Size(231, 22)
    Me.mnuHeatMap.Text = "Heat Map"
    '
    'mnuMkt_EventTracker
    '
    Me.mnuMkt_EventTracker.Name = "mnuMkt_EventTracker"
    Me.mnuMkt_EventTracker.Size = New System.Drawing.Size(231, 22)
    Me.mnuMkt_EventTracker.Text = "Event Tracker"
    '
    'mnuMarket_MarketAlerts
    '
    Me.mnuMarket_MarketAlerts.ImageTransparentColor = System.Drawing.Color.Black
    Me.mnuMarket_MarketAlerts.Name = "mnuMarket_MarketAlerts"
    Me.mnuMarket_MarketAlerts.ShowShortcutKeys = False
    Me.mnuMarket_MarketAlerts.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_MarketAlerts.Text = "Market A&lerts"
    '
    'mnuMarket_SnapQuote
    '
    Me.mnuMarket_SnapQuote.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSnapQuoteEquity, Me.mnuSnapQuoteDeriv})
    Me.mnuMarket_SnapQuote.Name = "mnuMarket_SnapQuote"
    Me.mnuMarket_SnapQuote.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_SnapQuote.Text = "&Snap Quote"
    '
    'mnuSnapQuoteEquity
    '
    Me.mnuSnapQuoteEquity.Name = "mnuSnapQuoteEquity"
    Me.mnuSnapQuoteEquity.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
    Me.mnuSnapQuoteEquity.Size = New System.Drawing.Size(250, 22)
    Me.mnuSnapQuoteEquity.Text = "Snap Quote (Equity)"
    '
    'mnuSnapQuoteDeriv
    '
    Me.mnuSnapQuoteDeriv.Name = "mnuSnapQuoteDeriv"
    Me.mnuSnapQuoteDeriv.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
    Me.mnuSnapQuoteDeriv.Size = New System.Drawing.Size(250, 22)
    Me.mnuSnapQuoteDeriv.Text = "Snap Quote (Derivatives)"
    '
    'mnuMarket_BkTest
    '
    Me.mnuMarket_BkTest.Name = "mnuMarket_BkTest"
    Me.mnuMarket_BkTest.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_BkTest.Text = "Back Test"
    '
    'mnuMarket_Sep2
    '
    Me.mnuMarket_Sep2.Name = "mnuMarket_Sep2"
    Me.mnuMarket_Sep2.Size = New System.Drawing.Size(228, 6)
    '
    'mnuMarket_Indices
    '
    Me.mnuMarket_Indices.ImageTransparentColor = System.Drawing.Color.Black
    Me.mnuMarket_Indices.Name = "mnuMarket_Indices"
    Me.mnuMarket_Indices.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_Indices.Text = "&Indices"
    '
    'mnuIndicesView
    '
    Me.mnuIndicesView.Name = "mnuIndicesView"
    Me.mnuIndicesView.Size = New System.Drawing.Size(231, 22)
    Me.mnuIndicesView.Text = "Indices &View"
    '
    'mnuMarket_Breadth
    '
    Me.mnuMarket_Breadth.Name = "mnuMarket_Breadth"
    Me.mnuMarket_Breadth.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_Breadth.Text = "Market &Breadth"
    '
    'mnuMarket_Sep3
    '
    Me.mnuMarket_Sep3.Name = "mnuMarket_Sep3"
    Me.mnuMarket_Sep3.Size = New System.Drawing.Size(228, 6)
    '
    'mnuMarket_Group
    '
    Me.mnuMarket_Group.Name = "mnuMarket_Group"
    Me.mnuMarket_Group.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
    Me.mnuMarket_Group.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_Group.Text = "&Groups"
    '
    'mnuMarket_Ticker
    '
    Me.mnuMarket_Ticker.Name = "mnuMarket_Ticker"
    Me.mnuMarket_Ticker.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_Ticker.Text = "&Ticker"
    '
    'mnuMarket_OptionCalculator
    '
    Me.mnuMarket_OptionCalculator.Name = "mnuMarket_OptionCalculator"
    Me.mnuMarket_OptionCalculator.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.PageUp), System.Windows.Forms.Keys)
    Me.mnuMarket_OptionCalculator.Size = New System.Drawing.Size(231, 22)
    Me.mnuMarket_OptionCalculator.Text = "&Option Calculator"
    '
    'mnuSPANExpMgn
    '
    Me.mnuSPANExpMgn.Name = "mnuSPANExpMgn"
    Me.mnuSPANExpMgn.Size = New System.Drawing.Size(231, 22)
    Me.mnuSPANExpMgn.Text = "SPAN Exposure Margin"
    '
    'mnuMktCloseStats
    '
    Me.mnuMktCloseStats.Name = "mnuMktCloseStats"
    Me.mnuMktCloseStats.Size = New System.Drawing.Size(231, 22)
    Me.mnuMktCloseStats.Text = "Mkt Close Stats"
    '
    'mnuOrderEntry
    '
    Me.mnuOrderEntry.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOE_Buy, Me.mnuOE_Sell, Me.mnuOE_Sep1, Me.mnuOE_SPDBuy, Me.mnuOE_SPDSell, Me.mnuOE_Sep2, Me.mnuOE_BrktBuy, Me.mnuOE_BrktSell, Me.mnuOE_Sep3, Me.mnuBulkOrder, Me.mnuOE_StopLossBuy, Me.mnuOE_StopLossSell, Me.mnuOE_DelvryEntry, Me.mnuOE_Sep4, Me.mnuNotif})
    Me.mnuOrderEntry.Name = "mnuOrderEntry"
    Me.mnuOrderEntry.Size = New System.Drawing.Size(79, 20)
    Me.mnuOrderEntry.Text = "&Order Entry"
    Me.mnuOrderEntry.Visible = False
    '
    'mnuOE_Buy
    '
    Me.mnuOE_Buy.ImageTransparentColor = System.Drawing.Color.Black
    Me.mnuOE_Buy.Name = "mnuOE_Buy"
    Me.mnuOE_Buy.ShortcutKeys = System.Windows.Forms.Keys.F1
    Me.mnuOE_Buy.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_Buy.Text = "&Buy"
    '
    'mnuOE_Sell
    '
    Me.mnuOE_Sell.Name = "mnuOE_Sell"
    Me.mnuOE_Sell.ShortcutKeys = System.Windows.Forms.Keys.F2
    Me.mnuOE_Sell.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_Sell.Text = "&Sell"
    '
    'mnuOE_Sep1
    '
    Me.mnuOE_Sep1.Name = "mnuOE_Sep1"
    Me.mnuOE_Sep1.Size = New System.Drawing.Size(209, 6)
    '
    'mnuOE_SPDBuy
    '
    Me.mnuOE_SPDBuy.Name = "mnuOE_SPDBuy"
    Me.mnuOE_SPDBuy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
    Me.mnuOE_SPDBuy.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_SPDBuy.Text = "Buy Spread Order"
    '
    'mnuOE_SPDSell
    '
    Me.mnuOE_SPDSell.Name = "mnuOE_SPDSell"
    Me.mnuOE_SPDSell.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
    Me.mnuOE_SPDSell.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_SPDSell.Text = "Sell Spread Order"
    '
    'mnuOE_Sep2
    '
    Me.mnuOE_Sep2.Name = "mnuOE_Sep2"
    Me.mnuOE_Sep2.Size = New System.Drawing.Size(209, 6)
    '
    'mnuOE_BrktBuy
    '
    Me.mnuOE_BrktBuy.Name = "mnuOE_BrktBuy"
    Me.mnuOE_BrktBuy.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
    Me.mnuOE_BrktBuy.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_BrktBuy.Text = "Bracket Order Buy"
    Me.mnuOE_BrktBuy.Visible = False
    '
    'mnuOE_BrktSell
    '
    Me.mnuOE_BrktSell.Name = "mnuOE_BrktSell"
    Me.mnuOE_BrktSell.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
    Me.mnuOE_BrktSell.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_BrktSell.Text = "Bracket Order Sell"
    Me.mnuOE_BrktSell.Visible = False
    '
    'mnuOE_Sep3
    '
    Me.mnuOE_Sep3.Name = "mnuOE_Sep3"
    Me.mnuOE_Sep3.Size = New System.Drawing.Size(209, 6)
    '
    'mnuBulkOrder
    '
    Me.mnuBulkOrder.Name = "mnuBulkOrder"
    Me.mnuBulkOrder.Size = New System.Drawing.Size(212, 22)
    Me.mnuBulkOrder.Text = "Bulk Order Upload"
    '
    'mnuOE_StopLossBuy
    '
    Me.mnuOE_StopLossBuy.Name = "mnuOE_StopLossBuy"
    Me.mnuOE_StopLossBuy.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_StopLossBuy.Text = "Stop Loss Buy"
    '
    'mnuOE_StopLossSell
    '
    Me.mnuOE_StopLossSell.Name = "mnuOE_StopLossSell"
    Me.mnuOE_StopLossSell.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_StopLossSell.Text = "Stop Loss Sell"
    '
    'mnuOE_DelvryEntry
    '
    Me.mnuOE_DelvryEntry.Name = "mnuOE_DelvryEntry"
    Me.mnuOE_DelvryEntry.Size = New System.Drawing.Size(212, 22)
    Me.mnuOE_DelvryEntry.Text = "Delivery Entry"
    '
    'mnuOE_Sep4
    '
    Me.mnuOE_Sep4.Name = "mnuOE_Sep4"
    Me.mnuOE_Sep4.Size = New System.Drawing.Size(209, 6)
    '
    'mnuNotif
    '
    Me.mnuNotif.Name = "mnuNotif"
    Me.mnuNotif.Size = New System.Drawing.Size(212, 22)
    Me.mnuNotif.Text = "Notifications"
    '
    'mnuAlgo
    '
    Me.mnuAlgo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlgo_Defn, Me.mnuRunAlgo, Me.mnuViewAlgos, Me.mnuAlgo_Sep1, Me.mnuAlgo_SW2, Me.mnuAlgo_Sep2, Me.mnuAlgo_Arb, Me.mnuAlgo_Sep3, Me.mnuAlgo_TS, Me.mnuAlgo_SS, Me.mnuAlgo_Sep4, Me.mnuAlgo_MM, Me.mnuAlgo_CMM})
    Me.mnuAlgo.Name = "mnuAlgo"
    Me.mnuAlgo.Size = New System.Drawing.Size(40, 20)
    Me.mnuAlgo.Text = "&ATS"
    Me.mnuAlgo.Visible = False
    '
    'mnuAlgo_Defn
    '
    Me.mnuAlgo_Defn.Name = "mnuAlgo_Defn"
    Me.mnuAlgo_Defn.Size = New System.Drawing.Size(199, 22)
    Me.mnuAlgo_Defn.Text = "Definitions"
    '
    'mnuRunAlgo
    '
    Me.mnuRunAlgo.Name = "mnuRunAlgo"
    Me.mnuRunAlgo.Size = New System.Drawing.Size(199, 22)
    Me.mnuRunAlgo.Text = "Run Algo"
    '
    'mnuViewAlgos
    '
    Me.mnuViewAlgos.Name = "mnuViewAlgos"
    Me.mnuViewAlgos.Size = New System.Drawing.Size(199, 22)
    Me.mnuViewAlgos.Text = "View Running Algos"
    '
    'mnuAlgo_Sep1
    '
    Me.mnuAlgo_Sep1.Name = "mnuAlgo_Sep1"
    Me.mnuAlgo_Sep1.Size = New System.Drawing.Size(196, 6)
    '
    'mnuAlgo_SW2
    '
    Me.mnuAlgo_SW2.Name = "mnuAlgo_SW2"
    Me.mnuAlgo_SW2.Size = New System.Drawing.Size(199, 22)
    Me.mnuAlgo_SW2.Text = "Jobbing Strategy Watch"
    '
    'mnuAlgo_Sep2
    '
    Me.mnuAlgo_Sep2.Name = "mnuAlgo_Sep2"
    Me.mnuAlgo_Sep2.Size = New System.Drawing.Size(196, 6)
    '
    'mnuAlgo_Arb
    '
    Me.mnuAlgo_Arb.Name = "mnuAlgo_Arb"
    Me.mnuAlgo_Arb.Size = New System.Drawing.Size(199, 22)
    Me.mnuAlgo_Arb.Text = "Arbitrage"
    '
    'mnuAlgo_Sep3
    '
    Me.mnuAlgo_Sep3.Name = "mnuAlgo_Sep3"
    Me.mnuAlgo_Sep3.Size = New System.Drawing.Size(196, 6)
    '
    'mnuAlgo_TS
    '
    Me.mnuAlgo_TS.Name = "mnuAlgo_TS"
    Me.mnuAlgo_TS.Size = New System.Drawing.Size(199, 22)
    Me.mnuAlgo_TS.Text = "Tick Strategy"
    '
    'mnuAlgo_SS
    '
    Me.mnuAlgo_SS.Name = "mnuAlgo_SS"
    Me.mnuAlgo_SS.Size = New System.Drawing.Size(199, 22)
    Me.mnuAlgo_SS.Text = "Stepping Strategy"
    '
    'mnuAlgo_Sep4
    '
    Me.mnuAlgo_Sep4.Name = "mnuAlgo_Sep4"
    Me.mnuAlgo_Sep4.Size = New System.Drawing.Size(196, 6)
    '
    'mnuAlgo_MM
    '
    Me.mnuAlgo_MM.Name = "mnuAlgo_MM"
    Me.mnuAlgo_MM.Size = New System.Drawing.Size(199, 22)
    Me.mnuAlgo_MM.Text = "Bid Strategy"
    '
    'mnuAlgo_CMM
    '
    Me.mnuAlgo_CMM.Name = "mnuAlgo_CMM"
    Me.mnuAlgo_CMM.Size = New System.Drawing.Size(199, 22)
    Me.mnuAlgo_CMM.Text = "Market Making"
    '
    'mnuReports
    '
    Me.mnuReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReport_AtAGlance, Me.mnuReports_OrderBook, Me.mnuReports_TradeBook, Me.mnuReports_NetPosition, Me.mnuReports_Margin, Me.mnuUpdMargin, Me.mnuClRep_OrdAct, Me.mnuReports_Holdings, Me.mnuReports_Exercise, Me.mnuReports_DealerReport, Me.mnuReports_MgnSumm, Me.mnuReports_HAMgnSumm, Me.mnuReports_SpdOrderBook, Me.mnuTrdFileBO, Me.ToolStripSeparator4, Me.mnuClRep_Archives, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.mnuClRep_SqrOffRep})
    Me.mnuReports.Name = "mnuReports"
    Me.mnuReports.Size = New System.Drawing.Size(51, 20)
    Me.mnuReports.Text = "&Books"
    Me.mnuReports.Visible = False
    '
    'mnuReport_AtAGlance
    '
    Me.mnuReport_AtAGlance.Name = "mnuReport_AtAGlance"
    Me.mnuReport_AtAGlance.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
    Me.mnuReport_AtAGlance.Size = New System.Drawing.Size(223, 22)
    Me.mnuReport_AtAGlance.Text = "&At a Glance"
    '
    'mnuReports_OrderBook
    '
    Me.mnuReports_OrderBook.Name = "mnuReports_OrderBook"
    Me.mnuReports_OrderBook.ShortcutKeys = System.Windows.Forms.Keys.F3
    Me.mnuReports_OrderBook.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_OrderBook.Text = "&Order Book"
    '
    'mnuReports_TradeBook
    '
    Me.mnuReports_TradeBook.Name = "mnuReports_TradeBook"
    Me.mnuReports_TradeBook.ShortcutKeys = System.Windows.Forms.Keys.F8
    Me.mnuReports_TradeBook.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_TradeBook.Text = "&Trade Book"
    '
    'mnuReports_NetPosition
    '
    Me.mnuReports_NetPosition.Name = "mnuReports_NetPosition"
    Me.mnuReports_NetPosition.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
    Me.mnuReports_NetPosition.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_NetPosition.Text = "&Net Position"
    '
    'mnuReports_Margin
    '
    Me.mnuReports_Margin.Name = "mnuReports_Margin"
    Me.mnuReports_Margin.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_Margin.Text = "&Margin"
    '
    'mnuUpdMargin
    '
    Me.mnuUpdMargin.Name = "mnuUpdMargin"
    Me.mnuUpdMargin.Size = New System.Drawing.Size(223, 22)
    Me.mnuUpdMargin.Text = "&Update Client Margin"
    '
    'mnuClRep_OrdAct
    '
    Me.mnuClRep_OrdAct.Name = "mnuClRep_OrdAct"
    Me.mnuClRep_OrdAct.Size = New System.Drawing.Size(223, 22)
    Me.mnuClRep_OrdAct.Text = "Order Activity"
    '
    'mnuReports_Holdings
    '
    Me.mnuReports_Holdings.Name = "mnuReports_Holdings"
    Me.mnuReports_Holdings.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_Holdings.Text = "&Holdings"
    '
    'mnuReports_Exercise
    '
    Me.mnuReports_Exercise.Name = "mnuReports_Exercise"
    Me.mnuReports_Exercise.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_Exercise.Text = "&Exercise Book"
    '
    'mnuReports_DealerReport
    '
    Me.mnuReports_DealerReport.Name = "mnuReports_DealerReport"
    Me.mnuReports_DealerReport.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_DealerReport.Text = "Dealer Report"
    Me.mnuReports_DealerReport.Visible = False
    '
    'mnuReports_MgnSumm
    '
    Me.mnuReports_MgnSumm.Name = "mnuReports_MgnSumm"
    Me.mnuReports_MgnSumm.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_MgnSumm.Text = "Margin Summary"
    '
    'mnuReports_HAMgnSumm
    '
    Me.mnuReports_HAMgnSumm.Name = "mnuReports_HAMgnSumm"
    Me.mnuReports_HAMgnSumm.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_HAMgnSumm.Text = "High Alert Margin Summary"
    '
    'mnuReports_SpdOrderBook
    '
    Me.mnuReports_SpdOrderBook.Name = "mnuReports_SpdOrderBook"
    Me.mnuReports_SpdOrderBook.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
    Me.mnuReports_SpdOrderBook.Size = New System.Drawing.Size(223, 22)
    Me.mnuReports_SpdOrderBook.Text = "Spread Order Book"
    '
    'mnuTrdFileBO
    '
    Me.mnuTrdFileBO.Name = "mnuTrdFileBO"
    Me.mnuTrdFileBO.Size = New System.Drawing.Size(223, 22)
    Me.mnuTrdFileBO.Text = "Trade File for BackOffice"
    '
    'ToolStripSeparator4
    '
    Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
    Me.ToolStripSeparator4.Size = New System.Drawing.Size(220, 6)
    '
    'mnuClRep_Archives
    '
    Me.mnuClRep_Archives.Name = "mnuClRep_Archives"
    Me.mnuClRep_Archives.Size = New System.Drawing.Size(223, 22)
    Me.mnuClRep_Archives.Text = "Archives"
    Me.mnuClRep_Archives.Visible = False
    '
    'ToolStripMenuItem3
    '
    Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
    Me.ToolStripMenuItem3.Size = New System.Drawing.Size(223, 22)
    Me.ToolStripMenuItem3.Text = "Payment"
    Me.ToolStripMenuItem3.Visible = False
    '
    'ToolStripMenuItem4
    '
    Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
    Me.ToolStripMenuItem4.Size = New System.Drawing.Size(223, 22)
    Me.ToolStripMenuItem4.Text = "Client Bank Details"
    '
    'ToolStripMenuItem5
    '
    Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
    Me.ToolStripMenuItem5.Size = New System.Drawing.Size(223, 22)
    Me.ToolStripMenuItem5.Text = "HO Messages"
    '
    'mnuClRep_SqrOffRep
    '
    Me.mnuClRep_SqrOffRep.Name = "mnuClRep_SqrOffRep"
    Me.mnuClRep_SqrOffRep.Size = New System.Drawing.Size(223, 22)
    Me.mnuClRep_SqrOffRep.Text = "Sqr Off Reports"
    '
    'mnuRMS
    '
    Me.mnuRMS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQryBooks, Me.mnuCombRep})
    Me.mnuRMS.Name = "mnuRMS"
    Me.mnuRMS.Size = New System.Drawing.Size(43, 20)
    Me.mnuRMS.Text = "RMS"
    '
    'mnuQryBooks
    '
    Me.mnuQryBooks.Name = "mnuQryBooks"
    Me.mnuQryBooks.Size = New System.Drawing.Size(168, 22)
    Me.mnuQryBooks.Text = "&Query Books"
    '
    'mnuCombRep
    '
    Me.mnuCombRep.Name = "mnuCombRep"
    Me.mnuCombRep.Size = New System.Drawing.Size(168, 22)
    Me.mnuCombRep.Text = "&Combined Report"
    '
    'mnuSettings
    '
    Me.mnuSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTool_Settings, Me.mnuTool_ClientMapView, Me.mnuTool_AddNewScrip, Me.mnuTool_RightBroadcast, Me.mnuTool_TM, Me.mnuTool_Bind, Me.mnuTool_UploadOrder, Me.ToolStripSeparator5, Me.mnuTool_IndicesTB, Me.mnuTool_IconTB})
    Me.mnuSettings.Name = "mnuSettings"
    Me.mnuSettings.Size = New System.Drawing.Size(61, 20)
    Me.mnuSettings.Text = "&Settings"
    Me.mnuSettings.Visible = False
    '
    'mnuTool_Settings
    '
    Me.mnuTool_Settings.Name = "mnuTool_Settings"
    Me.mnuTool_Settings.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_Settings.Text = "&Preferences"
    '
    'mnuTool_ClientMapView
    '
    Me.mnuTool_ClientMapView.Name = "mnuTool_ClientMapView"
    Me.mnuTool_ClientMapView.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_ClientMapView.Text = "Client Map View"
    '
    'mnuTool_AddNewScrip
    '
    Me.mnuTool_AddNewScrip.CheckOnClick = True
    Me.mnuTool_AddNewScrip.Name = "mnuTool_AddNewScrip"
    Me.mnuTool_AddNewScrip.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
    Me.mnuTool_AddNewScrip.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_AddNewScrip.Text = "Add New Scrip"
    '
    'mnuTool_RightBroadcast
    '
    Me.mnuTool_RightBroadcast.Name = "mnuTool_RightBroadcast"
    Me.mnuTool_RightBroadcast.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
    Me.mnuTool_RightBroadcast.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_RightBroadcast.Text = "WriteBroadcast"
    '
    'mnuTool_TM
    '
    Me.mnuTool_TM.Name = "mnuTool_TM"
    Me.mnuTool_TM.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_TM.Text = "Define &Trusted Machine Settings"
    '
    'mnuTool_Bind
    '
    Me.mnuTool_Bind.Enabled = False
    Me.mnuTool_Bind.Name = "mnuTool_Bind"
    Me.mnuTool_Bind.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_Bind.Text = "&Set Binding"
    '
    'mnuTool_UploadOrder
    '
    Me.mnuTool_UploadOrder.Enabled = False
    Me.mnuTool_UploadOrder.Name = "mnuTool_UploadOrder"
    Me.mnuTool_UploadOrder.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_UploadOrder.Text = "&Bulk Orders"
    '
    'ToolStripSeparator5
    '
    Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
    Me.ToolStripSeparator5.Size = New System.Drawing.Size(242, 6)
    '
    'mnuTool_IndicesTB
    '
    Me.mnuTool_IndicesTB.Name = "mnuTool_IndicesTB"
    Me.mnuTool_IndicesTB.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_IndicesTB.Text = "Hide Indices Toolbar"
    '
    'mnuTool_IconTB
    '
    Me.mnuTool_IconTB.Name = "mnuTool_IconTB"
    Me.mnuTool_IconTB.Size = New System.Drawing.Size(245, 22)
    Me.mnuTool_IconTB.Text = "Hide Icon Toolbar"
    '
    'mnuMessages
    '
    Me.mnuMessages.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMessages_Confirmations, Me.mnuMessages_ExchMessages, Me.mnuMessages_MarketNews, Me.mnuMessages_EquityCalls, Me.mnuMessages_mnuFoCall, Me.mnuMessages_HOMessages, Me.mnuMessages_SysMessages})
    Me.mnuMessages.Name = "mnuMessages"
    Me.mnuMessages.Size = New System.Drawing.Size(70, 20)
    Me.mnuMessages.Text = "M&essages"
    Me.mnuMessages.Visible = False
    '
    'mnuMessages_Confirmations
    '
    Me.mnuMessages_Confirmations.Name = "mnuMessages_Confirmations"
    Me.mnuMessages_Confirmations.ShortcutKeys = System.Windows.Forms.Keys.F9
    Me.mnuMessages_Confirmations.Size = New System.Drawing.Size(203, 22)
    Me.mnuMessages_Confirmations.Text = "&Confirmation"
    '
    'mnuMessages_ExchMessages
    '
    Me.mnuMessages_ExchMessages.Name = "mnuMessages_ExchMessages"
    Me.mnuMessages_ExchMessages.ShortcutKeys = System.Windows.Forms.Keys.F10
    Me.mnuMessages_ExchMessages.Size = New System.Drawing.Size(203, 22)
    Me.mnuMessages_ExchMessages.Text = "&Exchange Messages"
    '
    'mnuMessages_MarketNews
    '
    Me.mnuMessages_MarketNews.Enabled = False
    Me.mnuMessages_MarketNews.Name = "mnuMessages_MarketNews"
    Me.mnuMessages_MarketNews.Size = New System.Drawing.Size(203, 22)
    Me.mnuMessages_MarketNews.Text = "Market &News"
    '
    'mnuMessages_EquityCalls
    '
    Me.mnuMessages_EquityCalls.Enabled = False
    Me.mnuMessages_EquityCalls.Name = "mnuMessages_EquityCalls"
    Me.mnuMessages_EquityCalls.Size = New System.Drawing.Size(203, 22)
    Me.mnuMessages_EquityCalls.Text = "Equity &Calls"
    '
    'mnuMessages_mnuFoCall
    '
    Me.mnuMessages_mnuFoCall.Enabled = False
    Me.mnuMessages_mnuFoCall.Name = "mnuMessages_mnuFoCall"
    Me.mnuMessages_mnuFoCall.Size = New System.Drawing.Size(203, 22)
    Me.mnuMessages_mnuFoCall.Text = "&F && O Calls"
    '
    'mnuMessages_HOMessages
    '
    Me.mnuMessages_HOMessages.Name = "mnuMessages_HOMessages"
    Me.mnuMessages_HOMessages.Size = New System.Drawing.Size(203, 22)
    Me.mnuMessages_HOMessages.Text = "&HO Messages"
    '
    'mnuMessages_SysMessages
    '
    Me.mnuMessages_SysMessages.Name = "mnuMessages_SysMessages"
    Me.mnuMessages_SysMessages.Size = New System.Drawing.Size(203, 22)
    Me.mnuMessages_SysMessages.Text = "&System Messages"
    '
    'mnuWebLinks
    '
    Me.mnuWebLinks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWeb_NSE, Me.mnuWeb_BSE, Me.mnuWeb_ICEX, Me.mnuWeb_MCX, Me.mnuWeb_NCDEX, Me.mnuWeb_UCX, Me.mnuWeb_PM, Me.mnuWeb_SEBI, Me.mnuWeb_FMC, Me.mnuWeb_Grievance, Me.mnuWeb_Sep1, Me.mnuWeb_Broker, Me.mnuWeb_BrokerBkOff, Me.mnuWeb_Sep3, Me.mnuWeb_MCXMarginFile, Me.mnuWeb_NCDEXMarginFile, Me.mnuWeb_Sep2, Me.mnuWeb_PayOnline})
    Me.mnuWebLinks.Name = "mnuWebLinks"
    Me.mnuWebLinks.Size = New System.Drawing.Size(73, 20)
    Me.mnuWebLinks.Text = "Web &Links"
    Me.mnuWebLinks.Visible = False
    '
    'mnuWeb_NSE
    '
    Me.mnuWeb_NSE.Name = "mnuWeb_NSE"
    Me.mnuWeb_NSE.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_NSE.Text = "&National Stock Exchange India"
    '
    'mnuWeb_BSE
    '
    Me.mnuWeb_BSE.Name = "mnuWeb_BSE"
    Me.mnuWeb_BSE.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_BSE.Text = "Bombay Stock &Exchange India"
    '
    'mnuWeb_ICEX
    '
    Me.mnuWeb_ICEX.Name = "mnuWeb_ICEX"
    Me.mnuWeb_ICEX.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_ICEX.Text = "&Indian Commodity Exchange"
    '
    'mnuWeb_MCX
    '
    Me.mnuWeb_MCX.Name = "mnuWeb_MCX"
    Me.mnuWeb_MCX.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_MCX.Text = "Multi Commodity Exchange of India Limited"
    '
    'mnuWeb_NCDEX
    '
    Me.mnuWeb_NCDEX.Name = "mnuWeb_NCDEX"
    Me.mnuWeb_NCDEX.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_NCDEX.Text = "National Commodity && Derivative Exchange Ltd"
    '
    'mnuWeb_UCX
    '
    Me.mnuWeb_UCX.Name = "mnuWeb_UCX"
    Me.mnuWeb_UCX.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_UCX.Text = "Universal Commodity Exchange"
    '
    'mnuWeb_PM
    '
    Me.mnuWeb_PM.Name = "mnuWeb_PM"
    Me.mnuWeb_PM.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_PM.Text = "IPSTA - India Pepper && Spice Trade Association"
    '
    'mnuWeb_SEBI
    '
    Me.mnuWeb_SEBI.Name = "mnuWeb_SEBI"
    Me.mnuWeb_SEBI.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_SEBI.Text = "&Securities Exchange Board of India"
    '
    'mnuWeb_FMC
    '
    Me.mnuWeb_FMC.Name = "mnuWeb_FMC"
    Me.mnuWeb_FMC.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_FMC.Text = "FMC"
    '
    'mnuWeb_Grievance
    '
    Me.mnuWeb_Grievance.Name = "mnuWeb_Grievance"
    Me.mnuWeb_Grievance.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_Grievance.Text = "Grievance Link"
    '
    'mnuWeb_Sep1
    '
    Me.mnuWeb_Sep1.Name = "mnuWeb_Sep1"
    Me.mnuWeb_Sep1.Size = New System.Drawing.Size(324, 6)
    '
    'mnuWeb_Broker
    '
    Me.mnuWeb_Broker.Name = "mnuWeb_Broker"
    Me.mnuWeb_Broker.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_Broker.Text = "Shares and Stocks"
    '
    'mnuWeb_BrokerBkOff
    '
    Me.mnuWeb_BrokerBkOff.Name = "mnuWeb_BrokerBkOff"
    Me.mnuWeb_BrokerBkOff.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_BrokerBkOff.Text = "&Back Office"
    '
    'mnuWeb_Sep3
    '
    Me.mnuWeb_Sep3.Name = "mnuWeb_Sep3"
    Me.mnuWeb_Sep3.Size = New System.Drawing.Size(324, 6)
    '
    'mnuWeb_MCXMarginFile
    '
    Me.mnuWeb_MCXMarginFile.Name = "mnuWeb_MCXMarginFile"
    Me.mnuWeb_MCXMarginFile.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_MCXMarginFile.Text = "MCX Margin File"
    '
    'mnuWeb_NCDEXMarginFile
    '
    Me.mnuWeb_NCDEXMarginFile.Name = "mnuWeb_NCDEXMarginFile"
    Me.mnuWeb_NCDEXMarginFile.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_NCDEXMarginFile.Text = "NCDEX Margin File"
    '
    'mnuWeb_Sep2
    '
    Me.mnuWeb_Sep2.Name = "mnuWeb_Sep2"
    Me.mnuWeb_Sep2.Size = New System.Drawing.Size(324, 6)
    '
    'mnuWeb_PayOnline
    '
    Me.mnuWeb_PayOnline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFundsPayin, Me.mnuFundsPayout})
    Me.mnuWeb_PayOnline.Name = "mnuWeb_PayOnline"
    Me.mnuWeb_PayOnline.Size = New System.Drawing.Size(327, 22)
    Me.mnuWeb_PayOnline.Text = "Fund Management"
    '
    'mnuFundsPayin
    '
    Me.mnuFundsPayin.Name = "mnuFundsPayin"
    Me.mnuFundsPayin.Size = New System.Drawing.Size(146, 22)
    Me.mnuFundsPayin.Text = "Funds Payin"
    '
    'mnuFundsPayout
    '
    Me.mnuFundsPayout.Name = "mnuFundsPayout"
    Me.mnuFundsPayout.Size = New System.Drawing.Size(146, 22)
    Me.mnuFundsPayout.Text = "Funds Payout"
    '
    'mnuMasters
    '
    Me.mnuMasters.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMst_Clients, Me.mnuMst_Branches, Me.mnuMst_Scrips, Me.ToolStripMenuItem6, Me.mnuMst_MgnMatrix})
    Me.mnuMasters.Name = "mnuMasters"
    Me.mnuMasters.Size = New System.Drawing.Size(60, 20)
    Me.mnuMasters.Text = "&Masters"
    Me.mnuMasters.Visible = False
    '
    'mnuMst_Clients
    '
    Me.mnuMst_Clients.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMst_AllClients, Me.mnuMst1_Sep1, Me.mnuMst_AddNewClient, Me.mnuMst_ModifyClient, Me.mnuMst1_Sep2, Me.mnuMst_BulkNew, Me.mnuMst_BulkExp, Me.mnuMst1_Sep3, Me.mnuMst_ResetLimit, Me.mnuMst_CltScrpBlk, Me.mnuMst_CltGrpBlk, Me.mnuMst_ExchConnIPs})
    Me.mnuMst_Clients.Name = "mnuMst_Clients"
    Me.mnuMst_Clients.Size = New System.Drawing.Size(161, 22)
    Me.mnuMst_Clients.Text = "&Clients"
    '
    'mnuMst_AllClients
    '
    Me.mnuMst_AllClients.Name = "mnuMst_AllClients"
    Me.mnuMst_AllClients.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_AllClients.Text = "&All Clients "
    '
    'mnuMst1_Sep1
    '
    Me.mnuMst1_Sep1.Name = "mnuMst1_Sep1"
    Me.mnuMst1_Sep1.Size = New System.Drawing.Size(262, 6)
    '
    'mnuMst_AddNewClient
    '
    Me.mnuMst_AddNewClient.Name = "mnuMst_AddNewClient"
    Me.mnuMst_AddNewClient.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_AddNewClient.Text = "Add &New Client"
    '
    'mnuMst_ModifyClient
    '
    Me.mnuMst_ModifyClient.Name = "mnuMst_ModifyClient"
    Me.mnuMst_ModifyClient.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_ModifyClient.Text = "&Modify Client Details"
    '
    'mnuMst1_Sep2
    '
    Me.mnuMst1_Sep2.Name = "mnuMst1_Sep2"
    Me.mnuMst1_Sep2.Size = New System.Drawing.Size(262, 6)
    '
    'mnuMst_BulkNew
    '
    Me.mnuMst_BulkNew.Name = "mnuMst_BulkNew"
    Me.mnuMst_BulkNew.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_BulkNew.Text = "&Bulk Upload New Clients"
    Me.mnuMst_BulkNew.Visible = False
    '
    'mnuMst_BulkExp
    '
    Me.mnuMst_BulkExp.Name = "mnuMst_BulkExp"
    Me.mnuMst_BulkExp.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_BulkExp.Text = "Bulk Upload &Expiry Dates"
    Me.mnuMst_BulkExp.Visible = False
    '
    'mnuMst1_Sep3
    '
    Me.mnuMst1_Sep3.Name = "mnuMst1_Sep3"
    Me.mnuMst1_Sep3.Size = New System.Drawing.Size(262, 6)
    Me.mnuMst1_Sep3.Visible = False
    '
    'mnuMst_ResetLimit
    '
    Me.mnuMst_ResetLimit.Name = "mnuMst_ResetLimit"
    Me.mnuMst_ResetLimit.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_ResetLimit.Text = "Reset &Limits"
    '
    'mnuMst_CltScrpBlk
    '
    Me.mnuMst_CltScrpBlk.Name = "mnuMst_CltScrpBlk"
    Me.mnuMst_CltScrpBlk.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_CltScrpBlk.Text = "Client Scrip/Contract-wise Blocking "
    Me.mnuMst_CltScrpBlk.Visible = False
    '
    'mnuMst_CltGrpBlk
    '
    Me.mnuMst_CltGrpBlk.Name = "mnuMst_CltGrpBlk"
    Me.mnuMst_CltGrpBlk.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_CltGrpBlk.Text = "Client Groupwise Blocking"
    Me.mnuMst_CltGrpBlk.Visible = False
    '
    'mnuMst_ExchConnIPs
    '
    Me.mnuMst_ExchConnIPs.Name = "mnuMst_ExchConnIPs"
    Me.mnuMst_ExchConnIPs.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_ExchConnIPs.Text = "ExchConnIPs"
    '
    'mnuMst_Branches
    '
    Me.mnuMst_Branches.Name = "mnuMst_Branches"
    Me.mnuMst_Branches.Size = New System.Drawing.Size(161, 22)
    Me.mnuMst_Branches.Text = "&Branches"
    Me.mnuMst_Branches.Visible = False
    '
    'mnuMst_Scrips
    '
    Me.mnuMst_Scrips.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMst_ScripList, Me.mnuMst2_Sep1, Me.mnuMst_BulkScripCat, Me.mnuMst_RBI, Me.mnuMst_NRI, Me.mnuScripCategoryMgn})
    Me.mnuMst_Scrips.Name = "mnuMst_Scrips"
    Me.mnuMst_Scrips.Size = New System.Drawing.Size(161, 22)
    Me.mnuMst_Scrips.Text = "&Scrips/Contracts"
    Me.mnuMst_Scrips.Visible = False
    '
    'mnuMst_ScripList
    '
    Me.mnuMst_ScripList.Name = "mnuMst_ScripList"
    Me.mnuMst_ScripList.Size = New System.Drawing.Size(219, 22)
    Me.mnuMst_ScripList.Text = "Scrip/Contract &List"
    '
    'mnuMst2_Sep1
    '
    Me.mnuMst2_Sep1.Name = "mnuMst2_Sep1"
    Me.mnuMst2_Sep1.Size = New System.Drawing.Size(216, 6)
    '
    'mnuMst_BulkScripCat
    '
    Me.mnuMst_BulkScripCat.Name = "mnuMst_BulkScripCat"
    Me.mnuMst_BulkScripCat.Size = New System.Drawing.Size(219, 22)
    Me.mnuMst_BulkScripCat.Text = "Bulk Upload Scrip &Category"
    '
    'mnuMst_RBI
    '
    Me.mnuMst_RBI.Enabled = False
    Me.mnuMst_RBI.Name = "mnuMst_RBI"
    Me.mnuMst_RBI.Size = New System.Drawing.Size(219, 22)
    Me.mnuMst_RBI.Text = "Upload &RBI Restricted List"
    Me.mnuMst_RBI.Visible = False
    '
    'mnuMst_NRI
    '
    Me.mnuMst_NRI.Enabled = False
    Me.mnuMst_NRI.Name = "mnuMst_NRI"
    Me.mnuMst_NRI.Size = New System.Drawing.Size(219, 22)
    Me.mnuMst_NRI.Text = "Upload Allowed for &NRI List"
    Me.mnuMst_NRI.Visible = False
    '
    'mnuScripCategoryMgn
    '
    Me.mnuScripCategoryMgn.Name = "mnuScripCategoryMgn"
    Me.mnuScripCategoryMgn.Size = New System.Drawing.Size(219, 22)
    Me.mnuScripCategoryMgn.Text = "Scrip Category Margin"
    '
    'ToolStripMenuItem6
    '
    Me.ToolStripMenuItem6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMst_ClDealer, Me.mnuMst_ClBranch, Me.ToolStripSeparator6, Me.mnuMst_BulkClDealer, Me.mnuMst_BulkClBranch})
    Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
    Me.ToolStripMenuItem6.Size = New System.Drawing.Size(161, 22)
    Me.ToolStripMenuItem6.Text = "Mapping"
    Me.ToolStripMenuItem6.Visible = False
    '
    'mnuMst_ClDealer
    '
    Me.mnuMst_ClDealer.Name = "mnuMst_ClDealer"
    Me.mnuMst_ClDealer.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_ClDealer.Text = "Client-Dealer Mapping"
    '
    'mnuMst_ClBranch
    '
    Me.mnuMst_ClBranch.Name = "mnuMst_ClBranch"
    Me.mnuMst_ClBranch.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_ClBranch.Text = "Client-Branch Mapping"
    '
    'ToolStripSeparator6
    '
    Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
    Me.ToolStripSeparator6.Size = New System.Drawing.Size(262, 6)
    '
    'mnuMst_BulkClDealer
    '
    Me.mnuMst_BulkClDealer.Name = "mnuMst_BulkClDealer"
    Me.mnuMst_BulkClDealer.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_BulkClDealer.Text = "Bulk Upload Client-Dealer Mapping"
    '
    'mnuMst_BulkClBranch
    '
    Me.mnuMst_BulkClBranch.Name = "mnuMst_BulkClBranch"
    Me.mnuMst_BulkClBranch.Size = New System.Drawing.Size(265, 22)
    Me.mnuMst_BulkClBranch.Text = "Bulk Upload Client-Branch Mapping"
    '
    'mnuMst_MgnMatrix
    '
    Me.mnuMst_MgnMatrix.Enabled = False
    Me.mnuMst_MgnMatrix.Name = "mnuMst_MgnMatrix"
    Me.mnuMst_MgnMatrix.Size = New System.Drawing.Size(161, 22)
    Me.mnuMst_MgnMatrix.Text = "&Margin Matrix"
    Me.mnuMst_MgnMatrix.Visible = False
    '
    'mnuAdmin
    '
    Me.mnuAdmin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdminScripLevel, Me.mnuAdminClientLevel, Me.mnuAdminLogs, Me.ToolStripSeparator2, Me.mnuAdminBrokerLevel, Me.mnuResetLimit, Me.mnuBadOrds, Me.mnuAdhoc})
    Me.mnuAdmin.Name = "mnuAdmin"
    Me.mnuAdmin.Size = New System.Drawing.Size(55, 20)
    Me.mnuAdmin.Text = "&Admin"
    '
    'mnuAdminScripLevel
    '
    Me.mnuAdminScripLevel.Name = "mnuAdminScripLevel"
    Me.mnuAdminScripLevel.Size = New System.Drawing.Size(180, 22)
    Me.mnuAdminScripLevel.Text = "&Scrip Level"
    Me.mnuAdminScripLevel.Visible = False
    '
    'mnuAdminClientLevel
    '
    Me.mnuAdminClientLevel.Name = "mnuAdminClientLevel"
    Me.mnuAdminClientLevel.Size = New System.Drawing.Size(180, 22)
    Me.mnuAdminClientLevel.Text = "&Client Level"
    Me.mnuAdminClientLevel.Visible = False
    '
    'mnuAdminLogs
    '
    Me.mnuAdminLogs.Name = "mnuAdminLogs"
    Me.mnuAdminLogs.Size = New System.Drawing.Size(180, 22)
    Me.mnuAdminLogs.Text = "Logs"
    Me.mnuAdminLogs.Visible = False
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    Me.ToolStripSeparator2.Size = New System.Drawing.Size(177, 6)
    Me.ToolStripSeparator2.Visible = False
    '
    'mnuAdminBrokerLevel
    '
    Me.mnuAdminBrokerLevel.Name = "mnuAdminBrokerLevel"
    Me.mnuAdminBrokerLevel.Size = New System.Drawing.Size(180, 22)
    Me.mnuAdminBrokerLevel.Text = "Broker Level"
    Me.mnuAdminBrokerLevel.Visible = False
    '
    'mnuResetLimit
    '
    Me.mnuResetLimit.Name = "mnuResetLimit"
    Me.mnuResetLimit.Size = New System.Drawing.Size(180, 22)
    Me.mnuResetLimit.Text = "Reset Limits"
    Me.mnuResetLimit.Visible = False
    '
    'mnuBadOrds
    '
    Me.mnuBadOrds.Name = "mnuBadOrds"
    Me.mnuBadOrds.Size = New System.Drawing.Size(180, 22)
    Me.mnuBadOrds.Text = "Bad Orders"
    '
    'mnuAdhoc
    '
    Me.mnuAdhoc.Name = "mnuAdhoc"
    Me.mnuAdhoc.Size = New System.Drawing.Size(180, 22)
    Me.mnuAdhoc.Text = "Upload Adhoc Limit"
    '
    'mnuLogs
    '
    Me.mnuLogs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLogs_ClientRelated, Me.mnuLogs_BranchRelated, Me.mnuLogs_ScripRelated, Me.mnuClLogs_MappingRelated, Me.mnuLogs_MgnMatrix, Me.ToolStripSeparator3})
    Me.mnuLogs.Name = "mnuLogs"
    Me.mnuLogs.Size = New System.Drawing.Size(44, 20)
    Me.mnuLogs.Text = "&Logs"
    Me.mnuLogs.Visible = False
    '
    'mnuLogs_ClientRelated
    '
    Me.mnuLogs_ClientRelated.Name = "mnuLogs_ClientRelated"
    Me.mnuLogs_ClientRelated.Size = New System.Drawing.Size(215, 22)
    Me.mnuLogs_ClientRelated.Text = "Client related"
    '
    'mnuLogs_BranchRelated
    '
    Me.mnuLogs_BranchRelated.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BranchCreationModificationToolStripMenuItem, Me.BranchBulkUploadToolStripMenuItem})
    Me.mnuLogs_BranchRelated.Name = "mnuLogs_BranchRelated"
    Me.mnuLogs_BranchRelated.Size = New System.Drawing.Size(215, 22)
    Me.mnuLogs_BranchRelated.Text = "&Branch related"
    Me.mnuLogs_BranchRelated.Visible = False
    '
    'BranchCreationModificationToolStripMenuItem
    '
    Me.BranchCreationModificationToolStripMenuItem.Name = "BranchCreationModificationToolStripMenuItem"
    Me.BranchCreationModificationToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
    Me.BranchCreationModificationToolStripMenuItem.Text = "Branch Creation/ Modification"
    '
    'BranchBulkUploadToolStripMenuItem
    '
    Me.BranchBulkUploadToolStripMenuItem.Name = "BranchBulkUploadToolStripMenuItem"
    Me.BranchBulkUploadToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
    Me.BranchBulkUploadToolStripMenuItem.Text = "Branch Bulk Upload"
    '
    'mnuLogs_ScripRelated
    '
    Me.mnuLogs_ScripRelated.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScripBulkUploadToolStripMenuItem, Me.T2TUploadToolStripMenuItem, Me.RBIRestrictedListUploadToolStripMenuItem, Me.NRIPermittedListUploadToolStripMenuItem})
    Me.mnuLogs_ScripRelated.Name = "mnuLogs_ScripRelated"
    Me.mnuLogs_ScripRelated.Size = New System.Drawing.Size(215, 22)
    Me.mnuLogs_ScripRelated.Text = "&Scrip related"
    Me.mnuLogs_ScripRelated.Visible = False
    '
    'ScripBulkUploadToolStripMenuItem
    '
    Me.ScripBulkUploadToolStripMenuItem.Name = "ScripBulkUploadToolStripMenuItem"
    Me.ScripBulkUploadToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
    Me.ScripBulkUploadToolStripMenuItem.Text = "Category Changes"
    '
    'T2TUploadToolStripMenuItem
    '
    Me.T2TUploadToolStripMenuItem.Name = "T2TUploadToolStripMenuItem"
    Me.T2TUploadToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
    Me.T2TUploadToolStripMenuItem.Text = "T2T Upload"
    '
    'RBIRestrictedListUploadToolStripMenuItem
    '
    Me.RBIRestrictedListUploadToolStripMenuItem.Name = "RBIRestrictedListUploadToolStripMenuItem"
    Me.RBIRestrictedListUploadToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
    Me.RBIRestrictedListUploadToolStripMenuItem.Text = "RBI Restricted List Upload"
    '
    'NRIPermittedListUploadToolStripMenuItem
    '
    Me.NRIPermittedListUploadToolStripMenuItem.Name = "NRIPermittedListUploadToolStripMenuItem"
    Me.NRIPermittedListUploadToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
    Me.NRIPermittedListUploadToolStripMenuItem.Text = "NRI Permitted List Upload"
    '
    'mnuClLogs_MappingRelated
    '
    Me.mnuClLogs_MappingRelated.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BranchDealerMappingToolStripMenuItem, Me.BracToolStripMenuItem})
    Me.mnuClLogs_MappingRelated.Name = "mnuClLogs_MappingRelated"
    Me.mnuClLogs_MappingRelated.Size = New System.Drawing.Size(215, 22)
    Me.mnuClLogs_MappingRelated.Text = "Mapping related"
    Me.mnuClLogs_MappingRelated.Visible = False
    '
    'BranchDealerMappingToolStripMenuItem
    '
    Me.BranchDealerMappingToolStripMenuItem.Name = "BranchDealerMappingToolStripMenuItem"
    Me.BranchDealerMappingToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
    Me.BranchDealerMappingToolStripMenuItem.Text = "Client-Dealer Mapping"
    '
    'BracToolStripMenuItem
    '
    Me.BracToolStripMenuItem.Name = "BracToolStripMenuItem"
    Me.BracToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
    Me.BracToolStripMenuItem.Text = "Client-Branch Mapping"
    '
    'mnuLogs_MgnMatrix
    '
    Me.mnuLogs_MgnMatrix.Name = "mnuLogs_MgnMatrix"
    Me.mnuLogs_MgnMatrix.Size = New System.Drawing.Size(215, 22)
    Me.mnuLogs_MgnMatrix.Text = "&Margin Matrix Change Log"
    Me.mnuLogs_MgnMatrix.Visible = False
    '
    'ToolStripSeparator3
    '
    Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
    Me.ToolStripSeparator3.Size = New System.Drawing.Size(212, 6)
    '
    'mnuViews
    '
    Me.mnuViews.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWindows_Cascade, Me.mnuWindows_TileVertical, Me.mnuWindows_TileHorizontal, Me.mnuWindows_CloseAll, Me.mnuWindows_MinimizeAll, Me.mnuWindows_RestoreAll})
    Me.mnuViews.Name = "mnuViews"
    Me.mnuViews.Size = New System.Drawing.Size(68, 20)
    Me.mnuViews.Text = "&Windows"
    Me.mnuViews.Visible = False
    '
    'mnuWindows_Cascade
    '
    Me.mnuWindows_Cascade.Name = "mnuWindows_Cascade"
    Me.mnuWindows_Cascade.Size = New System.Drawing.Size(174, 22)
    Me.mnuWindows_Cascade.Text = "&Cascade"
    '
    'mnuWindows_TileVertical
    '
    Me.mnuWindows_TileVertical.Name = "mnuWindows_TileVertical"
    Me.mnuWindows_TileVertical.Size = New System.Drawing.Size(174, 22)
    Me.mnuWindows_TileVertical.Text = "Arrange &Vertical"
    '
    'mnuWindows_TileHorizontal
    '
    Me.mnuWindows_TileHorizontal.Name = "mnuWindows_TileHorizontal"
    Me.mnuWindows_TileHorizontal.Size = New System.Drawing.Size(174, 22)
    Me.mnuWindows_TileHorizontal.Text = "Arrange &Horizontal"
    '
    'mnuWindows_CloseAll
    '
    Me.mnuWindows_CloseAll.Name = "mnuWindows_CloseAll"
    Me.mnuWindows_CloseAll.Size = New System.Drawing.Size(174, 22)
    Me.mnuWindows_CloseAll.Text = "C&lose All"
    '
    'mnuWindows_MinimizeAll
    '
    Me.mnuWindows_MinimizeAll.Name = "mnuWindows_MinimizeAll"
    Me.mnuWindows_MinimizeAll.Size = New System.Drawing.Size(174, 22)
    Me.mnuWindows_MinimizeAll.Text = "&Minimize All"
    '
    'mnuWindows_RestoreAll
    '
    Me.mnuWindows_RestoreAll.Enabled = False
    Me.mnuWindows_RestoreAll.Name = "mnuWindows_RestoreAll"
    Me.mnuWindows_RestoreAll.Size = New System.Drawing.Size(174, 22)
    Me.mnuWindows_RestoreAll.Text = "&Restore All"
    '
    'tstTime
    '
    Me.tstTime.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.tstTime.BackColor = System.Drawing.Color.WhiteSmoke
    Me.tstTime.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.tstTime.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tstTime.Name = "tstTime"
    Me.tstTime.ReadOnly = True
    Me.tstTime.Size = New System.Drawing.Size(60, 20)
    Me.tstTime.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'tstPkts
    '
    Me.tstPkts.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.tstPkts.BackColor = System.Drawing.Color.WhiteSmoke
    Me.tstPkts.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.tstPkts.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tstPkts.Name = "tstPkts"
    Me.tstPkts.ReadOnly = True
    Me.tstPkts.Size = New System.Drawing.Size(88, 20)
    Me.tstPkts.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'mnuRCStatus
    '
    Me.mnuRCStatus.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.mnuRCStatus.AutoSize = False
    Me.mnuRCStatus.AutoToolTip = True
    Me.mnuRCStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.mnuRCStatus.DoubleClickEnabled = True
    Me.mnuRCStatus.Name = "mnuRCStatus"
    Me.mnuRCStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.mnuRCStatus.Size = New System.Drawing.Size(17, 17)
    Me.mnuRCStatus.Text = "Interactive Server"
    '
    'mnuBCStatus
    '
    Me.mnuBCStatus.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.mnuBCStatus.AutoSize = False
    Me.mnuBCStatus.AutoToolTip = True
    Me.mnuBCStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.mnuBCStatus.DoubleClickEnabled = True
    Me.mnuBCStatus.Name = "mnuBCStatus"
    Me.mnuBCStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.mnuBCStatus.Size = New System.Drawing.Size(17, 17)
    Me.mnuBCStatus.Text = "Broadcast Server"
    '
    'tstMgnMtr
    '
    Me.tstMgnMtr.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.tstMgnMtr.AutoSize = False
    Me.tstMgnMtr.BackColor = System.Drawing.Color.OrangeRed
    Me.tstMgnMtr.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.tstMgnMtr.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tstMgnMtr.Name = "tstMgnMtr"
    Me.tstMgnMtr.ReadOnly = True
    Me.tstMgnMtr.Size = New System.Drawing.Size(102, 10)
    Me.tstMgnMtr.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.tstMgnMtr.Visible = False
    '
    'mnuDummy
    '
    Me.mnuDummy.Name = "mnuDummy"
    Me.mnuDummy.Size = New System.Drawing.Size(62, 20)
    Me.mnuDummy.Text = "Dummy"
    Me.mnuDummy.Visible = False
    '
    'mnuHelp
    '
    Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_TTHelp, Me.mnuHelp_AboutUs, Me.mnuHelp_Keys, Me.VersionDetailsToolStripMenuItem})
    Me.mnuHelp.Name = "mnuHelp"
    Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
    Me.mnuHelp.Text = "&Help"
    '
    'mnuHelp_TTHelp
    '
    Me.mnuHelp_TTHelp.Name = "mnuHelp_TTHelp"
    Me.mnuHelp_TTHelp.Size = New System.Drawing.Size(175, 22)
    Me.mnuHelp_TTHelp.Text = "RenreRio FO Help"
    '
    'mnuHelp_AboutUs
    '
    Me.mnuHelp_AboutUs.Name = "mnuHelp_AboutUs"
    Me.mnuHelp_AboutUs.Size = New System.Drawing.Size(175, 22)
    Me.mnuHelp_AboutUs.Text = "About Us"
    '
    'mnuHelp_Keys
    '
    Me.mnuHelp_Keys.Name = "mnuHelp_Keys"
    Me.mnuHelp_Keys.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
    Me.mnuHelp_Keys.Size = New System.Drawing.Size(175, 22)
    Me.mnuHelp_Keys.Text = "&Keys"
    '
    'VersionDetailsToolStripMenuItem
    '
    Me.VersionDetailsToolStripMenuItem.Name = "VersionDetailsToolStripMenuItem"
    Me.VersionDetailsToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
    Me.VersionDetailsToolStripMenuItem.Text = "Version Details"
    '
    'NewWindowToolStripMenuItem
    '
    Me.NewWindowToolStripMenuItem.Name = "NewWindowToolStripMenuItem"
    Me.NewWindowToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
    Me.NewWindowToolStripMenuItem.Text = "&New Window"
    '
    'CascadeToolStripMenuItem
    '
    Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
    Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
    Me.CascadeToolStripMenuItem.Text = "&Cascade"
    '
    'TileVerticalToolStripMenuItem
    '
    Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
    Me.TileVerticalToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
    Me.TileVerticalToolStripMenuItem.Text = "Tile &Vertical"
    '
    'TileHorizontalToolStripMenuItem
    '
    Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
    Me.TileHorizontalToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
    Me.TileHorizontalToolStripMenuItem.Text = "Tile &Horizontal"
    '
    'CloseAllToolStripMenuItem
    '
    Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
    Me.CloseAllToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
    Me.CloseAllToolStripMenuItem.Text = "C&lose All"
    '
    'ArrangeIconsToolStripMenuItem
    '
    Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
    Me.ArrangeIconsToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
    Me.ArrangeIconsToolStripMenuItem.Text = "&Arrange Icons"
    '
    'lblLoginMessages
    '
    Me.lblLoginMessages.BackColor = System.Drawing.Color.Transparent
    Me.lblLoginMessages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLoginMessages.ForeColor = System.Drawing.Color.Black
    Me.lblLoginMessages.Location = New System.Drawing.Point(-1, 3)
    Me.lblLoginMessages.Name = "lblLoginMessages"
    Me.lblLoginMessages.Size = New System.Drawing.Size(696, 20)
    Me.lblLoginMessages.TabIndex = 30
    '
    'pnlMsgBox
    '
    Me.pnlMsgBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.pnlMsgBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.pnlMsgBox.Controls.Add(Me.lblLoginMessages)
    Me.pnlMsgBox.Location = New System.Drawing.Point(154, 548)
    Me.pnlMsgBox.Name = "pnlMsgBox"
    Me.pnlMsgBox.Size = New System.Drawing.Size(696, 21)
    Me.pnlMsgBox.TabIndex = 33
    Me.pnlMsgBox.Visible = False
    '
    'tsbSep1
    '
    Me.tsbSep1.Name = "tsbSep1"
    Me.tsbSep1.Size = New System.Drawing.Size(21, 6)
    '
    'tsbSep2
    '
    Me.tsbSep2.Name = "tsbSep2"
    Me.tsbSep2.Size = New System.Drawing.Size(21, 6)
    '
    'tsbSep3
    '
    Me.tsbSep3.Name = "tsbSep3"
    Me.tsbSep3.Size = New System.Drawing.Size(21, 6)
    '
    'tsbSep4
    '
    Me.tsbSep4.Name = "tsbSep4"
    Me.tsbSep4.Size = New System.Drawing.Size(21, 6)
    '
    'lblNeutrino
    '
    Me.lblNeutrino.BackColor = System.Drawing.Color.LightSteelBlue
    Me.lblNeutrino.Dock = System.Windows.Forms.DockStyle.Top
    Me.lblNeutrino.Location = New System.Drawing.Point(0, 24)
    Me.lblNeutrino.Name = "lblNeutrino"
    Me.lblNeutrino.Size = New System.Drawing.Size(1215, 1)
    Me.lblNeutrino.TabIndex = 48
    '
    'tlsNeutrino
    '
    Me.tlsNeutrino.BackColor = System.Drawing.Color.Azure
    Me.tlsNeutrino.Dock = System.Windows.Forms.DockStyle.Left
    Me.tlsNeutrino.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.tlsNeutrino.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLogin, Me.tsbLogout, Me.tsbExit, Me.tsbSep1, Me.tsbMarketWatch, Me.tsbMktActRep, Me.tsbSnapQuote, Me.tsbMktAlerts, Me.tsbBuy, Me.tsbSell, Me.tsbSep2, Me.tsbOrderBook, Me.tsbTradeBook, Me.tsbNetPosition, Me.tsbMargin, Me.tsbSep3, Me.tsbConfMsgs, Me.tsbExchMsgs, Me.tsbSep4, Me.tsbHelp, Me.ToolStripSeparator1, Me.NCStatus, Me.NDStatus, Me.BCStatus, Me.BDStatus, Me.MMStatus, Me.NMStatus, Me.IMStatus, Me.AMStatus, Me.NUStatus, Me.MUStatus, Me.NSELStatus, Me.NCMEStatus, Me.PMStatus, Me.UCXStatus})
    Me.tlsNeutrino.Location = New System.Drawing.Point(0, 50)
    Me.tlsNeutrino.Name = "tlsNeutrino"
    Me.tlsNeutrino.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    Me.tlsNeutrino.Size = New System.Drawing.Size(32, 651)
    Me.tlsNeutrino.TabIndex = 40
    Me.tlsNeutrino.Visible = False
    '
    'tsbLogin
    '
    Me.tsbLogin.AccessibleName = "mnuFile_login"
    Me.tsbLogin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbLogin.Image = CType(resources.GetObject("tsbLogin.Image"), System.Drawing.Image)
    Me.tsbLogin.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbLogin.Name = "tsbLogin"
    Me.tsbLogin.Size = New System.Drawing.Size(21, 20)
    Me.tsbLogin.Text = "Login"
    '
    'tsbLogout
    '
    Me.tsbLogout.AccessibleName = "mnuFile_LogOut"
    Me.tsbLogout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbLogout.Image = CType(resources.GetObject("tsbLogout.Image"), System.Drawing.Image)
    Me.tsbLogout.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbLogout.Name = "tsbLogout"
    Me.tsbLogout.Size = New System.Drawing.Size(21, 20)
    Me.tsbLogout.Text = "ToolStripButton1"
    Me.tsbLogout.ToolTipText = "Logout"
    '
    'tsbExit
    '
    Me.tsbExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbExit.Image = CType(resources.GetObject("tsbExit.Image"), System.Drawing.Image)
    Me.tsbExit.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbExit.Name = "tsbExit"
    Me.tsbExit.Size = New System.Drawing.Size(21, 20)
    Me.tsbExit.Text = "ToolStripButton3"
    Me.tsbExit.ToolTipText = "Exit Application"
    '
    'tsbMarketWatch
    '
    Me.tsbMarketWatch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbMarketWatch.Image = CType(resources.GetObject("tsbMarketWatch.Image"), System.Drawing.Image)
    Me.tsbMarketWatch.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbMarketWatch.Name = "tsbMarketWatch"
    Me.tsbMarketWatch.Size = New System.Drawing.Size(21, 20)
    Me.tsbMarketWatch.Text = "ToolStripButton4"
    Me.tsbMarketWatch.ToolTipText = "Market Watch"
    '
    'tsbMktActRep
    '
    Me.tsbMktActRep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbMktActRep.Image = CType(resources.GetObject("tsbMktActRep.Image"), System.Drawing.Image)
    Me.tsbMktActRep.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbMktActRep.Name = "tsbMktActRep"
    Me.tsbMktActRep.Size = New System.Drawing.Size(21, 20)
    Me.tsbMktActRep.Text = "ToolStripButton5"
    Me.tsbMktActRep.ToolTipText = "Market Activity"
    '
    'tsbSnapQuote
    '
    Me.tsbSnapQuote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbSnapQuote.Image = CType(resources.GetObject("tsbSnapQuote.Image"), System.Drawing.Image)
    Me.tsbSnapQuote.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbSnapQuote.Name = "tsbSnapQuote"
    Me.tsbSnapQuote.Size = New System.Drawing.Size(21, 20)
    Me.tsbSnapQuote.Text = "ToolStripButton6"
    Me.tsbSnapQuote.ToolTipText = "Snap Quote"
    '
    'tsbMktAlerts
    '
    Me.tsbMktAlerts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbMktAlerts.Image = CType(resources.GetObject("tsbMktAlerts.Image"), System.Drawing.Image)
    Me.tsbMktAlerts.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbMktAlerts.Name = "tsbMktAlerts"
    Me.tsbMktAlerts.Size = New System.Drawing.Size(21, 20)
    Me.tsbMktAlerts.Text = "ToolStripButton7"
    Me.tsbMktAlerts.ToolTipText = "Market Alerts"
    '
    'tsbBuy
    '
    Me.tsbBuy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbBuy.Image = CType(resources.GetObject("tsbBuy.Image"), System.Drawing.Image)
    Me.tsbBuy.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbBuy.Name = "tsbBuy"
    Me.tsbBuy.Size = New System.Drawing.Size(21, 20)
    Me.tsbBuy.Text = "ToolStripButton8"
    Me.tsbBuy.ToolTipText = "Buy"
    '
    'tsbSell
    '
    Me.tsbSell.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbSell.Image = CType(resources.GetObject("tsbSell.Image"), System.Drawing.Image)
    Me.tsbSell.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbSell.Name = "tsbSell"
    Me.tsbSell.Size = New System.Drawing.Size(21, 20)
    Me.tsbSell.Text = "ToolStripButton9"
    Me.tsbSell.ToolTipText = "Sell"
    '
    'tsbOrderBook
    '
    Me.tsbOrderBook.BackColor = System.Drawing.Color.Azure
    Me.tsbOrderBook.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbOrderBook.Image = CType(resources.GetObject("tsbOrderBook.Image"), System.Drawing.Image)
    Me.tsbOrderBook.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbOrderBook.Name = "tsbOrderBook"
    Me.tsbOrderBook.Size = New System.Drawing.Size(21, 20)
    Me.tsbOrderBook.Text = "ToolStripButton11"
    Me.tsbOrderBook.ToolTipText = "Order Book"
    '
    'tsbTradeBook
    '
    Me.tsbTradeBook.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbTradeBook.Image = CType(resources.GetObject("tsbTradeBook.Image"), System.Drawing.Image)
    Me.tsbTradeBook.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbTradeBook.Name = "tsbTradeBook"
    Me.tsbTradeBook.Size = New System.Drawing.Size(21, 20)
    Me.tsbTradeBook.Text = "ToolStripButton12"
    Me.tsbTradeBook.ToolTipText = "Trade Book"
    '
    'tsbNetPosition
    '
    Me.tsbNetPosition.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbNetPosition.Image = CType(resources.GetObject("tsbNetPosition.Image"), System.Drawing.Image)
    Me.tsbNetPosition.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbNetPosition.Name = "tsbNetPosition"
    Me.tsbNetPosition.Size = New System.Drawing.Size(21, 20)
    Me.tsbNetPosition.Text = "ToolStripButton13"
    Me.tsbNetPosition.ToolTipText = "Net Position"
    '
    'tsbMargin
    '
    Me.tsbMargin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbMargin.Image = CType(resources.GetObject("tsbMargin.Image"), System.Drawing.Image)
    Me.tsbMargin.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbMargin.Name = "tsbMargin"
    Me.tsbMargin.Size = New System.Drawing.Size(21, 20)
    Me.tsbMargin.Text = "ToolStripButton14"
    Me.tsbMargin.ToolTipText = "Margin Statement"
    '
    'tsbConfMsgs
    '
    Me.tsbConfMsgs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbConfMsgs.Image = CType(resources.GetObject("tsbConfMsgs.Image"), System.Drawing.Image)
    Me.tsbConfMsgs.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbConfMsgs.Name = "tsbConfMsgs"
    Me.tsbConfMsgs.Size = New System.Drawing.Size(21, 20)
    Me.tsbConfMsgs.Text = "ToolStripButton15"
    Me.tsbConfMsgs.ToolTipText = "Confirmation Messages"
    '
    'tsbExchMsgs
    '
    Me.tsbExchMsgs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbExchMsgs.Image = CType(resources.GetObject("tsbExchMsgs.Image"), System.Drawing.Image)
    Me.tsbExchMsgs.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbExchMsgs.Name = "tsbExchMsgs"
    Me.tsbExchMsgs.Size = New System.Drawing.Size(21, 20)
    Me.tsbExchMsgs.Text = "ToolStripButton16"
    Me.tsbExchMsgs.ToolTipText = "Exchange Messages"
    '
    'tsbHelp
    '
    Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
    Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbHelp.Name = "tsbHelp"
    Me.tsbHelp.Size = New System.Drawing.Size(21, 20)
    Me.tsbHelp.Text = "ToolStripButton17"
    Me.tsbHelp.ToolTipText = "Help"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(21, 6)
    '
    'NCStatus
    '
    Me.NCStatus.AutoSize = False
    Me.NCStatus.AutoToolTip = True
    Me.NCStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.NCStatus.DoubleClickEnabled = True
    Me.NCStatus.Name = "NCStatus"
    Me.NCStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.NCStatus.Size = New System.Drawing.Size(17, 17)
    Me.NCStatus.Text = "Interactive Server"
    '
    'NDStatus
    '
    Me.NDStatus.AutoSize = False
    Me.NDStatus.AutoToolTip = True
    Me.NDStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.NDStatus.DoubleClickEnabled = True
    Me.NDStatus.Name = "NDStatus"
    Me.NDStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.NDStatus.Size = New System.Drawing.Size(17, 17)
    Me.NDStatus.Text = "Interactive Server"
    '
    'BCStatus
    '
    Me.BCStatus.AutoSize = False
    Me.BCStatus.AutoToolTip = True
    Me.BCStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.BCStatus.DoubleClickEnabled = True
    Me.BCStatus.Name = "BCStatus"
    Me.BCStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.BCStatus.Size = New System.Drawing.Size(17, 17)
    Me.BCStatus.Text = "Interactive Server"
    '
    'BDStatus
    '
    Me.BDStatus.AutoSize = False
    Me.BDStatus.AutoToolTip = True
    Me.BDStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.BDStatus.DoubleClickEnabled = True
    Me.BDStatus.Name = "BDStatus"
    Me.BDStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.BDStatus.Size = New System.Drawing.Size(17, 17)
    Me.BDStatus.Text = "Interactive Server"
    '
    'MMStatus
    '
    Me.MMStatus.AutoSize = False
    Me.MMStatus.AutoToolTip = True
    Me.MMStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.MMStatus.DoubleClickEnabled = True
    Me.MMStatus.Name = "MMStatus"
    Me.MMStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.MMStatus.Size = New System.Drawing.Size(17, 17)
    Me.MMStatus.Text = "Interactive Server"
    '
    'NMStatus
    '
    Me.NMStatus.AutoSize = False
    Me.NMStatus.AutoToolTip = True
    Me.NMStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.NMStatus.DoubleClickEnabled = True
    Me.NMStatus.Name = "NMStatus"
    Me.NMStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.NMStatus.Size = New System.Drawing.Size(17, 17)
    Me.NMStatus.Text = "Interactive Server"
    '
    'IMStatus
    '
    Me.IMStatus.AutoSize = False
    Me.IMStatus.AutoToolTip = True
    Me.IMStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.IMStatus.DoubleClickEnabled = True
    Me.IMStatus.Name = "IMStatus"
    Me.IMStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.IMStatus.Size = New System.Drawing.Size(17, 17)
    Me.IMStatus.Text = "Interactive Server"
    '
    'AMStatus
    '
    Me.AMStatus.AutoSize = False
    Me.AMStatus.AutoToolTip = True
    Me.AMStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.AMStatus.DoubleClickEnabled = True
    Me.AMStatus.Name = "AMStatus"
    Me.AMStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.AMStatus.Size = New System.Drawing.Size(17, 17)
    Me.AMStatus.Text = "Interactive Server"
    '
    'NUStatus
    '
    Me.NUStatus.AutoSize = False
    Me.NUStatus.AutoToolTip = True
    Me.NUStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.NUStatus.DoubleClickEnabled = True
    Me.NUStatus.Name = "NUStatus"
    Me.NUStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.NUStatus.Size = New System.Drawing.Size(17, 17)
    Me.NUStatus.Text = "Interactive Server"
    '
    'MUStatus
    '
    Me.MUStatus.AutoSize = False
    Me.MUStatus.AutoToolTip = True
    Me.MUStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.MUStatus.DoubleClickEnabled = True
    Me.MUStatus.Name = "MUStatus"
    Me.MUStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.MUStatus.Size = New System.Drawing.Size(17, 17)
    Me.MUStatus.Text = "Interactive Server"
    '
    'NSELStatus
    '
    Me.NSELStatus.AutoSize = False
    Me.NSELStatus.AutoToolTip = True
    Me.NSELStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.NSELStatus.DoubleClickEnabled = True
    Me.NSELStatus.Name = "NSELStatus"
    Me.NSELStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.NSELStatus.Size = New System.Drawing.Size(17, 17)
    Me.NSELStatus.Text = "Interactive Server"
    '
    'NCMEStatus
    '
    Me.NCMEStatus.AutoSize = False
    Me.NCMEStatus.AutoToolTip = True
    Me.NCMEStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.NCMEStatus.DoubleClickEnabled = True
    Me.NCMEStatus.Name = "NCMEStatus"
    Me.NCMEStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.NCMEStatus.Size = New System.Drawing.Size(17, 17)
    Me.NCMEStatus.Text = "Interactive Server"
    '
    'PMStatus
    '
    Me.PMStatus.AutoSize = False
    Me.PMStatus.AutoToolTip = True
    Me.PMStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.PMStatus.DoubleClickEnabled = True
    Me.PMStatus.Name = "PMStatus"
    Me.PMStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.PMStatus.Size = New System.Drawing.Size(17, 22)
    Me.PMStatus.Text = "Interactive Server"
    '
    'UCXStatus
    '
    Me.UCXStatus.AutoSize = False
    Me.UCXStatus.AutoToolTip = True
    Me.UCXStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.UCXStatus.DoubleClickEnabled = True
    Me.UCXStatus.Name = "UCXStatus"
    Me.UCXStatus.Padding = New System.Windows.Forms.Padding(0)
    Me.UCXStatus.Size = New System.Drawing.Size(17, 22)
    Me.UCXStatus.Text = "Interactive Server"
    '
    'cmsToolStrip
    '
    Me.cmsToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuIndices, Me.cmnuIndicesSettings})
    Me.cmsToolStrip.Name = "cmsToolStrip"
    Me.cmsToolStrip.Size = New System.Drawing.Size(117, 48)
    '
    'cmnuIndices
    '
    Me.cmnuIndices.Name = "cmnuIndices"
    Me.cmnuIndices.Size = New System.Drawing.Size(116, 22)
    Me.cmnuIndices.Text = "Indices"
    '
    'cmnuIndicesSettings
    '
    Me.cmnuIndicesSettings.Name = "cmnuIndicesSettings"
    Me.cmnuIndicesSettings.Size = New System.Drawing.Size(116, 22)
    Me.cmnuIndicesSettings.Text = "Settings"
    '
    'tabMessages
    '
    Me.tabMessages.Alignment = System.Windows.Forms.TabAlignment.Bottom
    Me.tabMessages.Controls.Add(Me.tabConfMsgs)
    Me.tabMessages.Controls.Add(Me.tabExchMsgs)
    Me.tabMessages.Controls.Add(Me.tabSysMsgs)
    Me.tabMessages.Controls.Add(Me.tabDisclaimer)
    Me.tabMessages.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tabMessages.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
    Me.tabMessages.HotTrack = True
    Me.tabMessages.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.tabMessages.ItemSize = New System.Drawing.Size(74, 18)
    Me.tabMessages.Location = New System.Drawing.Point(0, 0)
    Me.tabMessages.Margin = New System.Windows.Forms.Padding(0)
    Me.tabMessages.Multiline = True
    Me.tabMessages.Name = "tabMessages"
    Me.tabMessages.Padding = New System.Drawing.Point(0, 0)
    Me.tabMessages.SelectedIndex = 0
    Me.tabMessages.Size = New System.Drawing.Size(688, 100)
    Me.tabMessages.TabIndex = 42
    Me.tabMessages.Visible = False
    '
    'tabConfMsgs
    '
    Me.tabConfMsgs.BackColor = System.Drawing.Color.Black
    Me.tabConfMsgs.Controls.Add(Me.cfgConfMsgs)
    Me.tabConfMsgs.ForeColor = System.Drawing.Color.Gainsboro
    Me.tabConfMsgs.Location = New System.Drawing.Point(4, 4)
    Me.tabConfMsgs.Margin = New System.Windows.Forms.Padding(0)
    Me.tabConfMsgs.Name = "tabConfMsgs"
    Me.tabConfMsgs.Size = New System.Drawing.Size(680, 74)
    Me.tabConfMsgs.TabIndex = 0
    Me.tabConfMsgs.Text = "Confirmation Message"
    Me.tabConfMsgs.UseVisualStyleBackColor = True
    '
    'cfgConfMsgs
    '
    Me.cfgConfMsgs.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
    Me.cfgConfMsgs.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
    Me.cfgConfMsgs.ColumnInfo = "10,1,0,0,0,90,Columns:"
    Me.cfgConfMsgs.Dock = System.Windows.Forms.DockStyle.Fill
    Me.cfgConfMsgs.Location = New System.Drawing.Point(0, 0)
    Me.cfgConfMsgs.Name = "cfgConfMsgs"
    Me.cfgConfMsgs.Rows.Count = 2
    Me.cfgConfMsgs.Rows.DefaultSize = 18
    Me.cfgConfMsgs.Size = New System.Drawing.Size(680, 74)
    Me.cfgConfMsgs.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgConfMsgs.Styles"))
    Me.cfgConfMsgs.TabIndex = 0
    '
    'tabExchMsgs
    '
    Me.tabExchMsgs.BackColor = System.Drawing.Color.Black
    Me.tabExchMsgs.Controls.Add(Me.tpgTabExchMsgs)
    Me.tabExchMsgs.ForeColor = System.Drawing.Color.Gainsboro
    Me.tabExchMsgs.Location = New System.Drawing.Point(4, 4)
    Me.tabExchMsgs.Margin = New System.Windows.Forms.Padding(0)
    Me.tabExchMsgs.Name = "tabExchMsgs"
    Me.tabExchMsgs.Size = New System.Drawing.Size(680, 74)
    Me.tabExchMsgs.TabIndex = 1
    Me.tabExchMsgs.Text = "Exch Messages"
    Me.tabExchMsgs.UseVisualStyleBackColor = True
    '
    'tpgTabExchMsgs
    '
    Me.tpgTabExchMsgs.Alignment = System.Windows.Forms.TabAlignment.Left
    Me.tpgTabExchMsgs.Controls.Add(Me.tpgNSEMsgs)
    Me.tpgTabExchMsgs.Controls.Add(Me.tpgBSEMsgs)
    Me.tpgTabExchMsgs.Controls.Add(Me.tpgOthExchMsgs)
    Me.tpgTabExchMsgs.Controls.Add(Me.tpgICEXMsgs)
    Me.tpgTabExchMsgs.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tpgTabExchMsgs.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
    Me.tpgTabExchMsgs.ItemSize = New System.Drawing.Size(16, 60)
    Me.tpgTabExchMsgs.Location = New System.Drawing.Point(0, 0)
    Me.tpgTabExchMsgs.Margin = New System.Windows.Forms.Padding(0)
    Me.tpgTabExchMsgs.Multiline = True
    Me.tpgTabExchMsgs.Name = "tpgTabExchMsgs"
    Me.tpgTabExchMsgs.SelectedIndex = 0
    Me.tpgTabExchMsgs.Size = New System.Drawing.Size(680, 74)
    Me.tpgTabExchMsgs.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
    Me.tpgTabExchMsgs.TabIndex = 31
    '
    'tpgNSEMsgs
    '
    Me.tpgNSEMsgs.Controls.Add(Me.rtbNSEMsgs)
    Me.tpgNSEMsgs.Location = New System.Drawing.Point(64, 4)
    Me.tpgNSEMsgs.Name = "tpgNSEMsgs"
    Me.tpgNSEMsgs.Padding = New System.Windows.Forms.Padding(3)
    Me.tpgNSEMsgs.Size = New System.Drawing.Size(612, 66)
    Me.tpgNSEMsgs.TabIndex = 0
    Me.tpgNSEMsgs.Text = "NSE"
    Me.tpgNSEMsgs.UseVisualStyleBackColor = True
    '
    'rtbNSEMsgs
    '
    Me.rtbNSEMsgs.BackColor = System.Drawing.Color.Black
    Me.rtbNSEMsgs.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.rtbNSEMsgs.Dock = System.Windows.Forms.DockStyle.Fill
    Me.rtbNSEMsgs.ForeColor = System.Drawing.Color.White
    Me.rtbNSEMsgs.Location = New System.Drawing.Point(3, 3)
    Me.rtbNSEMsgs.Margin = New System.Windows.Forms.Padding(0)
    Me.rtbNSEMsgs.Name = "rtbNSEMsgs"
    Me.rtbNSEMsgs.ReadOnly = True
    Me.rtbNSEMsgs.Size = New System.Drawing.Size(606, 60)
    Me.rtbNSEMsgs.TabIndex = 30
    Me.rtbNSEMsgs.Text = ""
    Me.rtbNSEMsgs.WordWrap = False
    '
    'tpgBSEMsgs
    '
    Me.tpgBSEMsgs.Controls.Add(Me.rtbBSEMsgs)
    Me.tpgBSEMsgs.Location = New System.Drawing.Point(64, 4)
    Me.tpgBSEMsgs.Name = "tpgBSEMsgs"
    Me.tpgBSEMsgs.Padding = New System.Windows.Forms.Padding(3)
    Me.tpgBSEMsgs.Size = New System.Drawing.Size(612, 66)
    Me.tpgBSEMsgs.TabIndex = 1
    Me.tpgBSEMsgs.Text = "BSE"
    Me.tpgBSEMsgs.UseVisualStyleBackColor = True
    '
    'rtbBSEMsgs
    '
    Me.rtbBSEMsgs.BackColor = System.Drawing.Color.Black
    Me.rtbBSEMsgs.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.rtbBSEMsgs.Dock = System.Windows.Forms.DockStyle.Fill
    Me.rtbBSEMsgs.ForeColor = System.Drawing.Color.White
    Me.rtbBSEMsgs.Location = New System.Drawing.Point(3, 3)
    Me.rtbBSEMsgs.Margin = New System.Windows.Forms.Padding(0)
    Me.rtbBSEMsgs.Name = "rtbBSEMsgs"
    Me.rtbBSEMsgs.ReadOnly = True
    Me.rtbBSEMsgs.Size = New System.Drawing.Size(606, 60)
    Me.rtbBSEMsgs.TabIndex = 31
    Me.rtbBSEMsgs.Text = ""
    Me.rtbBSEMsgs.WordWrap = False
    '
    'tpgOthExchMsgs
    '
    Me.tpgOthExchMsgs.Controls.Add(Me.rtbOthExchMsgs)
    Me.tpgOthExchMsgs.Location = New System.Drawing.Point(64, 4)
    Me.tpgOthExchMsgs.Name = "tpgOthExchMsgs"
    Me.tpgOthExchMsgs.Padding = New System.Windows.Forms.Padding(3)
    Me.tpgOthExchMsgs.Size = New System.Drawing.Size(612, 66)
    Me.tpgOthExchMsgs.TabIndex = 2
    Me.tpgOthExchMsgs.Text = "Other"
    Me.tpgOthExchMsgs.UseVisualStyleBackColor = True
    '
    'rtbOthExchMsgs
    '
    Me.rtbOthExchMsgs.BackColor = System.Drawing.Color.Black
    Me.rtbOthExchMsgs.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.rtbOthExchMsgs.Dock = System.Windows.Forms.DockStyle.Fill
    Me.rtbOthExchMsgs.ForeColor = System.Drawing.Color.White
    Me.rtbOthExchMsgs.Location = New System.Drawing.Point(3, 3)
    Me.rtbOthExchMsgs.Margin = New System.Windows.Forms.Padding(0)
    Me.rtbOthExchMsgs.Name = "rtbOthExchMsgs"
    Me.rtbOthExchMsgs.ReadOnly = True
    Me.rtbOthExchMsgs.Size = New System.Drawing.Size(606, 60)
    Me.rtbOthExchMsgs.TabIndex = 31
    Me.rtbOthExchMsgs.Text = ""
    Me.rtbOthExchMsgs.WordWrap = False
    '
    'tpgICEXMsgs
    '
    Me.tpgICEXMsgs.Location = New System.Drawing.Point(64, 4)
    Me.tpgICEXMsgs.Name = "tpgICEXMsgs"
    Me.tpgICEXMsgs.Size = New System.Drawing.Size(612, 66)
    Me.tpgICEXMsgs.TabIndex = 3
    Me.tpgICEXMsgs.Text = "ICEX"
    Me.tpgICEXMsgs.UseVisualStyleBackColor = True
    '
    'tabSysMsgs
    '
    Me.tabSysMsgs.BackColor = System.Drawing.Color.Black
    Me.tabSysMsgs.Controls.Add(Me.rtbSysMsgs)
    Me.tabSysMsgs.ForeColor = System.Drawing.Color.Gainsboro
    Me.tabSysMsgs.Location = New System.Drawing.Point(4, 4)
    Me.tabSysMsgs.Margin = New System.Windows.Forms.Padding(0)
    Me.tabSysMsgs.Name = "tabSysMsgs"
    Me.tabSysMsgs.Size = New System.Drawing.Size(680, 74)
    Me.tabSysMsgs.TabIndex = 3
    Me.tabSysMsgs.Text = "Sys Messages"
    Me.tabSysMsgs.UseVisualStyleBackColor = True
    '
    'rtbSysMsgs
    '
    Me.rtbSysMsgs.BackColor = System.Drawing.Color.Black
    Me.rtbSysMsgs.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.rtbSysMsgs.Dock = System.Windows.Forms.DockStyle.Fill
    Me.rtbSysMsgs.ForeColor = System.Drawing.Color.White
    Me.rtbSysMsgs.Location = New System.Drawing.Point(0, 0)
    Me.rtbSysMsgs.Name = "rtbSysMsgs"
    Me.rtbSysMsgs.ReadOnly = True
    Me.rtbSysMsgs.Size = New System.Drawing.Size(680, 74)
    Me.rtbSysMsgs.TabIndex = 31
    Me.rtbSysMsgs.Text = ""
    Me.rtbSysMsgs.WordWrap = False
    '
    'tabDisclaimer
    '
    Me.tabDisclaimer.Controls.Add(Me.txtDisclaimer)
    Me.tabDisclaimer.Location = New System.Drawing.Point(4, 4)
    Me.tabDisclaimer.Name = "tabDisclaimer"
    Me.tabDisclaimer.Size = New System.Drawing.Size(680, 74)
    Me.tabDisclaimer.TabIndex = 4
    Me.tabDisclaimer.Text = "Disclaimer"
    Me.tabDisclaimer.UseVisualStyleBackColor = True
    '
    'txtDisclaimer
    '
    Me.txtDisclaimer.BackColor = System.Drawing.Color.Black
    Me.txtDisclaimer.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txtDisclaimer.ForeColor = System.Drawing.Color.Silver
    Me.txtDisclaimer.Location = New System.Drawing.Point(0, 0)
    Me.txtDisclaimer.Multiline = True
    Me.txtDisclaimer.Name = "txtDisclaimer"
    Me.txtDisclaimer.ReadOnly = True
    Me.txtDisclaimer.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtDisclaimer.Size = New System.Drawing.Size(680, 74)
    Me.txtDisclaimer.TabIndex = 1
    Me.txtDisclaimer.Text = resources.GetString("txtDisclaimer.Text")
    '
    'pnlToolTip
    '
    Me.pnlToolTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlToolTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.pnlToolTip.Controls.Add(Me.lblToolTip)
    Me.pnlToolTip.Location = New System.Drawing.Point(1095, 23)
    Me.pnlToolTip.Name = "pnlToolTip"
    Me.pnlToolTip.Size = New System.Drawing.Size(97, 13)
    Me.pnlToolTip.TabIndex = 44
    Me.pnlToolTip.Visible = False
    '
    'lblToolTip
    '
    Me.lblToolTip.AutoSize = True
    Me.lblToolTip.Location = New System.Drawing.Point(0, 0)
    Me.lblToolTip.Name = "lblToolTip"
    Me.lblToolTip.Size = New System.Drawing.Size(0, 13)
    Me.lblToolTip.TabIndex = 0
    Me.lblToolTip.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'pnlProgBar
    '
    Me.pnlProgBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.pnlProgBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.pnlProgBar.Controls.Add(Me.pgb)
    Me.pnlProgBar.Location = New System.Drawing.Point(237, 530)
    Me.pnlProgBar.Name = "pnlProgBar"
    Me.pnlProgBar.Size = New System.Drawing.Size(500, 12)
    Me.pnlProgBar.TabIndex = 33
    Me.pnlProgBar.Visible = False
    '
    'pgb
    '
    Me.pgb.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pgb.Location = New System.Drawing.Point(0, 0)
    Me.pgb.Name = "pgb"
    Me.pgb.Size = New System.Drawing.Size(498, 10)
    Me.pgb.TabIndex = 34
    '
    'tabResearch
    '
    Me.tabResearch.Alignment = System.Windows.Forms.TabAlignment.Right
    Me.tabResearch.Controls.Add(Me.tpgResearch)
    Me.tabResearch.Controls.Add(Me.tpgNews)
    Me.tabResearch.Controls.Add(Me.tpgLiveCalls)
    Me.tabResearch.Dock = System.Windows.Forms.DockStyle.Right
    Me.tabResearch.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
    Me.tabResearch.HotTrack = True
    Me.tabResearch.Location = New System.Drawing.Point(1004, 50)
    Me.tabResearch.Multiline = True
    Me.tabResearch.Name = "tabResearch"
    Me.tabResearch.SelectedIndex = 0
    Me.tabResearch.Size = New System.Drawing.Size(211, 545)
    Me.tabResearch.TabIndex = 0
    Me.tabResearch.Visible = False
    '
    'tpgResearch
    '
    Me.tpgResearch.Controls.Add(Me.wbPgResearch)
    Me.tpgResearch.Location = New System.Drawing.Point(4, 4)
    Me.tpgResearch.Name = "tpgResearch"
    Me.tpgResearch.Padding = New System.Windows.Forms.Padding(3)
    Me.tpgResearch.Size = New System.Drawing.Size(183, 537)
    Me.tpgResearch.TabIndex = 0
    Me.tpgResearch.Text = "RESEARCH"
    Me.tpgResearch.UseVisualStyleBackColor = True
    '
    'wbPgResearch
    '
    Me.wbPgResearch.CausesValidation = False
    Me.wbPgResearch.Dock = System.Windows.Forms.DockStyle.Fill
    Me.wbPgResearch.Location = New System.Drawing.Point(3, 3)
    Me.wbPgResearch.MinimumSize = New System.Drawing.Size(20, 20)
    Me.wbPgResearch.Name = "wbPgResearch"
    Me.wbPgResearch.Size = New System.Drawing.Size(177, 531)
    Me.wbPgResearch.TabIndex = 2
    '
    'tpgNews
    '
    Me.tpgNews.Controls.Add(Me.wbPgNews)
    Me.tpgNews.Location = New System.Drawing.Point(4, 4)
    Me.tpgNews.Name = "tpgNews"
    Me.tpgNews.Padding = New System.Windows.Forms.Padding(3)
    Me.tpgNews.Size = New System.Drawing.Size(183, 537)
    Me.tpgNews.TabIndex = 1
    Me.tpgNews.Text = "NEWS"
    Me.tpgNews.UseVisualStyleBackColor = True
    '
    'wbPgNews
    '
    Me.wbPgNews.CausesValidation = False
    Me.wbPgNews.Dock = System.Windows.Forms.DockStyle.Fill
    Me.wbPgNews.Location = New System.Drawing.Point(3, 3)
    Me.wbPgNews.MinimumSize = New System.Drawing.Size(20, 20)
    Me.wbPgNews.Name = "wbPgNews"
    Me.wbPgNews.Size = New System.Drawing.Size(177, 531)
    Me.wbPgNews.TabIndex = 3
    '
    'tpgLiveCalls
    '
    Me.tpgLiveCalls.Controls.Add(Me.cfgLiveCalls)
    Me.tpgLiveCalls.Location = New System.Drawing.Point(4, 4)
    Me.tpgLiveCalls.Name = "tpgLiveCalls"
    Me.tpgLiveCalls.Size = New System.Drawing.Size(183, 537)
    Me.tpgLiveCalls.TabIndex = 2
    Me.tpgLiveCalls.Text = "LIVECALLS"
    Me.tpgLiveCalls.UseVisualStyleBackColor = True
    '
    'cfgLiveCalls
    '
    Me.cfgLiveCalls.AllowEditing = False
    Me.cfgLiveCalls.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Rows
    Me.cfgLiveCalls.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
    Me.cfgLiveCalls.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
    Me.cfgLiveCalls.ColumnInfo = "10,1,0,0,0,90,Columns:"
    Me.cfgLiveCalls.Dock = System.Windows.Forms.DockStyle.Fill
    Me.cfgLiveCalls.ExtendLastCol = True
    Me.cfgLiveCalls.Location = New System.Drawing.Point(0, 0)
    Me.cfgLiveCalls.Name = "cfgLiveCalls"
    Me.cfgLiveCalls.Rows.Count = 2
    Me.cfgLiveCalls.Rows.DefaultSize = 18
    Me.cfgLiveCalls.Rows.Fixed = 0
    Me.cfgLiveCalls.Size = New System.Drawing.Size(183, 537)
    Me.cfgLiveCalls.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgLiveCalls.Styles"))
    Me.cfgLiveCalls.TabIndex = 1
    '
    'Splitter1
    '
    Me.Splitter1.BackColor = System.Drawing.Color.LightGray
    Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Splitter1.Cursor = System.Windows.Forms.Cursors.HSplit
    Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Splitter1.Location = New System.Drawing.Point(0, 595)
    Me.Splitter1.Name = "Splitter1"
    Me.Splitter1.Size = New System.Drawing.Size(1215, 6)
    Me.Splitter1.TabIndex = 52
    Me.Splitter1.TabStop = False
    Me.Splitter1.Visible = False
    '
    'cmnuMsgs
    '
    Me.cmnuMsgs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAllMsgs})
    Me.cmnuMsgs.Name = "cmnuMsgs"
    Me.cmnuMsgs.Size = New System.Drawing.Size(143, 26)
    Me.cmnuMsgs.Text = "Show messages for "
    '
    'mnuAllMsgs
    '
    Me.mnuAllMsgs.Name = "mnuAllMsgs"
    Me.mnuAllMsgs.Size = New System.Drawing.Size(142, 22)
    Me.mnuAllMsgs.Text = "All messages"
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.PictureBox4)
    Me.Panel1.Controls.Add(Me.PictureBox3)
    Me.Panel1.Controls.Add(Me.PictureBox2)
    Me.Panel1.Controls.Add(Me.PictureBox1)
    Me.Panel1.Location = New System.Drawing.Point(415, 112)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(129, 33)
    Me.Panel1.TabIndex = 54
    Me.Panel1.Visible = False
    '
    'PictureBox4
    '
    Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.PictureBox4.Image = My.Resources.Resources.ICO_4
    Me.PictureBox4.Location = New System.Drawing.Point(96, 0)
    Me.PictureBox4.Name = "PictureBox4"
    Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
    Me.PictureBox4.TabIndex = 3
    Me.PictureBox4.TabStop = False
    '
    'PictureBox3
    '
    Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.PictureBox3.Image = My.Resources.Resources.ICO_3
    Me.PictureBox3.Location = New System.Drawing.Point(64, 0)
    Me.PictureBox3.Name = "PictureBox3"
    Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
    Me.PictureBox3.TabIndex = 4
    Me.PictureBox3.TabStop = False
    '
    'PictureBox2
    '
    Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.PictureBox2.Image = My.Resources.Resources.ICO_2
    Me.PictureBox2.Location = New System.Drawing.Point(32, 0)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
    Me.PictureBox2.TabIndex = 1
    Me.PictureBox2.TabStop = False
    '
    'PictureBox1
    '
    Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.PictureBox1.Image = My.Resources.Resources.ICO_1
    Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
    Me.PictureBox1.TabIndex = 2
    Me.PictureBox1.TabStop = False
    '
    'tlsIndices
    '
    Me.tlsIndices.BackColor = System.Drawing.Color.Azure
    Me.tlsIndices.ContextMenuStrip = Me.cmsToolStrip
    Me.tlsIndices.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.tlsIndices.Location = New System.Drawing.Point(0, 25)
    Me.tlsIndices.Name = "tlsIndices"
    Me.tlsIndices.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    Me.tlsIndices.Size = New System.Drawing.Size(1215, 25)
    Me.tlsIndices.TabIndex = 56
    Me.tlsIndices.Text = "ToolStrip1"
    '
    'Splitter2
    '
    Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
    Me.Splitter2.Location = New System.Drawing.Point(1001, 50)
    Me.Splitter2.Name = "Splitter2"
    Me.Splitter2.Size = New System.Drawing.Size(3, 545)
    Me.Splitter2.TabIndex = 58
    Me.Splitter2.TabStop = False
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    Me.ToolStripMenuItem1.Size = New System.Drawing.Size(186, 6)
    '
    'mnuClRep_Payment
    '
    Me.mnuClRep_Payment.Name = "mnuClRep_Payment"
    Me.mnuClRep_Payment.Size = New System.Drawing.Size(189, 22)
    Me.mnuClRep_Payment.Text = "Payment"
    Me.mnuClRep_Payment.Visible = False
    '
    'mnuClRep_ClBankDetails
    '
    Me.mnuClRep_ClBankDetails.Name = "mnuClRep_ClBankDetails"
    Me.mnuClRep_ClBankDetails.Size = New System.Drawing.Size(189, 22)
    Me.mnuClRep_ClBankDetails.Text = "Client Bank Details"
    Me.mnuClRep_ClBankDetails.Visible = False
    '
    'HoMesagesToolStripMenuItem1
    '
    Me.HoMesagesToolStripMenuItem1.Name = "HoMesagesToolStripMenuItem1"
    Me.HoMesagesToolStripMenuItem1.Size = New System.Drawing.Size(189, 22)
    Me.HoMesagesToolStripMenuItem1.Text = "HO Messages"
    '
    'ToolStripMenuItem2
    '
    Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
    Me.ToolStripMenuItem2.Size = New System.Drawing.Size(237, 6)
    '
    'mnuTools_Options
    '
    Me.mnuTools_Options.Name = "mnuTools_Options"
    Me.mnuTools_Options.Size = New System.Drawing.Size(240, 22)
    Me.mnuTools_Options.Text = "&Options"
    '
    'SplitContainer1
    '
    Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.SplitContainer1.Location = New System.Drawing.Point(0, 601)
    Me.SplitContainer1.Name = "SplitContainer1"
    Me.SplitContainer1.Panel1.Controls.Add(Me.tabMessages)
    Me.SplitContainer1.Size = New System.Drawing.Size(1215, 100)
    Me.SplitContainer1.SplitterDistance = 688
    Me.SplitContainer1.TabIndex = 60
    '
    'pnlMgnMtrL
    '
    Me.pnlMgnMtrL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlMgnMtrL.Location = New System.Drawing.Point(927, 6)
    Me.pnlMgnMtrL.Name = "pnlMgnMtrL"
    Me.pnlMgnMtrL.Size = New System.Drawing.Size(50, 12)
    Me.pnlMgnMtrL.TabIndex = 62
    Me.pnlMgnMtrL.Visible = False
    '
    'pnlMgnMtrR
    '
    Me.pnlMgnMtrR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlMgnMtrR.Location = New System.Drawing.Point(977, 6)
    Me.pnlMgnMtrR.Name = "pnlMgnMtrR"
    Me.pnlMgnMtrR.Size = New System.Drawing.Size(50, 12)
    Me.pnlMgnMtrR.TabIndex = 62
    Me.pnlMgnMtrR.Visible = False
    '
    'Notif
    '
    Me.Notif.AutoHeight = True
    '
    'MDINeutrino
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Black
    Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
    Me.ClientSize = New System.Drawing.Size(1215, 701)
    Me.Controls.Add(Me.pnlMgnMtrR)
    Me.Controls.Add(Me.pnlMgnMtrL)
    Me.Controls.Add(Me.Splitter2)
    Me.Controls.Add(Me.tabResearch)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.Splitter1)
    Me.Controls.Add(Me.SplitContainer1)
    Me.Controls.Add(Me.pnlToolTip)
    Me.Controls.Add(Me.pnlProgBar)
    Me.Controls.Add(Me.pnlMsgBox)
    Me.Controls.Add(Me.tlsNeutrino)
    Me.Controls.Add(Me.tlsIndices)
    Me.Controls.Add(Me.lblNeutrino)
    Me.Controls.Add(Me.mnsNeutrino)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.IsMdiContainer = True
    Me.KeyPreview = True
    Me.MainMenuStrip = Me.mnsNeutrino
    Me.Name = "MDINeutrino"
    Me.Text = "s"
    Me.TransparencyKey = System.Drawing.Color.White
    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    Me.mnsNeutrino.ResumeLayout(False)
    Me.mnsNeutrino.PerformLayout()
    Me.pnlMsgBox.ResumeLayout(False)
    Me.tlsNeutrino.ResumeLayout(False)
    Me.tlsNeutrino.PerformLayout()
    Me.cmsToolStrip.ResumeLayout(False)
    Me.tabMessages.ResumeLayout(False)
    Me.tabConfMsgs.ResumeLayout(False)
    CType(Me.cfgConfMsgs, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabExchMsgs.ResumeLayout(False)
    Me.tpgTabExchMsgs.ResumeLayout(False)
    Me.tpgNSEMsgs.ResumeLayout(False)
    Me.tpgBSEMsgs.ResumeLayout(False)
    Me.tpgOthExchMsgs.ResumeLayout(False)
    Me.tabSysMsgs.ResumeLayout(False)
    Me.tabDisclaimer.ResumeLayout(False)
    Me.tabDisclaimer.PerformLayout()
    Me.pnlToolTip.ResumeLayout(False)
    Me.pnlToolTip.PerformLayout()
    Me.pnlProgBar.ResumeLayout(False)
    Me.tabResearch.ResumeLayout(False)
    Me.tpgResearch.ResumeLayout(False)
    Me.tpgNews.ResumeLayout(False)
    Me.tpgLiveCalls.ResumeLayout(False)
    CType(Me.cfgLiveCalls, System.ComponentModel.ISupportInitialize).EndInit()
    Me.cmnuMsgs.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer1.Panel1.ResumeLayout(False)
    Me.SplitContainer1.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
End Class
