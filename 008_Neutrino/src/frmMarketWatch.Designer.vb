Partial Class frmMarketWatch
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMarketWatch))
        Me.tlsAddScrip = New System.Windows.Forms.ToolStrip()
        Me.tscSegment = New System.Windows.Forms.ToolStripComboBox()
        Me.tscNSEScrips = New System.Windows.Forms.ToolStripComboBox()
        Me.tscBSEScrips = New System.Windows.Forms.ToolStripComboBox()
        Me.tscSeries = New System.Windows.Forms.ToolStripComboBox()
        Me.tscNMInstType = New System.Windows.Forms.ToolStripComboBox()
        Me.tscUnderlying = New System.Windows.Forms.ToolStripComboBox()
        Me.tscICEXUnderlying = New System.Windows.Forms.ToolStripComboBox()
        Me.tscInstType = New System.Windows.Forms.ToolStripComboBox()
        Me.tscExpiry = New System.Windows.Forms.ToolStripComboBox()
        Me.tscStrikePrice = New System.Windows.Forms.ToolStripComboBox()
        Me.tslCoName = New System.Windows.Forms.ToolStripLabel()
        Me.mnuMarketWatch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBuy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSell = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContractInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScripInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1a = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSaveStockList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadStockList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUndoSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowHideSSTL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2a = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuScrip_Lookup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrip_AddFNO = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCurrMonFut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrip_RemoveScrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrip_RemoveAllScrips = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrip_GetPriceInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuScrip_FutureChain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrip_OptionChain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTickList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTickQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert_Simple = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert_Order = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDDE2XL = New System.Windows.Forms.ToolStripMenuItem()
        Me.cfgMarketWatch = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlToolbar = New System.Windows.Forms.Panel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.picSpace = New System.Windows.Forms.PictureBox()
        Me.picRAF = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlsAddScrip.SuspendLayout()
        Me.mnuMarketWatch.SuspendLayout()
        CType(Me.cfgMarketWatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlToolbar.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRAF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.Dock = System.Windows.Forms.DockStyle.None
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice, Me.tslCoName})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(274, 28)
        Me.tlsAddScrip.TabIndex = 0
        Me.tlsAddScrip.Text = "ToolStrip1"
        '
        'tscSegment
        '
        Me.tscSegment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSegment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSegment.AutoSize = False
        Me.tscSegment.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscSegment.DropDownWidth = 110
        Me.tscSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSegment.Name = "tscSegment"
        Me.tscSegment.Size = New System.Drawing.Size(110, 23)
        '
        'tscNSEScrips
        '
        Me.tscNSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNSEScrips.AutoSize = False
        Me.tscNSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNSEScrips.Name = "tscNSEScrips"
        Me.tscNSEScrips.Size = New System.Drawing.Size(100, 23)
        Me.tscNSEScrips.Sorted = True
        Me.tscNSEScrips.Visible = False
        '
        'tscBSEScrips
        '
        Me.tscBSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscBSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscBSEScrips.AutoSize = False
        Me.tscBSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscBSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscBSEScrips.Name = "tscBSEScrips"
        Me.tscBSEScrips.Size = New System.Drawing.Size(100, 23)
        Me.tscBSEScrips.Sorted = True
        Me.tscBSEScrips.Visible = False
        '
        'tscSeries
        '
        Me.tscSeries.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSeries.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSeries.AutoSize = False
        Me.tscSeries.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSeries.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSeries.Name = "tscSeries"
        Me.tscSeries.Size = New System.Drawing.Size(45, 23)
        Me.tscSeries.Visible = False
        '
        'tscNMInstType
        '
        Me.tscNMInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNMInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNMInstType.AutoSize = False
        Me.tscNMInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNMInstType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNMInstType.Name = "tscNMInstType"
        Me.tscNMInstType.Size = New System.Drawing.Size(84, 23)
        Me.tscNMInstType.Visible = False
        '
        'tscUnderlying
        '
        Me.tscUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscUnderlying.AutoSize = False
        Me.tscUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscUnderlying.Name = "tscUnderlying"
        Me.tscUnderlying.Size = New System.Drawing.Size(121, 23)
        Me.tscUnderlying.Sorted = True
        Me.tscUnderlying.Visible = False
        '
        'tscICEXUnderlying
        '
        Me.tscICEXUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscICEXUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscICEXUnderlying.AutoSize = False
        Me.tscICEXUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscICEXUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscICEXUnderlying.Name = "tscICEXUnderlying"
        Me.tscICEXUnderlying.Size = New System.Drawing.Size(121, 23)
        Me.tscICEXUnderlying.Sorted = True
        Me.tscICEXUnderlying.Visible = False
        '
        'tscInstType
        '
        Me.tscInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscInstType.AutoSize = False
        Me.tscInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscInstType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscInstType.Name = "tscInstType"
        Me.tscInstType.Size = New System.Drawing.Size(84, 23)
        Me.tscInstType.Visible = False
        '
        'tscExpiry
        '
        Me.tscExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscExpiry.AutoSize = False
        Me.tscExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscExpiry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscExpiry.Name = "tscExpiry"
        Me.tscExpiry.Size = New System.Drawing.Size(84, 23)
        Me.tscExpiry.Visible = False
        '
        'tscStrikePrice
        '
        Me.tscStrikePrice.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscStrikePrice.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscStrikePrice.AutoSize = False
        Me.tscStrikePrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscStrikePrice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscStrikePrice.Name = "tscStrikePrice"
        Me.tscStrikePrice.Size = New System.Drawing.Size(84, 23)
        Me.tscStrikePrice.Visible = False
        '
        'tslCoName
        '
        Me.tslCoName.AutoSize = False
        Me.tslCoName.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslCoName.ForeColor = System.Drawing.Color.Black
        Me.tslCoName.Name = "tslCoName"
        Me.tslCoName.Size = New System.Drawing.Size(150, 25)
        Me.tslCoName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuMarketWatch
        '
        Me.mnuMarketWatch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSep0, Me.mnuBuy, Me.mnuSell, Me.mnuSep1, Me.mnuContractInfo, Me.mnuScripInfo, Me.mnuSep1a, Me.mnuSaveStockList, Me.mnuLoadStockList, Me.mnuSep2, Me.mnuUndoSort, Me.mnuShowHideSSTL, Me.mnuSep2a, Me.mnuScrip_Lookup, Me.mnuScrip_AddFNO, Me.mnuCurrMonFut, Me.mnuScrip_RemoveScrip, Me.mnuScrip_RemoveAllScrips, Me.mnuScrip_GetPriceInfo, Me.mnuSep3, Me.mnuScrip_FutureChain, Me.mnuScrip_OptionChain, Me.mnuSep4, Me.mnuTickList, Me.mnuSep5, Me.mnuTickQuery, Me.mnuMarketAlert, Me.mnuDDE2XL})
        Me.mnuMarketWatch.Name = "cmnuMarketWatch"
        Me.mnuMarketWatch.ShowCheckMargin = True
        Me.mnuMarketWatch.ShowImageMargin = False
        Me.mnuMarketWatch.Size = New System.Drawing.Size(310, 492)
        '
        'mnuSep0
        '
        Me.mnuSep0.Name = "mnuSep0"
        Me.mnuSep0.Size = New System.Drawing.Size(306, 6)
        '
        'mnuBuy
        '
        Me.mnuBuy.Name = "mnuBuy"
        Me.mnuBuy.Size = New System.Drawing.Size(309, 22)
        Me.mnuBuy.Text = "Buy       [F1/+]"
        '
        'mnuSell
        '
        Me.mnuSell.Name = "mnuSell"
        Me.mnuSell.Size = New System.Drawing.Size(309, 22)
        Me.mnuSell.Text = "Sell        [F2/-]"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(306, 6)
        '
        'mnuContractInfo
        '
        Me.mnuContractInfo.Name = "mnuContractInfo"
        Me.mnuContractInfo.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.mnuContractInfo.Size = New System.Drawing.Size(309, 22)
        Me.mnuContractInfo.Text = "Contract Info"
        '
        'mnuScripInfo
        '
        Me.mnuScripInfo.Name = "mnuScripInfo"
        Me.mnuScripInfo.Size = New System.Drawing.Size(309, 22)
        Me.mnuScripInfo.Text = "Scrip Info"
        '
        'mnuSep1a
        '
        Me.mnuSep1a.Name = "mnuSep1a"
        Me.mnuSep1a.Size = New System.Drawing.Size(306, 6)
        '
        'mnuSaveStockList
        '
        Me.mnuSaveStockList.Name = "mnuSaveStockList"
        Me.mnuSaveStockList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.mnuSaveStockList.Size = New System.Drawing.Size(309, 22)
        Me.mnuSaveStockList.Text = "Save StockList"
        '
        'mnuLoadStockList
        '
        Me.mnuLoadStockList.Name = "mnuLoadStockList"
        Me.mnuLoadStockList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuLoadStockList.Size = New System.Drawing.Size(309, 22)
        Me.mnuLoadStockList.Text = "Load Stocklist"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(306, 6)
        '
        'mnuUndoSort
        '
        Me.mnuUndoSort.Name = "mnuUndoSort"
        Me.mnuUndoSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndoSort.Size = New System.Drawing.Size(309, 22)
        Me.mnuUndoSort.Text = "Undo Sort"
        '
        'mnuShowHideSSTL
        '
        Me.mnuShowHideSSTL.Name = "mnuShowHideSSTL"
        Me.mnuShowHideSSTL.Size = New System.Drawing.Size(309, 22)
        Me.mnuShowHideSSTL.Text = "Hide Scrip Selection Toolbar"
        '
        'mnuSep2a
        '
        Me.mnuSep2a.Name = "mnuSep2a"
        Me.mnuSep2a.Size = New System.Drawing.Size(306, 6)
        '
        'mnuScrip_Lookup
        '
        Me.mnuScrip_Lookup.Name = "mnuScrip_Lookup"
        Me.mnuScrip_Lookup.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.mnuScrip_Lookup.Size = New System.Drawing.Size(309, 22)
        Me.mnuScrip_Lookup.Text = "Lookup Cash Scrip"
        '
        'mnuScrip_AddFNO
        '
        Me.mnuScrip_AddFNO.Name = "mnuScrip_AddFNO"
        Me.mnuScrip_AddFNO.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.mnuScrip_AddFNO.Size = New System.Drawing.Size(309, 22)
        Me.mnuScrip_AddFNO.Text = "Add F&&O Scrip"
        '
        'mnuCurrMonFut
        '
        Me.mnuCurrMonFut.Name = "mnuCurrMonFut"
        Me.mnuCurrMonFut.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuCurrMonFut.Size = New System.Drawing.Size(309, 22)
        Me.mnuCurrMonFut.Text = "Add All Current Month Futures"
        '
        'mnuScrip_RemoveScrip
        '
        Me.mnuScrip_RemoveScrip.Name = "mnuScrip_RemoveScrip"
        Me.mnuScrip_RemoveScrip.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuScrip_RemoveScrip.Size = New System.Drawing.Size(309, 22)
        Me.mnuScrip_RemoveScrip.Text = "Remove Scrip"
        '
        'mnuScrip_RemoveAllScrips
        '
        Me.mnuScrip_RemoveAllScrips.Name = "mnuScrip_RemoveAllScrips"
        Me.mnuScrip_RemoveAllScrips.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuScrip_RemoveAllScrips.Size = New System.Drawing.Size(309, 22)
        Me.mnuScrip_RemoveAllScrips.Text = "Remove All Scrips"
        '
        'mnuScrip_GetPriceInfo
        '
        Me.mnuScrip_GetPriceInfo.Name = "mnuScrip_GetPriceInfo"
        Me.mnuScrip_GetPriceInfo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuScrip_GetPriceInfo.Size = New System.Drawing.Size(309, 22)
        Me.mnuScrip_GetPriceInfo.Text = "Get Price Info"
        Me.mnuScrip_GetPriceInfo.Visible = False
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(306, 6)
        Me.mnuSep3.Visible = False
        '
        'mnuScrip_FutureChain
        '
        Me.mnuScrip_FutureChain.Name = "mnuScrip_FutureChain"
        Me.mnuScrip_FutureChain.Size = New System.Drawing.Size(309, 22)
        Me.mnuScrip_FutureChain.Text = "Future Chain"
        '
        'mnuScrip_OptionChain
        '
        Me.mnuScrip_OptionChain.Name = "mnuScrip_OptionChain"
        Me.mnuScrip_OptionChain.Size = New System.Drawing.Size(309, 22)
        Me.mnuScrip_OptionChain.Text = "Option Chain"
        '
        'mnuSep4
        '
        Me.mnuSep4.Name = "mnuSep4"
        Me.mnuSep4.Size = New System.Drawing.Size(306, 6)
        '
        'mnuTickList
        '
        Me.mnuTickList.Name = "mnuTickList"
        Me.mnuTickList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuTickList.Size = New System.Drawing.Size(309, 22)
        Me.mnuTickList.Text = "TickList"
        '
        'mnuSep5
        '
        Me.mnuSep5.Name = "mnuSep5"
        Me.mnuSep5.Size = New System.Drawing.Size(306, 6)
        '
        'mnuTickQuery
        '
        Me.mnuTickQuery.Name = "mnuTickQuery"
        Me.mnuTickQuery.Size = New System.Drawing.Size(309, 22)
        Me.mnuTickQuery.Text = "TickQuery"
        Me.mnuTickQuery.Visible = False
        '
        'mnuMarketAlert
        '
        Me.mnuMarketAlert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarketAlert_Simple, Me.mnuMarketAlert_Order})
        Me.mnuMarketAlert.Name = "mnuMarketAlert"
        Me.mnuMarketAlert.Size = New System.Drawing.Size(309, 22)
        Me.mnuMarketAlert.Text = "MarketAlert"
        '
        'mnuMarketAlert_Simple
        '
        Me.mnuMarketAlert_Simple.Name = "mnuMarketAlert_Simple"
        Me.mnuMarketAlert_Simple.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuMarketAlert_Simple.Size = New System.Drawing.Size(155, 22)
        Me.mnuMarketAlert_Simple.Text = "Simple"
        Me.mnuMarketAlert_Simple.Visible = False
        '
        'mnuMarketAlert_Order
        '
        Me.mnuMarketAlert_Order.Name = "mnuMarketAlert_Order"
        Me.mnuMarketAlert_Order.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuMarketAlert_Order.Size = New System.Drawing.Size(155, 22)
        Me.mnuMarketAlert_Order.Text = "Order"
        Me.mnuMarketAlert_Order.Visible = False
        '
        'mnuDDE2XL
        '
        Me.mnuDDE2XL.Name = "mnuDDE2XL"
        Me.mnuDDE2XL.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDDE2XL.Size = New System.Drawing.Size(309, 22)
        Me.mnuDDE2XL.Text = "DDE to Excel"
        '
        'cfgMarketWatch
        '
        Me.cfgMarketWatch.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.cfgMarketWatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgMarketWatch.Location = New System.Drawing.Point(0, 25)
        Me.cfgMarketWatch.Name = "cfgMarketWatch"
        Me.cfgMarketWatch.Rows.Count = 1
        Me.cfgMarketWatch.Rows.DefaultSize = 17
        Me.cfgMarketWatch.Size = New System.Drawing.Size(1272, 142)
        Me.cfgMarketWatch.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgMarketWatch.Styles"))
        Me.cfgMarketWatch.TabIndex = 1
        Me.cfgMarketWatch.Tag = "MarketWatch"
        '
        'pnlToolbar
        '
        Me.pnlToolbar.Controls.Add(Me.picLogo)
        Me.pnlToolbar.Controls.Add(Me.picSpace)
        Me.pnlToolbar.Controls.Add(Me.picRAF)
        Me.pnlToolbar.Controls.Add(Me.tlsAddScrip)
        Me.pnlToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlToolbar.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolbar.Name = "pnlToolbar"
        Me.pnlToolbar.Size = New System.Drawing.Size(1272, 25)
        Me.pnlToolbar.TabIndex = 2
        '
        'picLogo
        '
        Me.picLogo.Dock = System.Windows.Forms.DockStyle.Right
        Me.picLogo.Location = New System.Drawing.Point(1108, 0)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(121, 25)
        Me.picLogo.TabIndex = 3
        Me.picLogo.TabStop = False
        '
        'picSpace
        '
        Me.picSpace.Dock = System.Windows.Forms.DockStyle.Right
        Me.picSpace.Location = New System.Drawing.Point(1229, 0)
        Me.picSpace.Name = "picSpace"
        Me.picSpace.Size = New System.Drawing.Size(18, 25)
        Me.picSpace.TabIndex = 5
        Me.picSpace.TabStop = False
        '
        'picRAF
        '
        Me.picRAF.Dock = System.Windows.Forms.DockStyle.Right
        Me.picRAF.Location = New System.Drawing.Point(1247, 0)
        Me.picRAF.Name = "picRAF"
        Me.picRAF.Size = New System.Drawing.Size(25, 25)
        Me.picRAF.TabIndex = 4
        Me.picRAF.TabStop = False
        '
        'frmMarketWatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(1272, 167)
        Me.Controls.Add(Me.cfgMarketWatch)
        Me.Controls.Add(Me.pnlToolbar)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(-5000, -5000)
        Me.MaximizeBox = False
        Me.Name = "frmMarketWatch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmMarketWatch"
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.mnuMarketWatch.ResumeLayout(False)
        CType(Me.cfgMarketWatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlToolbar.ResumeLayout(False)
        Me.pnlToolbar.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRAF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
End Class
