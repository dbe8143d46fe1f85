<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArbWatch_old
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArbWatch_old))
        Me.tlsAddScrip = New System.Windows.Forms.ToolStrip
        Me.tscSegment = New System.Windows.Forms.ToolStripComboBox
        Me.tscNSEScrips = New System.Windows.Forms.ToolStripComboBox
        Me.tscBSEScrips = New System.Windows.Forms.ToolStripComboBox
        Me.tscSeries = New System.Windows.Forms.ToolStripComboBox
        Me.tscUnderlying = New System.Windows.Forms.ToolStripComboBox
        Me.tscICEXUnderlying = New System.Windows.Forms.ToolStripComboBox
        Me.tscInstType = New System.Windows.Forms.ToolStripComboBox
        Me.tscExpiry = New System.Windows.Forms.ToolStripComboBox
        Me.tscStrikePrice = New System.Windows.Forms.ToolStripComboBox
        Me.cfgArbWatch = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.mnuMarketWatch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSep0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuBuy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSell = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSaveStockList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadStockList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuUndoSort = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep2a = New System.Windows.Forms.ToolStripSeparator
        Me.mnuScrip_Lookup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScrip_AddFNO = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScrip_RemoveScrip = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScrip_RemoveAllScrips = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScrip_GetPriceInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuScrip_OptionChain = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHistoricalChart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTickList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTickQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarketAlert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarketAlert_Simple = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarketAlert_Order = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnLoadStockListOk = New System.Windows.Forms.Button
        Me.optAdd2CurrList = New System.Windows.Forms.RadioButton
        Me.optRepl = New System.Windows.Forms.RadioButton
        Me.tscNMInstType = New System.Windows.Forms.ToolStripComboBox
        Me.tlsAddScrip.SuspendLayout()
        CType(Me.cfgArbWatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMarketWatch.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(978, 25)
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
        Me.tscSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSegment.Name = "tscSegment"
        Me.tscSegment.Size = New System.Drawing.Size(100, 23)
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
        'tscUnderlying
        '
        Me.tscUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscUnderlying.AutoSize = False
        Me.tscUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscUnderlying.Name = "tscUnderlying"
        Me.tscUnderlying.Size = New System.Drawing.Size(121, 23)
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
        'cfgArbWatch
        '
        Me.cfgArbWatch.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.cfgArbWatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgArbWatch.Location = New System.Drawing.Point(0, 25)
        Me.cfgArbWatch.Name = "cfgArbWatch"
        Me.cfgArbWatch.Rows.Count = 1
        Me.cfgArbWatch.Rows.DefaultSize = 17
        Me.cfgArbWatch.Size = New System.Drawing.Size(978, 142)
        Me.cfgArbWatch.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgArbWatch.Styles"))
        Me.cfgArbWatch.TabIndex = 1
        Me.cfgArbWatch.Tag = "ArbWatch"
        '
        'mnuMarketWatch
        '
        Me.mnuMarketWatch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSep0, Me.mnuBuy, Me.mnuSell, Me.mnuSep1, Me.mnuSaveStockList, Me.mnuLoadStockList, Me.mnuSep2, Me.mnuUndoSort, Me.mnuSep2a, Me.mnuScrip_Lookup, Me.mnuScrip_AddFNO, Me.mnuScrip_RemoveScrip, Me.mnuScrip_RemoveAllScrips, Me.mnuScrip_GetPriceInfo, Me.mnuSep3, Me.mnuScrip_OptionChain, Me.mnuSep4, Me.mnuHistoricalChart, Me.mnuTickList, Me.mnuSep5, Me.mnuTickQuery, Me.mnuMarketAlert})
        Me.mnuMarketWatch.Name = "cmnuMarketWatch"
        Me.mnuMarketWatch.ShowCheckMargin = True
        Me.mnuMarketWatch.ShowImageMargin = False
        Me.mnuMarketWatch.Size = New System.Drawing.Size(209, 376)
        '
        'mnuSep0
        '
        Me.mnuSep0.Name = "mnuSep0"
        Me.mnuSep0.Size = New System.Drawing.Size(205, 6)
        '
        'mnuBuy
        '
        Me.mnuBuy.Name = "mnuBuy"
        Me.mnuBuy.Size = New System.Drawing.Size(208, 22)
        Me.mnuBuy.Text = "Buy       [F1/+]"
        '
        'mnuSell
        '
        Me.mnuSell.Name = "mnuSell"
        Me.mnuSell.Size = New System.Drawing.Size(208, 22)
        Me.mnuSell.Text = "Sell        [F2/-]"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(205, 6)
        '
        'mnuSaveStockList
        '
        Me.mnuSaveStockList.Name = "mnuSaveStockList"
        Me.mnuSaveStockList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSaveStockList.Size = New System.Drawing.Size(208, 22)
        Me.mnuSaveStockList.Text = "Save StockList"
        '
        'mnuLoadStockList
        '
        Me.mnuLoadStockList.Name = "mnuLoadStockList"
        Me.mnuLoadStockList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuLoadStockList.Size = New System.Drawing.Size(208, 22)
        Me.mnuLoadStockList.Text = "Load Stocklist"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(205, 6)
        '
        'mnuUndoSort
        '
        Me.mnuUndoSort.Name = "mnuUndoSort"
        Me.mnuUndoSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndoSort.Size = New System.Drawing.Size(208, 22)
        Me.mnuUndoSort.Text = "Undo Sort"
        '
        'mnuSep2a
        '
        Me.mnuSep2a.Name = "mnuSep2a"
        Me.mnuSep2a.Size = New System.Drawing.Size(205, 6)
        '
        'mnuScrip_Lookup
        '
        Me.mnuScrip_Lookup.Name = "mnuScrip_Lookup"
        Me.mnuScrip_Lookup.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.mnuScrip_Lookup.Size = New System.Drawing.Size(208, 22)
        Me.mnuScrip_Lookup.Text = "Lookup Cash Scrip"
        '
        'mnuScrip_AddFNO
        '
        Me.mnuScrip_AddFNO.Name = "mnuScrip_AddFNO"
        Me.mnuScrip_AddFNO.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.mnuScrip_AddFNO.Size = New System.Drawing.Size(208, 22)
        Me.mnuScrip_AddFNO.Text = "Add F&&O Scrip"
        '
        'mnuScrip_RemoveScrip
        '
        Me.mnuScrip_RemoveScrip.Name = "mnuScrip_RemoveScrip"
        Me.mnuScrip_RemoveScrip.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuScrip_RemoveScrip.Size = New System.Drawing.Size(208, 22)
        Me.mnuScrip_RemoveScrip.Text = "Remove Scrip"
        '
        'mnuScrip_RemoveAllScrips
        '
        Me.mnuScrip_RemoveAllScrips.Name = "mnuScrip_RemoveAllScrips"
        Me.mnuScrip_RemoveAllScrips.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuScrip_RemoveAllScrips.Size = New System.Drawing.Size(208, 22)
        Me.mnuScrip_RemoveAllScrips.Text = "Remove All Scrips"
        '
        'mnuScrip_GetPriceInfo
        '
        Me.mnuScrip_GetPriceInfo.Name = "mnuScrip_GetPriceInfo"
        Me.mnuScrip_GetPriceInfo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuScrip_GetPriceInfo.Size = New System.Drawing.Size(208, 22)
        Me.mnuScrip_GetPriceInfo.Text = "Get Price Info"
        Me.mnuScrip_GetPriceInfo.Visible = False
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(205, 6)
        Me.mnuSep3.Visible = False
        '
        'mnuScrip_OptionChain
        '
        Me.mnuScrip_OptionChain.Name = "mnuScrip_OptionChain"
        Me.mnuScrip_OptionChain.Size = New System.Drawing.Size(208, 22)
        Me.mnuScrip_OptionChain.Text = "Option Chain"
        '
        'mnuSep4
        '
        Me.mnuSep4.Name = "mnuSep4"
        Me.mnuSep4.Size = New System.Drawing.Size(205, 6)
        '
        'mnuHistoricalChart
        '
        Me.mnuHistoricalChart.Name = "mnuHistoricalChart"
        Me.mnuHistoricalChart.Size = New System.Drawing.Size(208, 22)
        Me.mnuHistoricalChart.Text = "Historical Chart"
        Me.mnuHistoricalChart.Visible = False
        '
        'mnuTickList
        '
        Me.mnuTickList.Name = "mnuTickList"
        Me.mnuTickList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuTickList.Size = New System.Drawing.Size(208, 22)
        Me.mnuTickList.Text = "TickList"
        '
        'mnuSep5
        '
        Me.mnuSep5.Name = "mnuSep5"
        Me.mnuSep5.Size = New System.Drawing.Size(205, 6)
        '
        'mnuTickQuery
        '
        Me.mnuTickQuery.Name = "mnuTickQuery"
        Me.mnuTickQuery.Size = New System.Drawing.Size(208, 22)
        Me.mnuTickQuery.Text = "TickQuery"
        Me.mnuTickQuery.Visible = False
        '
        'mnuMarketAlert
        '
        Me.mnuMarketAlert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarketAlert_Simple, Me.mnuMarketAlert_Order})
        Me.mnuMarketAlert.Name = "mnuMarketAlert"
        Me.mnuMarketAlert.Size = New System.Drawing.Size(208, 22)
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
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnLoadStockListOk)
        Me.Panel1.Controls.Add(Me.optAdd2CurrList)
        Me.Panel1.Controls.Add(Me.optRepl)
        Me.Panel1.Location = New System.Drawing.Point(336, 82)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(245, 79)
        Me.Panel1.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(88, 50)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnLoadStockListOk
        '
        Me.btnLoadStockListOk.Location = New System.Drawing.Point(163, 50)
        Me.btnLoadStockListOk.Name = "btnLoadStockListOk"
        Me.btnLoadStockListOk.Size = New System.Drawing.Size(75, 23)
        Me.btnLoadStockListOk.TabIndex = 1
        Me.btnLoadStockListOk.Text = "OK"
        Me.btnLoadStockListOk.UseVisualStyleBackColor = False
        '
        'optAdd2CurrList
        '
        Me.optAdd2CurrList.AutoSize = True
        Me.optAdd2CurrList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAdd2CurrList.Location = New System.Drawing.Point(7, 25)
        Me.optAdd2CurrList.Name = "optAdd2CurrList"
        Me.optAdd2CurrList.Size = New System.Drawing.Size(225, 17)
        Me.optAdd2CurrList.TabIndex = 0
        Me.optAdd2CurrList.TabStop = True
        Me.optAdd2CurrList.Text = "APPEND to existing scrips in MarketWatch"
        Me.optAdd2CurrList.UseVisualStyleBackColor = True
        '
        'optRepl
        '
        Me.optRepl.AutoSize = True
        Me.optRepl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRepl.Location = New System.Drawing.Point(6, 6)
        Me.optRepl.Name = "optRepl"
        Me.optRepl.Size = New System.Drawing.Size(217, 17)
        Me.optRepl.TabIndex = 0
        Me.optRepl.TabStop = True
        Me.optRepl.Text = "REPLACE existing scrips in MarketWatch"
        Me.optRepl.UseVisualStyleBackColor = True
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
        'frmArbWatch_old
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(978, 167)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cfgArbWatch)
        Me.Controls.Add(Me.tlsAddScrip)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmArbWatch_old"
        Me.Text = "frmArbWatch"
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        CType(Me.cfgArbWatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMarketWatch.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tscSegment As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscBSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscSeries As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscExpiry As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscStrikePrice As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cfgArbWatch As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents mnuMarketWatch As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuBuy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSaveStockList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScrip_Lookup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_RemoveScrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_RemoveAllScrips As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_AddFNO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_GetPriceInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScrip_OptionChain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHistoricalChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTickList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTickQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert_Simple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert_Order As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tscICEXUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optAdd2CurrList As System.Windows.Forms.RadioButton
    Friend WithEvents optRepl As System.Windows.Forms.RadioButton
    Friend WithEvents btnLoadStockListOk As System.Windows.Forms.Button
    Friend WithEvents mnuLoadStockList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents mnuUndoSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep2a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tscNMInstType As System.Windows.Forms.ToolStripComboBox
End Class
