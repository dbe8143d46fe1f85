Partial Class frmContSpecUM
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.xtbLifeTimeRange = New xtb.xtb(Me.components)
        Me.xtbDPR = New xtb.xtb(Me.components)
        Me.xtbMaxOrdVal = New xtb.xtb(Me.components)
        Me.xtbMaxOrdSize = New xtb.xtb(Me.components)
        Me.xtbDelvOpt = New xtb.xtb(Me.components)
        Me.xtbDelvLot = New xtb.xtb(Me.components)
        Me.xtbPriceQuote = New xtb.xtb(Me.components)
        Me.xtbMktLot = New xtb.xtb(Me.components)
        Me.xtbTickSize = New xtb.xtb(Me.components)
        Me.xtbExLoc = New xtb.xtb(Me.components)
        Me.xtbDesc = New xtb.xtb(Me.components)
        Me.xtbName = New xtb.xtb(Me.components)
        Me.xtbExpDt = New xtb.xtb(Me.components)
        Me.xtbSymbol = New xtb.xtb(Me.components)
        Me.xtbInstr = New xtb.xtb(Me.components)
        Me.xtbToken = New xtb.xtb(Me.components)
        Me.lblLifeTimeRange = New System.Windows.Forms.Label()
        Me.lblMaxOrderValue = New System.Windows.Forms.Label()
        Me.lblDelivaryOption = New System.Windows.Forms.Label()
        Me.lblDpr = New System.Windows.Forms.Label()
        Me.lblMaxOrderSize = New System.Windows.Forms.Label()
        Me.lblDelivaryLot = New System.Windows.Forms.Label()
        Me.lblPriceQuote = New System.Windows.Forms.Label()
        Me.lblMarketLot = New System.Windows.Forms.Label()
        Me.lblTickSize = New System.Windows.Forms.Label()
        Me.lblExLocation = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblExpiryDate = New System.Windows.Forms.Label()
        Me.lblSymbol = New System.Windows.Forms.Label()
        Me.lblInstrument = New System.Windows.Forms.Label()
        Me.lblToken = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.xtbPreExpEnDt = New xtb.xtb(Me.components)
        Me.xtbPreExpStDt = New xtb.xtb(Me.components)
        Me.xtbTendEnDt = New xtb.xtb(Me.components)
        Me.xtbTendStDt = New xtb.xtb(Me.components)
        Me.xtbTrdEnDt = New xtb.xtb(Me.components)
        Me.xtbTrdStDt = New xtb.xtb(Me.components)
        Me.lblPreExpEndDt = New System.Windows.Forms.Label()
        Me.lblTenderEndDt = New System.Windows.Forms.Label()
        Me.lblTradeEndDt = New System.Windows.Forms.Label()
        Me.lblPreExpStDt = New System.Windows.Forms.Label()
        Me.lblTrdStartDt = New System.Windows.Forms.Label()
        Me.lblTenderStartDt = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.xtbPreExpSellMgn = New xtb.xtb(Me.components)
        Me.xtbPreExpBuyMgn = New xtb.xtb(Me.components)
        Me.xtbSplSellMgn = New xtb.xtb(Me.components)
        Me.xtbSplBuyMgn = New xtb.xtb(Me.components)
        Me.xtbAddSellMgn = New xtb.xtb(Me.components)
        Me.xtbAddBuyMgn = New xtb.xtb(Me.components)
        Me.xtbInitSellMgn = New xtb.xtb(Me.components)
        Me.xtbInitBuyMgn = New xtb.xtb(Me.components)
        Me.lblpreExpirySellMar = New System.Windows.Forms.Label()
        Me.lblSplSellMargin = New System.Windows.Forms.Label()
        Me.lblAddSellMar = New System.Windows.Forms.Label()
        Me.lblInitialSellMar = New System.Windows.Forms.Label()
        Me.lblpreExpiryBuyMar = New System.Windows.Forms.Label()
        Me.lblSplBuyMargin = New System.Windows.Forms.Label()
        Me.lblAddBuyMargin = New System.Windows.Forms.Label()
        Me.lblInitialBuyMar = New System.Windows.Forms.Label()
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
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tlsAddScrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.xtbLifeTimeRange)
        Me.GroupBox1.Controls.Add(Me.xtbDPR)
        Me.GroupBox1.Controls.Add(Me.xtbMaxOrdVal)
        Me.GroupBox1.Controls.Add(Me.xtbMaxOrdSize)
        Me.GroupBox1.Controls.Add(Me.xtbDelvOpt)
        Me.GroupBox1.Controls.Add(Me.xtbDelvLot)
        Me.GroupBox1.Controls.Add(Me.xtbPriceQuote)
        Me.GroupBox1.Controls.Add(Me.xtbMktLot)
        Me.GroupBox1.Controls.Add(Me.xtbTickSize)
        Me.GroupBox1.Controls.Add(Me.xtbExLoc)
        Me.GroupBox1.Controls.Add(Me.xtbDesc)
        Me.GroupBox1.Controls.Add(Me.xtbName)
        Me.GroupBox1.Controls.Add(Me.xtbExpDt)
        Me.GroupBox1.Controls.Add(Me.xtbSymbol)
        Me.GroupBox1.Controls.Add(Me.xtbInstr)
        Me.GroupBox1.Controls.Add(Me.xtbToken)
        Me.GroupBox1.Controls.Add(Me.lblLifeTimeRange)
        Me.GroupBox1.Controls.Add(Me.lblMaxOrderValue)
        Me.GroupBox1.Controls.Add(Me.lblDelivaryOption)
        Me.GroupBox1.Controls.Add(Me.lblDpr)
        Me.GroupBox1.Controls.Add(Me.lblMaxOrderSize)
        Me.GroupBox1.Controls.Add(Me.lblDelivaryLot)
        Me.GroupBox1.Controls.Add(Me.lblPriceQuote)
        Me.GroupBox1.Controls.Add(Me.lblMarketLot)
        Me.GroupBox1.Controls.Add(Me.lblTickSize)
        Me.GroupBox1.Controls.Add(Me.lblExLocation)
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.GroupBox1.Controls.Add(Me.lblName)
        Me.GroupBox1.Controls.Add(Me.lblExpiryDate)
        Me.GroupBox1.Controls.Add(Me.lblSymbol)
        Me.GroupBox1.Controls.Add(Me.lblInstrument)
        Me.GroupBox1.Controls.Add(Me.lblToken)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(624, 225)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'xtbLifeTimeRange
        '
        Me.xtbLifeTimeRange.Alignment = CType(0, Short)
        Me.xtbLifeTimeRange.AllowNegative = False
        Me.xtbLifeTimeRange.AllowSpaces = True
        Me.xtbLifeTimeRange.AllowSplChars = False
        Me.xtbLifeTimeRange.Appearance = 0
        Me.xtbLifeTimeRange.AssocCtl = ""
        Me.xtbLifeTimeRange.AutoCorrectDates = True
        Me.xtbLifeTimeRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLifeTimeRange.BorderStyle1 = CType(1, Short)
        Me.xtbLifeTimeRange.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbLifeTimeRange.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbLifeTimeRange.DateMask = "dd/mm/yyyy"
        Me.xtbLifeTimeRange.DecimalPlaces = CType(2, Short)
        Me.xtbLifeTimeRange.DefaultText = ""
        Me.xtbLifeTimeRange.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLifeTimeRange.Editable = True
        Me.xtbLifeTimeRange.FieldName = ""
        Me.xtbLifeTimeRange.ForeColor = System.Drawing.Color.Gray
        Me.xtbLifeTimeRange.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLifeTimeRange.InlineLabel = ""
        Me.xtbLifeTimeRange.Location = New System.Drawing.Point(468, 198)
        Me.xtbLifeTimeRange.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLifeTimeRange.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLifeTimeRange.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLifeTimeRange.MaintainState = True
        Me.xtbLifeTimeRange.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLifeTimeRange.Name = "xtbLifeTimeRange"
        Me.xtbLifeTimeRange.Persist = False
        Me.xtbLifeTimeRange.RangeMax = 0.0R
        Me.xtbLifeTimeRange.RangeMin = 0.0R
        Me.xtbLifeTimeRange.ReadOnly = True
        Me.xtbLifeTimeRange.Required = True
        Me.xtbLifeTimeRange.SaveData = True
        Me.xtbLifeTimeRange.Size = New System.Drawing.Size(148, 20)
        Me.xtbLifeTimeRange.TabIndex = 31
        Me.xtbLifeTimeRange.TabOnReturnKey = True
        Me.xtbLifeTimeRange.ValidData = False
        Me.xtbLifeTimeRange.ValidKeys = ""
        Me.xtbLifeTimeRange.ValidKeysData = Nothing
        '
        'xtbDPR
        '
        Me.xtbDPR.Alignment = CType(0, Short)
        Me.xtbDPR.AllowNegative = False
        Me.xtbDPR.AllowSpaces = True
        Me.xtbDPR.AllowSplChars = False
        Me.xtbDPR.Appearance = 0
        Me.xtbDPR.AssocCtl = ""
        Me.xtbDPR.AutoCorrectDates = True
        Me.xtbDPR.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDPR.BorderStyle1 = CType(1, Short)
        Me.xtbDPR.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbDPR.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbDPR.DateMask = "dd/mm/yyyy"
        Me.xtbDPR.DecimalPlaces = CType(2, Short)
        Me.xtbDPR.DefaultText = ""
        Me.xtbDPR.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDPR.Editable = True
        Me.xtbDPR.FieldName = ""
        Me.xtbDPR.ForeColor = System.Drawing.Color.Gray
        Me.xtbDPR.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDPR.InlineLabel = ""
        Me.xtbDPR.Location = New System.Drawing.Point(147, 198)
        Me.xtbDPR.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDPR.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDPR.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDPR.MaintainState = True
        Me.xtbDPR.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDPR.Name = "xtbDPR"
        Me.xtbDPR.Persist = False
        Me.xtbDPR.RangeMax = 0.0R
        Me.xtbDPR.RangeMin = 0.0R
        Me.xtbDPR.ReadOnly = True
        Me.xtbDPR.Required = True
        Me.xtbDPR.SaveData = True
        Me.xtbDPR.Size = New System.Drawing.Size(148, 20)
        Me.xtbDPR.TabIndex = 29
        Me.xtbDPR.TabOnReturnKey = True
        Me.xtbDPR.ValidData = False
        Me.xtbDPR.ValidKeys = ""
        Me.xtbDPR.ValidKeysData = Nothing
        '
        'xtbMaxOrdVal
        '
        Me.xtbMaxOrdVal.Alignment = CType(0, Short)
        Me.xtbMaxOrdVal.AllowNegative = False
        Me.xtbMaxOrdVal.AllowSpaces = True
        Me.xtbMaxOrdVal.AllowSplChars = False
        Me.xtbMaxOrdVal.Appearance = 0
        Me.xtbMaxOrdVal.AssocCtl = ""
        Me.xtbMaxOrdVal.AutoCorrectDates = True
        Me.xtbMaxOrdVal.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxOrdVal.BorderStyle1 = CType(1, Short)
        Me.xtbMaxOrdVal.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbMaxOrdVal.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbMaxOrdVal.DateMask = "dd/mm/yyyy"
        Me.xtbMaxOrdVal.DecimalPlaces = CType(2, Short)
        Me.xtbMaxOrdVal.DefaultText = ""
        Me.xtbMaxOrdVal.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMaxOrdVal.Editable = True
        Me.xtbMaxOrdVal.FieldName = ""
        Me.xtbMaxOrdVal.ForeColor = System.Drawing.Color.Gray
        Me.xtbMaxOrdVal.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxOrdVal.InlineLabel = ""
        Me.xtbMaxOrdVal.Location = New System.Drawing.Point(469, 174)
        Me.xtbMaxOrdVal.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMaxOrdVal.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxOrdVal.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxOrdVal.MaintainState = True
        Me.xtbMaxOrdVal.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxOrdVal.Name = "xtbMaxOrdVal"
        Me.xtbMaxOrdVal.Persist = False
        Me.xtbMaxOrdVal.RangeMax = 0.0R
        Me.xtbMaxOrdVal.RangeMin = 0.0R
        Me.xtbMaxOrdVal.ReadOnly = True
        Me.xtbMaxOrdVal.Required = True
        Me.xtbMaxOrdVal.SaveData = True
        Me.xtbMaxOrdVal.Size = New System.Drawing.Size(148, 20)
        Me.xtbMaxOrdVal.TabIndex = 27
        Me.xtbMaxOrdVal.TabOnReturnKey = True
        Me.xtbMaxOrdVal.ValidData = False
        Me.xtbMaxOrdVal.ValidKeys = ""
        Me.xtbMaxOrdVal.ValidKeysData = Nothing
        '
        'xtbMaxOrdSize
        '
        Me.xtbMaxOrdSize.Alignment = CType(0, Short)
        Me.xtbMaxOrdSize.AllowNegative = False
        Me.xtbMaxOrdSize.AllowSpaces = True
        Me.xtbMaxOrdSize.AllowSplChars = False
        Me.xtbMaxOrdSize.Appearance = 0
        Me.xtbMaxOrdSize.AssocCtl = ""
        Me.xtbMaxOrdSize.AutoCorrectDates = True
        Me.xtbMaxOrdSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxOrdSize.BorderStyle1 = CType(1, Short)
        Me.xtbMaxOrdSize.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbMaxOrdSize.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbMaxOrdSize.DateMask = "dd/mm/yyyy"
        Me.xtbMaxOrdSize.DecimalPlaces = CType(2, Short)
        Me.xtbMaxOrdSize.DefaultText = ""
        Me.xtbMaxOrdSize.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMaxOrdSize.Editable = True
        Me.xtbMaxOrdSize.FieldName = ""
        Me.xtbMaxOrdSize.ForeColor = System.Drawing.Color.Gray
        Me.xtbMaxOrdSize.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxOrdSize.InlineLabel = ""
        Me.xtbMaxOrdSize.Location = New System.Drawing.Point(147, 174)
        Me.xtbMaxOrdSize.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMaxOrdSize.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxOrdSize.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxOrdSize.MaintainState = True
        Me.xtbMaxOrdSize.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxOrdSize.Name = "xtbMaxOrdSize"
        Me.xtbMaxOrdSize.Persist = False
        Me.xtbMaxOrdSize.RangeMax = 0.0R
        Me.xtbMaxOrdSize.RangeMin = 0.0R
        Me.xtbMaxOrdSize.ReadOnly = True
        Me.xtbMaxOrdSize.Required = True
        Me.xtbMaxOrdSize.SaveData = True
        Me.xtbMaxOrdSize.Size = New System.Drawing.Size(148, 20)
        Me.xtbMaxOrdSize.TabIndex = 25
        Me.xtbMaxOrdSize.TabOnReturnKey = True
        Me.xtbMaxOrdSize.ValidData = False
        Me.xtbMaxOrdSize.ValidKeys = ""
        Me.xtbMaxOrdSize.ValidKeysData = Nothing
        '
        'xtbDelvOpt
        '
        Me.xtbDelvOpt.Alignment = CType(0, Short)
        Me.xtbDelvOpt.AllowNegative = False
        Me.xtbDelvOpt.AllowSpaces = True
        Me.xtbDelvOpt.AllowSplChars = False
        Me.xtbDelvOpt.Appearance = 0
        Me.xtbDelvOpt.AssocCtl = ""
        Me.xtbDelvOpt.AutoCorrectDates = True
        Me.xtbDelvOpt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDelvOpt.BorderStyle1 = CType(1, Short)
        Me.xtbDelvOpt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbDelvOpt.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbDelvOpt.DateMask = "dd/mm/yyyy"
        Me.xtbDelvOpt.DecimalPlaces = CType(2, Short)
        Me.xtbDelvOpt.DefaultText = ""
        Me.xtbDelvOpt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDelvOpt.Editable = True
        Me.xtbDelvOpt.FieldName = ""
        Me.xtbDelvOpt.ForeColor = System.Drawing.Color.Gray
        Me.xtbDelvOpt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDelvOpt.InlineLabel = ""
        Me.xtbDelvOpt.Location = New System.Drawing.Point(468, 150)
        Me.xtbDelvOpt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDelvOpt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDelvOpt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDelvOpt.MaintainState = True
        Me.xtbDelvOpt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDelvOpt.Name = "xtbDelvOpt"
        Me.xtbDelvOpt.Persist = False
        Me.xtbDelvOpt.RangeMax = 0.0R
        Me.xtbDelvOpt.RangeMin = 0.0R
        Me.xtbDelvOpt.ReadOnly = True
        Me.xtbDelvOpt.Required = True
        Me.xtbDelvOpt.SaveData = True
        Me.xtbDelvOpt.Size = New System.Drawing.Size(148, 20)
        Me.xtbDelvOpt.TabIndex = 23
        Me.xtbDelvOpt.TabOnReturnKey = True
        Me.xtbDelvOpt.ValidData = False
        Me.xtbDelvOpt.ValidKeys = ""
        Me.xtbDelvOpt.ValidKeysData = Nothing
        '
        'xtbDelvLot
        '
        Me.xtbDelvLot.Alignment = CType(0, Short)
        Me.xtbDelvLot.AllowNegative = False
        Me.xtbDelvLot.AllowSpaces = True
        Me.xtbDelvLot.AllowSplChars = False
        Me.xtbDelvLot.Appearance = 0
        Me.xtbDelvLot.AssocCtl = ""
        Me.xtbDelvLot.AutoCorrectDates = True
        Me.xtbDelvLot.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDelvLot.BorderStyle1 = CType(1, Short)
        Me.xtbDelvLot.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbDelvLot.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbDelvLot.DateMask = "dd/mm/yyyy"
        Me.xtbDelvLot.DecimalPlaces = CType(2, Short)
        Me.xtbDelvLot.DefaultText = ""
        Me.xtbDelvLot.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDelvLot.Editable = True
        Me.xtbDelvLot.FieldName = ""
        Me.xtbDelvLot.ForeColor = System.Drawing.Color.Gray
        Me.xtbDelvLot.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDelvLot.InlineLabel = ""
        Me.xtbDelvLot.Location = New System.Drawing.Point(147, 150)
        Me.xtbDelvLot.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDelvLot.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDelvLot.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDelvLot.MaintainState = True
        Me.xtbDelvLot.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDelvLot.Name = "xtbDelvLot"
        Me.xtbDelvLot.Persist = False
        Me.xtbDelvLot.RangeMax = 0.0R
        Me.xtbDelvLot.RangeMin = 0.0R
        Me.xtbDelvLot.ReadOnly = True
        Me.xtbDelvLot.Required = True
        Me.xtbDelvLot.SaveData = True
        Me.xtbDelvLot.Size = New System.Drawing.Size(148, 20)
        Me.xtbDelvLot.TabIndex = 21
        Me.xtbDelvLot.TabOnReturnKey = True
        Me.xtbDelvLot.ValidData = False
        Me.xtbDelvLot.ValidKeys = ""
        Me.xtbDelvLot.ValidKeysData = Nothing
        '
        'xtbPriceQuote
        '
        Me.xtbPriceQuote.Alignment = CType(0, Short)
        Me.xtbPriceQuote.AllowNegative = False
        Me.xtbPriceQuote.AllowSpaces = True
        Me.xtbPriceQuote.AllowSplChars = False
        Me.xtbPriceQuote.Appearance = 0
        Me.xtbPriceQuote.AssocCtl = ""
        Me.xtbPriceQuote.AutoCorrectDates = True
        Me.xtbPriceQuote.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPriceQuote.BorderStyle1 = CType(1, Short)
        Me.xtbPriceQuote.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPriceQuote.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbPriceQuote.DateMask = "dd/mm/yyyy"
        Me.xtbPriceQuote.DecimalPlaces = CType(2, Short)
        Me.xtbPriceQuote.DefaultText = ""
        Me.xtbPriceQuote.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPriceQuote.Editable = True
        Me.xtbPriceQuote.FieldName = ""
        Me.xtbPriceQuote.ForeColor = System.Drawing.Color.Gray
        Me.xtbPriceQuote.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPriceQuote.InlineLabel = ""
        Me.xtbPriceQuote.Location = New System.Drawing.Point(468, 126)
        Me.xtbPriceQuote.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPriceQuote.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPriceQuote.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPriceQuote.MaintainState = True
        Me.xtbPriceQuote.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPriceQuote.Name = "xtbPriceQuote"
        Me.xtbPriceQuote.Persist = False
        Me.xtbPriceQuote.RangeMax = 0.0R
        Me.xtbPriceQuote.RangeMin = 0.0R
        Me.xtbPriceQuote.ReadOnly = True
        Me.xtbPriceQuote.Required = True
        Me.xtbPriceQuote.SaveData = True
        Me.xtbPriceQuote.Size = New System.Drawing.Size(148, 20)
        Me.xtbPriceQuote.TabIndex = 19
        Me.xtbPriceQuote.TabOnReturnKey = True
        Me.xtbPriceQuote.ValidData = False
        Me.xtbPriceQuote.ValidKeys = ""
        Me.xtbPriceQuote.ValidKeysData = Nothing
        '
        'xtbMktLot
        '
        Me.xtbMktLot.Alignment = CType(0, Short)
        Me.xtbMktLot.AllowNegative = False
        Me.xtbMktLot.AllowSpaces = True
        Me.xtbMktLot.AllowSplChars = False
        Me.xtbMktLot.Appearance = 0
        Me.xtbMktLot.AssocCtl = ""
        Me.xtbMktLot.AutoCorrectDates = True
        Me.xtbMktLot.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMktLot.BorderStyle1 = CType(1, Short)
        Me.xtbMktLot.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbMktLot.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbMktLot.DateMask = "dd/mm/yyyy"
        Me.xtbMktLot.DecimalPlaces = CType(2, Short)
        Me.xtbMktLot.DefaultText = ""
        Me.xtbMktLot.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMktLot.Editable = True
        Me.xtbMktLot.FieldName = ""
        Me.xtbMktLot.ForeColor = System.Drawing.Color.Gray
        Me.xtbMktLot.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMktLot.InlineLabel = ""
        Me.xtbMktLot.Location = New System.Drawing.Point(147, 126)
        Me.xtbMktLot.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMktLot.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMktLot.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMktLot.MaintainState = True
        Me.xtbMktLot.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMktLot.Name = "xtbMktLot"
        Me.xtbMktLot.Persist = False
        Me.xtbMktLot.RangeMax = 0.0R
        Me.xtbMktLot.RangeMin = 0.0R
        Me.xtbMktLot.ReadOnly = True
        Me.xtbMktLot.Required = True
        Me.xtbMktLot.SaveData = True
        Me.xtbMktLot.Size = New System.Drawing.Size(148, 20)
        Me.xtbMktLot.TabIndex = 17
        Me.xtbMktLot.TabOnReturnKey = True
        Me.xtbMktLot.ValidData = False
        Me.xtbMktLot.ValidKeys = ""
        Me.xtbMktLot.ValidKeysData = Nothing
        '
        'xtbTickSize
        '
        Me.xtbTickSize.Alignment = CType(0, Short)
        Me.xtbTickSize.AllowNegative = False
        Me.xtbTickSize.AllowSpaces = True
        Me.xtbTickSize.AllowSplChars = False
        Me.xtbTickSize.Appearance = 0
        Me.xtbTickSize.AssocCtl = ""
        Me.xtbTickSize.AutoCorrectDates = True
        Me.xtbTickSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTickSize.BorderStyle1 = CType(1, Short)
        Me.xtbTickSize.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbTickSize.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbTickSize.DateMask = "dd/mm/yyyy"
        Me.xtbTickSize.DecimalPlaces = CType(2, Short)
        Me.xtbTickSize.DefaultText = ""
        Me.xtbTickSize.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTickSize.Editable = True
        Me.xtbTickSize.FieldName = ""
        Me.xtbTickSize.ForeColor = System.Drawing.Color.Gray
        Me.xtbTickSize.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTickSize.InlineLabel = ""
        Me.xtbTickSize.Location = New System.Drawing.Point(468, 102)
        Me.xtbTickSize.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTickSize.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTickSize.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTickSize.MaintainState = True
        Me.xtbTickSize.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTickSize.Name = "xtbTickSize"
        Me.xtbTickSize.Persist = False
        Me.xtbTickSize.RangeMax = 0.0R
        Me.xtbTickSize.RangeMin = 0.0R
        Me.xtbTickSize.ReadOnly = True
        Me.xtbTickSize.Required = True
        Me.xtbTickSize.SaveData = True
        Me.xtbTickSize.Size = New System.Drawing.Size(148, 20)
        Me.xtbTickSize.TabIndex = 15
        Me.xtbTickSize.TabOnReturnKey = True
        Me.xtbTickSize.ValidData = False
        Me.xtbTickSize.ValidKeys = ""
        Me.xtbTickSize.ValidKeysData = Nothing
        '
        'xtbExLoc
        '
        Me.xtbExLoc.Alignment = CType(0, Short)
        Me.xtbExLoc.AllowNegative = False
        Me.xtbExLoc.AllowSpaces = True
        Me.xtbExLoc.AllowSplChars = False
        Me.xtbExLoc.Appearance = 0
        Me.xtbExLoc.AssocCtl = ""
        Me.xtbExLoc.AutoCorrectDates = True
        Me.xtbExLoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbExLoc.BorderStyle1 = CType(1, Short)
        Me.xtbExLoc.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbExLoc.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbExLoc.DateMask = "dd/mm/yyyy"
        Me.xtbExLoc.DecimalPlaces = CType(2, Short)
        Me.xtbExLoc.DefaultText = ""
        Me.xtbExLoc.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbExLoc.Editable = True
        Me.xtbExLoc.FieldName = ""
        Me.xtbExLoc.ForeColor = System.Drawing.Color.Gray
        Me.xtbExLoc.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExLoc.InlineLabel = ""
        Me.xtbExLoc.Location = New System.Drawing.Point(147, 102)
        Me.xtbExLoc.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbExLoc.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExLoc.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExLoc.MaintainState = True
        Me.xtbExLoc.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbExLoc.Name = "xtbExLoc"
        Me.xtbExLoc.Persist = False
        Me.xtbExLoc.RangeMax = 0.0R
        Me.xtbExLoc.RangeMin = 0.0R
        Me.xtbExLoc.ReadOnly = True
        Me.xtbExLoc.Required = True
        Me.xtbExLoc.SaveData = True
        Me.xtbExLoc.Size = New System.Drawing.Size(148, 20)
        Me.xtbExLoc.TabIndex = 13
        Me.xtbExLoc.TabOnReturnKey = True
        Me.xtbExLoc.ValidData = False
        Me.xtbExLoc.ValidKeys = ""
        Me.xtbExLoc.ValidKeysData = Nothing
        '
        'xtbDesc
        '
        Me.xtbDesc.Alignment = CType(0, Short)
        Me.xtbDesc.AllowNegative = False
        Me.xtbDesc.AllowSpaces = True
        Me.xtbDesc.AllowSplChars = False
        Me.xtbDesc.Appearance = 0
        Me.xtbDesc.AssocCtl = ""
        Me.xtbDesc.AutoCorrectDates = True
        Me.xtbDesc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDesc.BorderStyle1 = CType(1, Short)
        Me.xtbDesc.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbDesc.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbDesc.DateMask = "dd/mm/yyyy"
        Me.xtbDesc.DecimalPlaces = CType(2, Short)
        Me.xtbDesc.DefaultText = ""
        Me.xtbDesc.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDesc.Editable = True
        Me.xtbDesc.FieldName = ""
        Me.xtbDesc.ForeColor = System.Drawing.Color.Gray
        Me.xtbDesc.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDesc.InlineLabel = ""
        Me.xtbDesc.Location = New System.Drawing.Point(147, 78)
        Me.xtbDesc.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDesc.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDesc.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDesc.MaintainState = True
        Me.xtbDesc.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDesc.Name = "xtbDesc"
        Me.xtbDesc.Persist = False
        Me.xtbDesc.RangeMax = 0.0R
        Me.xtbDesc.RangeMin = 0.0R
        Me.xtbDesc.ReadOnly = True
        Me.xtbDesc.Required = True
        Me.xtbDesc.SaveData = True
        Me.xtbDesc.Size = New System.Drawing.Size(469, 20)
        Me.xtbDesc.TabIndex = 11
        Me.xtbDesc.TabOnReturnKey = True
        Me.xtbDesc.ValidData = False
        Me.xtbDesc.ValidKeys = ""
        Me.xtbDesc.ValidKeysData = Nothing
        '
        'xtbName
        '
        Me.xtbName.Alignment = CType(0, Short)
        Me.xtbName.AllowNegative = False
        Me.xtbName.AllowSpaces = True
        Me.xtbName.AllowSplChars = False
        Me.xtbName.Appearance = 0
        Me.xtbName.AssocCtl = ""
        Me.xtbName.AutoCorrectDates = True
        Me.xtbName.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbName.BorderStyle1 = CType(1, Short)
        Me.xtbName.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbName.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbName.DateMask = "dd/mm/yyyy"
        Me.xtbName.DecimalPlaces = CType(2, Short)
        Me.xtbName.DefaultText = ""
        Me.xtbName.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbName.Editable = True
        Me.xtbName.FieldName = ""
        Me.xtbName.ForeColor = System.Drawing.Color.Gray
        Me.xtbName.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbName.InlineLabel = ""
        Me.xtbName.Location = New System.Drawing.Point(147, 55)
        Me.xtbName.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbName.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbName.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbName.MaintainState = True
        Me.xtbName.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbName.Name = "xtbName"
        Me.xtbName.Persist = False
        Me.xtbName.RangeMax = 0.0R
        Me.xtbName.RangeMin = 0.0R
        Me.xtbName.ReadOnly = True
        Me.xtbName.Required = True
        Me.xtbName.SaveData = True
        Me.xtbName.Size = New System.Drawing.Size(469, 20)
        Me.xtbName.TabIndex = 9
        Me.xtbName.TabOnReturnKey = True
        Me.xtbName.ValidData = False
        Me.xtbName.ValidKeys = ""
        Me.xtbName.ValidKeysData = Nothing
        '
        'xtbExpDt
        '
        Me.xtbExpDt.Alignment = CType(0, Short)
        Me.xtbExpDt.AllowNegative = False
        Me.xtbExpDt.AllowSpaces = True
        Me.xtbExpDt.AllowSplChars = False
        Me.xtbExpDt.Appearance = 0
        Me.xtbExpDt.AssocCtl = ""
        Me.xtbExpDt.AutoCorrectDates = True
        Me.xtbExpDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbExpDt.BorderStyle1 = CType(1, Short)
        Me.xtbExpDt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbExpDt.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbExpDt.DateMask = "dd/mm/yyyy"
        Me.xtbExpDt.DecimalPlaces = CType(2, Short)
        Me.xtbExpDt.DefaultText = ""
        Me.xtbExpDt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbExpDt.Editable = True
        Me.xtbExpDt.FieldName = ""
        Me.xtbExpDt.ForeColor = System.Drawing.Color.Gray
        Me.xtbExpDt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExpDt.InlineLabel = ""
        Me.xtbExpDt.Location = New System.Drawing.Point(468, 32)
        Me.xtbExpDt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbExpDt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExpDt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExpDt.MaintainState = True
        Me.xtbExpDt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbExpDt.Name = "xtbExpDt"
        Me.xtbExpDt.Persist = False
        Me.xtbExpDt.RangeMax = 0.0R
        Me.xtbExpDt.RangeMin = 0.0R
        Me.xtbExpDt.ReadOnly = True
        Me.xtbExpDt.Required = True
        Me.xtbExpDt.SaveData = True
        Me.xtbExpDt.Size = New System.Drawing.Size(148, 20)
        Me.xtbExpDt.TabIndex = 7
        Me.xtbExpDt.TabOnReturnKey = True
        Me.xtbExpDt.ValidData = False
        Me.xtbExpDt.ValidKeys = ""
        Me.xtbExpDt.ValidKeysData = Nothing
        '
        'xtbSymbol
        '
        Me.xtbSymbol.Alignment = CType(0, Short)
        Me.xtbSymbol.AllowNegative = False
        Me.xtbSymbol.AllowSpaces = True
        Me.xtbSymbol.AllowSplChars = False
        Me.xtbSymbol.Appearance = 0
        Me.xtbSymbol.AssocCtl = ""
        Me.xtbSymbol.AutoCorrectDates = True
        Me.xtbSymbol.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSymbol.BorderStyle1 = CType(1, Short)
        Me.xtbSymbol.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbSymbol.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbSymbol.DateMask = "dd/mm/yyyy"
        Me.xtbSymbol.DecimalPlaces = CType(2, Short)
        Me.xtbSymbol.DefaultText = ""
        Me.xtbSymbol.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbSymbol.Editable = True
        Me.xtbSymbol.FieldName = ""
        Me.xtbSymbol.ForeColor = System.Drawing.Color.Gray
        Me.xtbSymbol.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSymbol.InlineLabel = ""
        Me.xtbSymbol.Location = New System.Drawing.Point(147, 32)
        Me.xtbSymbol.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbSymbol.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSymbol.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSymbol.MaintainState = True
        Me.xtbSymbol.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSymbol.Name = "xtbSymbol"
        Me.xtbSymbol.Persist = False
        Me.xtbSymbol.RangeMax = 0.0R
        Me.xtbSymbol.RangeMin = 0.0R
        Me.xtbSymbol.ReadOnly = True
        Me.xtbSymbol.Required = True
        Me.xtbSymbol.SaveData = True
        Me.xtbSymbol.Size = New System.Drawing.Size(148, 20)
        Me.xtbSymbol.TabIndex = 5
        Me.xtbSymbol.TabOnReturnKey = True
        Me.xtbSymbol.ValidData = False
        Me.xtbSymbol.ValidKeys = ""
        Me.xtbSymbol.ValidKeysData = Nothing
        '
        'xtbInstr
        '
        Me.xtbInstr.Alignment = CType(0, Short)
        Me.xtbInstr.AllowNegative = False
        Me.xtbInstr.AllowSpaces = True
        Me.xtbInstr.AllowSplChars = False
        Me.xtbInstr.Appearance = 0
        Me.xtbInstr.AssocCtl = ""
        Me.xtbInstr.AutoCorrectDates = True
        Me.xtbInstr.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbInstr.BorderStyle1 = CType(1, Short)
        Me.xtbInstr.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbInstr.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbInstr.DateMask = "dd/mm/yyyy"
        Me.xtbInstr.DecimalPlaces = CType(2, Short)
        Me.xtbInstr.DefaultText = ""
        Me.xtbInstr.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbInstr.Editable = True
        Me.xtbInstr.FieldName = ""
        Me.xtbInstr.ForeColor = System.Drawing.Color.Gray
        Me.xtbInstr.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInstr.InlineLabel = ""
        Me.xtbInstr.Location = New System.Drawing.Point(468, 9)
        Me.xtbInstr.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbInstr.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInstr.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInstr.MaintainState = True
        Me.xtbInstr.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbInstr.Name = "xtbInstr"
        Me.xtbInstr.Persist = False
        Me.xtbInstr.RangeMax = 0.0R
        Me.xtbInstr.RangeMin = 0.0R
        Me.xtbInstr.ReadOnly = True
        Me.xtbInstr.Required = True
        Me.xtbInstr.SaveData = True
        Me.xtbInstr.Size = New System.Drawing.Size(148, 20)
        Me.xtbInstr.TabIndex = 3
        Me.xtbInstr.TabOnReturnKey = True
        Me.xtbInstr.ValidData = False
        Me.xtbInstr.ValidKeys = ""
        Me.xtbInstr.ValidKeysData = Nothing
        '
        'xtbToken
        '
        Me.xtbToken.Alignment = CType(0, Short)
        Me.xtbToken.AllowNegative = False
        Me.xtbToken.AllowSpaces = True
        Me.xtbToken.AllowSplChars = False
        Me.xtbToken.Appearance = 0
        Me.xtbToken.AssocCtl = ""
        Me.xtbToken.AutoCorrectDates = True
        Me.xtbToken.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbToken.BorderStyle1 = CType(1, Short)
        Me.xtbToken.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbToken.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbToken.DateMask = "dd/mm/yyyy"
        Me.xtbToken.DecimalPlaces = CType(2, Short)
        Me.xtbToken.DefaultText = ""
        Me.xtbToken.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbToken.Editable = True
        Me.xtbToken.FieldName = ""
        Me.xtbToken.ForeColor = System.Drawing.Color.Gray
        Me.xtbToken.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbToken.InlineLabel = ""
        Me.xtbToken.Location = New System.Drawing.Point(147, 9)
        Me.xtbToken.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbToken.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbToken.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbToken.MaintainState = True
        Me.xtbToken.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbToken.Name = "xtbToken"
        Me.xtbToken.Persist = False
        Me.xtbToken.RangeMax = 0.0R
        Me.xtbToken.RangeMin = 0.0R
        Me.xtbToken.ReadOnly = True
        Me.xtbToken.Required = True
        Me.xtbToken.SaveData = True
        Me.xtbToken.Size = New System.Drawing.Size(148, 20)
        Me.xtbToken.TabIndex = 1
        Me.xtbToken.TabOnReturnKey = True
        Me.xtbToken.ValidData = False
        Me.xtbToken.ValidKeys = ""
        Me.xtbToken.ValidKeysData = Nothing
        '
        'lblLifeTimeRange
        '
        Me.lblLifeTimeRange.AutoSize = True
        Me.lblLifeTimeRange.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblLifeTimeRange.Location = New System.Drawing.Point(324, 201)
        Me.lblLifeTimeRange.Name = "lblLifeTimeRange"
        Me.lblLifeTimeRange.Size = New System.Drawing.Size(83, 13)
        Me.lblLifeTimeRange.TabIndex = 30
        Me.lblLifeTimeRange.Text = "Life Time Range"
        '
        'lblMaxOrderValue
        '
        Me.lblMaxOrderValue.AutoSize = True
        Me.lblMaxOrderValue.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblMaxOrderValue.Location = New System.Drawing.Point(324, 177)
        Me.lblMaxOrderValue.Name = "lblMaxOrderValue"
        Me.lblMaxOrderValue.Size = New System.Drawing.Size(87, 13)
        Me.lblMaxOrderValue.TabIndex = 26
        Me.lblMaxOrderValue.Text = "Max Order Value"
        '
        'lblDelivaryOption
        '
        Me.lblDelivaryOption.AutoSize = True
        Me.lblDelivaryOption.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDelivaryOption.Location = New System.Drawing.Point(324, 153)
        Me.lblDelivaryOption.Name = "lblDelivaryOption"
        Me.lblDelivaryOption.Size = New System.Drawing.Size(81, 13)
        Me.lblDelivaryOption.TabIndex = 22
        Me.lblDelivaryOption.Text = "Delivery Option"
        '
        'lblDpr
        '
        Me.lblDpr.AutoSize = True
        Me.lblDpr.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDpr.Location = New System.Drawing.Point(8, 201)
        Me.lblDpr.Name = "lblDpr"
        Me.lblDpr.Size = New System.Drawing.Size(27, 13)
        Me.lblDpr.TabIndex = 28
        Me.lblDpr.Text = "DPR"
        '
        'lblMaxOrderSize
        '
        Me.lblMaxOrderSize.AutoSize = True
        Me.lblMaxOrderSize.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblMaxOrderSize.Location = New System.Drawing.Point(6, 177)
        Me.lblMaxOrderSize.Name = "lblMaxOrderSize"
        Me.lblMaxOrderSize.Size = New System.Drawing.Size(111, 13)
        Me.lblMaxOrderSize.TabIndex = 24
        Me.lblMaxOrderSize.Text = "Max Order Size (Lots)"
        '
        'lblDelivaryLot
        '
        Me.lblDelivaryLot.AutoSize = True
        Me.lblDelivaryLot.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDelivaryLot.Location = New System.Drawing.Point(6, 153)
        Me.lblDelivaryLot.Name = "lblDelivaryLot"
        Me.lblDelivaryLot.Size = New System.Drawing.Size(64, 13)
        Me.lblDelivaryLot.TabIndex = 20
        Me.lblDelivaryLot.Text = "Delivery Lot"
        '
        'lblPriceQuote
        '
        Me.lblPriceQuote.AutoSize = True
        Me.lblPriceQuote.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblPriceQuote.Location = New System.Drawing.Point(324, 129)
        Me.lblPriceQuote.Name = "lblPriceQuote"
        Me.lblPriceQuote.Size = New System.Drawing.Size(63, 13)
        Me.lblPriceQuote.TabIndex = 18
        Me.lblPriceQuote.Text = "Price Quote"
        '
        'lblMarketLot
        '
        Me.lblMarketLot.AutoSize = True
        Me.lblMarketLot.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblMarketLot.Location = New System.Drawing.Point(6, 129)
        Me.lblMarketLot.Name = "lblMarketLot"
        Me.lblMarketLot.Size = New System.Drawing.Size(58, 13)
        Me.lblMarketLot.TabIndex = 16
        Me.lblMarketLot.Text = "Market Lot"
        '
        'lblTickSize
        '
        Me.lblTickSize.AutoSize = True
        Me.lblTickSize.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTickSize.Location = New System.Drawing.Point(324, 105)
        Me.lblTickSize.Name = "lblTickSize"
        Me.lblTickSize.Size = New System.Drawing.Size(74, 13)
        Me.lblTickSize.TabIndex = 14
        Me.lblTickSize.Text = "Tick Size (Rs.)"
        '
        'lblExLocation
        '
        Me.lblExLocation.AutoSize = True
        Me.lblExLocation.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblExLocation.Location = New System.Drawing.Point(6, 105)
        Me.lblExLocation.Name = "lblExLocation"
        Me.lblExLocation.Size = New System.Drawing.Size(63, 13)
        Me.lblExLocation.TabIndex = 12
        Me.lblExLocation.Text = "Ex-Location"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDescription.Location = New System.Drawing.Point(6, 82)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 10
        Me.lblDescription.Text = "Description"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblName.Location = New System.Drawing.Point(6, 59)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(34, 13)
        Me.lblName.TabIndex = 8
        Me.lblName.Text = "Name"
        '
        'lblExpiryDate
        '
        Me.lblExpiryDate.AutoSize = True
        Me.lblExpiryDate.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblExpiryDate.Location = New System.Drawing.Point(324, 34)
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Size = New System.Drawing.Size(63, 13)
        Me.lblExpiryDate.TabIndex = 6
        Me.lblExpiryDate.Text = "Expiry Date"
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSymbol.Location = New System.Drawing.Point(6, 35)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.TabIndex = 4
        Me.lblSymbol.Text = "Symbol"
        '
        'lblInstrument
        '
        Me.lblInstrument.AutoSize = True
        Me.lblInstrument.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblInstrument.Location = New System.Drawing.Point(324, 12)
        Me.lblInstrument.Name = "lblInstrument"
        Me.lblInstrument.Size = New System.Drawing.Size(60, 13)
        Me.lblInstrument.TabIndex = 2
        Me.lblInstrument.Text = "Instrument"
        '
        'lblToken
        '
        Me.lblToken.AutoSize = True
        Me.lblToken.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblToken.Location = New System.Drawing.Point(6, 12)
        Me.lblToken.Name = "lblToken"
        Me.lblToken.Size = New System.Drawing.Size(36, 13)
        Me.lblToken.TabIndex = 0
        Me.lblToken.Text = "Token"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.xtbPreExpEnDt)
        Me.GroupBox2.Controls.Add(Me.xtbPreExpStDt)
        Me.GroupBox2.Controls.Add(Me.xtbTendEnDt)
        Me.GroupBox2.Controls.Add(Me.xtbTendStDt)
        Me.GroupBox2.Controls.Add(Me.xtbTrdEnDt)
        Me.GroupBox2.Controls.Add(Me.xtbTrdStDt)
        Me.GroupBox2.Controls.Add(Me.lblPreExpEndDt)
        Me.GroupBox2.Controls.Add(Me.lblTenderEndDt)
        Me.GroupBox2.Controls.Add(Me.lblTradeEndDt)
        Me.GroupBox2.Controls.Add(Me.lblPreExpStDt)
        Me.GroupBox2.Controls.Add(Me.lblTrdStartDt)
        Me.GroupBox2.Controls.Add(Me.lblTenderStartDt)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 246)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(624, 84)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'xtbPreExpEnDt
        '
        Me.xtbPreExpEnDt.Alignment = CType(0, Short)
        Me.xtbPreExpEnDt.AllowNegative = False
        Me.xtbPreExpEnDt.AllowSpaces = True
        Me.xtbPreExpEnDt.AllowSplChars = False
        Me.xtbPreExpEnDt.Appearance = 0
        Me.xtbPreExpEnDt.AssocCtl = ""
        Me.xtbPreExpEnDt.AutoCorrectDates = True
        Me.xtbPreExpEnDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPreExpEnDt.BorderStyle1 = CType(1, Short)
        Me.xtbPreExpEnDt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPreExpEnDt.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbPreExpEnDt.DateMask = "dd/mm/yyyy"
        Me.xtbPreExpEnDt.DecimalPlaces = CType(2, Short)
        Me.xtbPreExpEnDt.DefaultText = ""
        Me.xtbPreExpEnDt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPreExpEnDt.Editable = True
        Me.xtbPreExpEnDt.FieldName = ""
        Me.xtbPreExpEnDt.ForeColor = System.Drawing.Color.Gray
        Me.xtbPreExpEnDt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpEnDt.InlineLabel = ""
        Me.xtbPreExpEnDt.Location = New System.Drawing.Point(468, 59)
        Me.xtbPreExpEnDt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPreExpEnDt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpEnDt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpEnDt.MaintainState = True
        Me.xtbPreExpEnDt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPreExpEnDt.Name = "xtbPreExpEnDt"
        Me.xtbPreExpEnDt.Persist = False
        Me.xtbPreExpEnDt.RangeMax = 0.0R
        Me.xtbPreExpEnDt.RangeMin = 0.0R
        Me.xtbPreExpEnDt.ReadOnly = True
        Me.xtbPreExpEnDt.Required = True
        Me.xtbPreExpEnDt.SaveData = True
        Me.xtbPreExpEnDt.Size = New System.Drawing.Size(148, 20)
        Me.xtbPreExpEnDt.TabIndex = 11
        Me.xtbPreExpEnDt.TabOnReturnKey = True
        Me.xtbPreExpEnDt.ValidData = False
        Me.xtbPreExpEnDt.ValidKeys = ""
        Me.xtbPreExpEnDt.ValidKeysData = Nothing
        '
        'xtbPreExpStDt
        '
        Me.xtbPreExpStDt.Alignment = CType(0, Short)
        Me.xtbPreExpStDt.AllowNegative = False
        Me.xtbPreExpStDt.AllowSpaces = True
        Me.xtbPreExpStDt.AllowSplChars = False
        Me.xtbPreExpStDt.Appearance = 0
        Me.xtbPreExpStDt.AssocCtl = ""
        Me.xtbPreExpStDt.AutoCorrectDates = True
        Me.xtbPreExpStDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPreExpStDt.BorderStyle1 = CType(1, Short)
        Me.xtbPreExpStDt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPreExpStDt.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbPreExpStDt.DateMask = "dd/mm/yyyy"
        Me.xtbPreExpStDt.DecimalPlaces = CType(2, Short)
        Me.xtbPreExpStDt.DefaultText = ""
        Me.xtbPreExpStDt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPreExpStDt.Editable = True
        Me.xtbPreExpStDt.FieldName = ""
        Me.xtbPreExpStDt.ForeColor = System.Drawing.Color.Gray
        Me.xtbPreExpStDt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpStDt.InlineLabel = ""
        Me.xtbPreExpStDt.Location = New System.Drawing.Point(147, 59)
        Me.xtbPreExpStDt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPreExpStDt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpStDt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpStDt.MaintainState = True
        Me.xtbPreExpStDt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPreExpStDt.Name = "xtbPreExpStDt"
        Me.xtbPreExpStDt.Persist = False
        Me.xtbPreExpStDt.RangeMax = 0.0R
        Me.xtbPreExpStDt.RangeMin = 0.0R
        Me.xtbPreExpStDt.ReadOnly = True
        Me.xtbPreExpStDt.Required = True
        Me.xtbPreExpStDt.SaveData = True
        Me.xtbPreExpStDt.Size = New System.Drawing.Size(148, 20)
        Me.xtbPreExpStDt.TabIndex = 9
        Me.xtbPreExpStDt.TabOnReturnKey = True
        Me.xtbPreExpStDt.ValidData = False
        Me.xtbPreExpStDt.ValidKeys = ""
        Me.xtbPreExpStDt.ValidKeysData = Nothing
        '
        'xtbTendEnDt
        '
        Me.xtbTendEnDt.Alignment = CType(0, Short)
        Me.xtbTendEnDt.AllowNegative = False
        Me.xtbTendEnDt.AllowSpaces = True
        Me.xtbTendEnDt.AllowSplChars = False
        Me.xtbTendEnDt.Appearance = 0
        Me.xtbTendEnDt.AssocCtl = ""
        Me.xtbTendEnDt.AutoCorrectDates = True
        Me.xtbTendEnDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTendEnDt.BorderStyle1 = CType(1, Short)
        Me.xtbTendEnDt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbTendEnDt.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbTendEnDt.DateMask = "dd/mm/yyyy"
        Me.xtbTendEnDt.DecimalPlaces = CType(2, Short)
        Me.xtbTendEnDt.DefaultText = ""
        Me.xtbTendEnDt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTendEnDt.Editable = True
        Me.xtbTendEnDt.FieldName = ""
        Me.xtbTendEnDt.ForeColor = System.Drawing.Color.Gray
        Me.xtbTendEnDt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTendEnDt.InlineLabel = ""
        Me.xtbTendEnDt.Location = New System.Drawing.Point(468, 35)
        Me.xtbTendEnDt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTendEnDt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTendEnDt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTendEnDt.MaintainState = True
        Me.xtbTendEnDt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTendEnDt.Name = "xtbTendEnDt"
        Me.xtbTendEnDt.Persist = False
        Me.xtbTendEnDt.RangeMax = 0.0R
        Me.xtbTendEnDt.RangeMin = 0.0R
        Me.xtbTendEnDt.ReadOnly = True
        Me.xtbTendEnDt.Required = True
        Me.xtbTendEnDt.SaveData = True
        Me.xtbTendEnDt.Size = New System.Drawing.Size(148, 20)
        Me.xtbTendEnDt.TabIndex = 7
        Me.xtbTendEnDt.TabOnReturnKey = True
        Me.xtbTendEnDt.ValidData = False
        Me.xtbTendEnDt.ValidKeys = ""
        Me.xtbTendEnDt.ValidKeysData = Nothing
        '
        'xtbTendStDt
        '
        Me.xtbTendStDt.Alignment = CType(0, Short)
        Me.xtbTendStDt.AllowNegative = False
        Me.xtbTendStDt.AllowSpaces = True
        Me.xtbTendStDt.AllowSplChars = False
        Me.xtbTendStDt.Appearance = 0
        Me.xtbTendStDt.AssocCtl = ""
        Me.xtbTendStDt.AutoCorrectDates = True
        Me.xtbTendStDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTendStDt.BorderStyle1 = CType(1, Short)
        Me.xtbTendStDt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbTendStDt.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbTendStDt.DateMask = "dd/mm/yyyy"
        Me.xtbTendStDt.DecimalPlaces = CType(2, Short)
        Me.xtbTendStDt.DefaultText = ""
        Me.xtbTendStDt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTendStDt.Editable = True
        Me.xtbTendStDt.FieldName = ""
        Me.xtbTendStDt.ForeColor = System.Drawing.Color.Gray
        Me.xtbTendStDt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTendStDt.InlineLabel = ""
        Me.xtbTendStDt.Location = New System.Drawing.Point(147, 35)
        Me.xtbTendStDt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTendStDt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTendStDt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTendStDt.MaintainState = True
        Me.xtbTendStDt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTendStDt.Name = "xtbTendStDt"
        Me.xtbTendStDt.Persist = False
        Me.xtbTendStDt.RangeMax = 0.0R
        Me.xtbTendStDt.RangeMin = 0.0R
        Me.xtbTendStDt.ReadOnly = True
        Me.xtbTendStDt.Required = True
        Me.xtbTendStDt.SaveData = True
        Me.xtbTendStDt.Size = New System.Drawing.Size(148, 20)
        Me.xtbTendStDt.TabIndex = 5
        Me.xtbTendStDt.TabOnReturnKey = True
        Me.xtbTendStDt.ValidData = False
        Me.xtbTendStDt.ValidKeys = ""
        Me.xtbTendStDt.ValidKeysData = Nothing
        '
        'xtbTrdEnDt
        '
        Me.xtbTrdEnDt.Alignment = CType(0, Short)
        Me.xtbTrdEnDt.AllowNegative = False
        Me.xtbTrdEnDt.AllowSpaces = True
        Me.xtbTrdEnDt.AllowSplChars = False
        Me.xtbTrdEnDt.Appearance = 0
        Me.xtbTrdEnDt.AssocCtl = ""
        Me.xtbTrdEnDt.AutoCorrectDates = True
        Me.xtbTrdEnDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTrdEnDt.BorderStyle1 = CType(1, Short)
        Me.xtbTrdEnDt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbTrdEnDt.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbTrdEnDt.DateMask = "dd/mm/yyyy"
        Me.xtbTrdEnDt.DecimalPlaces = CType(2, Short)
        Me.xtbTrdEnDt.DefaultText = ""
        Me.xtbTrdEnDt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTrdEnDt.Editable = True
        Me.xtbTrdEnDt.FieldName = ""
        Me.xtbTrdEnDt.ForeColor = System.Drawing.Color.Gray
        Me.xtbTrdEnDt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTrdEnDt.InlineLabel = ""
        Me.xtbTrdEnDt.Location = New System.Drawing.Point(469, 11)
        Me.xtbTrdEnDt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTrdEnDt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTrdEnDt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTrdEnDt.MaintainState = True
        Me.xtbTrdEnDt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTrdEnDt.Name = "xtbTrdEnDt"
        Me.xtbTrdEnDt.Persist = False
        Me.xtbTrdEnDt.RangeMax = 0.0R
        Me.xtbTrdEnDt.RangeMin = 0.0R
        Me.xtbTrdEnDt.ReadOnly = True
        Me.xtbTrdEnDt.Required = True
        Me.xtbTrdEnDt.SaveData = True
        Me.xtbTrdEnDt.Size = New System.Drawing.Size(148, 20)
        Me.xtbTrdEnDt.TabIndex = 3
        Me.xtbTrdEnDt.TabOnReturnKey = True
        Me.xtbTrdEnDt.ValidData = False
        Me.xtbTrdEnDt.ValidKeys = ""
        Me.xtbTrdEnDt.ValidKeysData = Nothing
        '
        'xtbTrdStDt
        '
        Me.xtbTrdStDt.Alignment = CType(0, Short)
        Me.xtbTrdStDt.AllowNegative = False
        Me.xtbTrdStDt.AllowSpaces = True
        Me.xtbTrdStDt.AllowSplChars = False
        Me.xtbTrdStDt.Appearance = 0
        Me.xtbTrdStDt.AssocCtl = ""
        Me.xtbTrdStDt.AutoCorrectDates = True
        Me.xtbTrdStDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTrdStDt.BorderStyle1 = CType(1, Short)
        Me.xtbTrdStDt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbTrdStDt.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbTrdStDt.DateMask = "dd/mm/yyyy"
        Me.xtbTrdStDt.DecimalPlaces = CType(2, Short)
        Me.xtbTrdStDt.DefaultText = ""
        Me.xtbTrdStDt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTrdStDt.Editable = True
        Me.xtbTrdStDt.FieldName = ""
        Me.xtbTrdStDt.ForeColor = System.Drawing.Color.Gray
        Me.xtbTrdStDt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTrdStDt.InlineLabel = ""
        Me.xtbTrdStDt.Location = New System.Drawing.Point(147, 11)
        Me.xtbTrdStDt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTrdStDt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTrdStDt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTrdStDt.MaintainState = True
        Me.xtbTrdStDt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTrdStDt.Name = "xtbTrdStDt"
        Me.xtbTrdStDt.Persist = False
        Me.xtbTrdStDt.RangeMax = 0.0R
        Me.xtbTrdStDt.RangeMin = 0.0R
        Me.xtbTrdStDt.ReadOnly = True
        Me.xtbTrdStDt.Required = True
        Me.xtbTrdStDt.SaveData = True
        Me.xtbTrdStDt.Size = New System.Drawing.Size(148, 20)
        Me.xtbTrdStDt.TabIndex = 1
        Me.xtbTrdStDt.TabOnReturnKey = True
        Me.xtbTrdStDt.ValidData = False
        Me.xtbTrdStDt.ValidKeys = ""
        Me.xtbTrdStDt.ValidKeysData = Nothing
        '
        'lblPreExpEndDt
        '
        Me.lblPreExpEndDt.AutoSize = True
        Me.lblPreExpEndDt.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblPreExpEndDt.Location = New System.Drawing.Point(324, 62)
        Me.lblPreExpEndDt.Name = "lblPreExpEndDt"
        Me.lblPreExpEndDt.Size = New System.Drawing.Size(103, 13)
        Me.lblPreExpEndDt.TabIndex = 10
        Me.lblPreExpEndDt.Text = "Pre Expiry End Date"
        '
        'lblTenderEndDt
        '
        Me.lblTenderEndDt.AutoSize = True
        Me.lblTenderEndDt.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTenderEndDt.Location = New System.Drawing.Point(324, 38)
        Me.lblTenderEndDt.Name = "lblTenderEndDt"
        Me.lblTenderEndDt.Size = New System.Drawing.Size(88, 13)
        Me.lblTenderEndDt.TabIndex = 6
        Me.lblTenderEndDt.Text = "Tender End Date"
        '
        'lblTradeEndDt
        '
        Me.lblTradeEndDt.AutoSize = True
        Me.lblTradeEndDt.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTradeEndDt.Location = New System.Drawing.Point(324, 14)
        Me.lblTradeEndDt.Name = "lblTradeEndDt"
        Me.lblTradeEndDt.Size = New System.Drawing.Size(108, 13)
        Me.lblTradeEndDt.TabIndex = 2
        Me.lblTradeEndDt.Text = "Trade End Date/Time"
        '
        'lblPreExpStDt
        '
        Me.lblPreExpStDt.AutoSize = True
        Me.lblPreExpStDt.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblPreExpStDt.Location = New System.Drawing.Point(8, 62)
        Me.lblPreExpStDt.Name = "lblPreExpStDt"
        Me.lblPreExpStDt.Size = New System.Drawing.Size(109, 13)
        Me.lblPreExpStDt.TabIndex = 8
        Me.lblPreExpStDt.Text = "Pre Expiry Start Date"
        '
        'lblTrdStartDt
        '
        Me.lblTrdStartDt.AutoSize = True
        Me.lblTrdStartDt.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTrdStartDt.Location = New System.Drawing.Point(8, 38)
        Me.lblTrdStartDt.Name = "lblTrdStartDt"
        Me.lblTrdStartDt.Size = New System.Drawing.Size(94, 13)
        Me.lblTrdStartDt.TabIndex = 4
        Me.lblTrdStartDt.Text = "Tender Start Date"
        '
        'lblTenderStartDt
        '
        Me.lblTenderStartDt.AutoSize = True
        Me.lblTenderStartDt.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTenderStartDt.Location = New System.Drawing.Point(8, 14)
        Me.lblTenderStartDt.Name = "lblTenderStartDt"
        Me.lblTenderStartDt.Size = New System.Drawing.Size(114, 13)
        Me.lblTenderStartDt.TabIndex = 0
        Me.lblTenderStartDt.Text = "Trade Start Date/Time"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.xtbPreExpSellMgn)
        Me.GroupBox3.Controls.Add(Me.xtbPreExpBuyMgn)
        Me.GroupBox3.Controls.Add(Me.xtbSplSellMgn)
        Me.GroupBox3.Controls.Add(Me.xtbSplBuyMgn)
        Me.GroupBox3.Controls.Add(Me.xtbAddSellMgn)
        Me.GroupBox3.Controls.Add(Me.xtbAddBuyMgn)
        Me.GroupBox3.Controls.Add(Me.xtbInitSellMgn)
        Me.GroupBox3.Controls.Add(Me.xtbInitBuyMgn)
        Me.GroupBox3.Controls.Add(Me.lblpreExpirySellMar)
        Me.GroupBox3.Controls.Add(Me.lblSplSellMargin)
        Me.GroupBox3.Controls.Add(Me.lblAddSellMar)
        Me.GroupBox3.Controls.Add(Me.lblInitialSellMar)
        Me.GroupBox3.Controls.Add(Me.lblpreExpiryBuyMar)
        Me.GroupBox3.Controls.Add(Me.lblSplBuyMargin)
        Me.GroupBox3.Controls.Add(Me.lblAddBuyMargin)
        Me.GroupBox3.Controls.Add(Me.lblInitialBuyMar)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 329)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(624, 106)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        '
        'xtbPreExpSellMgn
        '
        Me.xtbPreExpSellMgn.Alignment = CType(0, Short)
        Me.xtbPreExpSellMgn.AllowNegative = False
        Me.xtbPreExpSellMgn.AllowSpaces = True
        Me.xtbPreExpSellMgn.AllowSplChars = False
        Me.xtbPreExpSellMgn.Appearance = 0
        Me.xtbPreExpSellMgn.AssocCtl = ""
        Me.xtbPreExpSellMgn.AutoCorrectDates = True
        Me.xtbPreExpSellMgn.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPreExpSellMgn.BorderStyle1 = CType(1, Short)
        Me.xtbPreExpSellMgn.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPreExpSellMgn.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbPreExpSellMgn.DateMask = "dd/mm/yyyy"
        Me.xtbPreExpSellMgn.DecimalPlaces = CType(2, Short)
        Me.xtbPreExpSellMgn.DefaultText = ""
        Me.xtbPreExpSellMgn.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPreExpSellMgn.Editable = True
        Me.xtbPreExpSellMgn.FieldName = ""
        Me.xtbPreExpSellMgn.ForeColor = System.Drawing.Color.Gray
        Me.xtbPreExpSellMgn.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpSellMgn.InlineLabel = ""
        Me.xtbPreExpSellMgn.Location = New System.Drawing.Point(468, 82)
        Me.xtbPreExpSellMgn.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPreExpSellMgn.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpSellMgn.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpSellMgn.MaintainState = True
        Me.xtbPreExpSellMgn.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPreExpSellMgn.Name = "xtbPreExpSellMgn"
        Me.xtbPreExpSellMgn.Persist = False
        Me.xtbPreExpSellMgn.RangeMax = 0.0R
        Me.xtbPreExpSellMgn.RangeMin = 0.0R
        Me.xtbPreExpSellMgn.ReadOnly = True
        Me.xtbPreExpSellMgn.Required = True
        Me.xtbPreExpSellMgn.SaveData = True
        Me.xtbPreExpSellMgn.Size = New System.Drawing.Size(148, 20)
        Me.xtbPreExpSellMgn.TabIndex = 15
        Me.xtbPreExpSellMgn.TabOnReturnKey = True
        Me.xtbPreExpSellMgn.ValidData = False
        Me.xtbPreExpSellMgn.ValidKeys = ""
        Me.xtbPreExpSellMgn.ValidKeysData = Nothing
        '
        'xtbPreExpBuyMgn
        '
        Me.xtbPreExpBuyMgn.Alignment = CType(0, Short)
        Me.xtbPreExpBuyMgn.AllowNegative = False
        Me.xtbPreExpBuyMgn.AllowSpaces = True
        Me.xtbPreExpBuyMgn.AllowSplChars = False
        Me.xtbPreExpBuyMgn.Appearance = 0
        Me.xtbPreExpBuyMgn.AssocCtl = ""
        Me.xtbPreExpBuyMgn.AutoCorrectDates = True
        Me.xtbPreExpBuyMgn.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPreExpBuyMgn.BorderStyle1 = CType(1, Short)
        Me.xtbPreExpBuyMgn.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPreExpBuyMgn.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbPreExpBuyMgn.DateMask = "dd/mm/yyyy"
        Me.xtbPreExpBuyMgn.DecimalPlaces = CType(2, Short)
        Me.xtbPreExpBuyMgn.DefaultText = ""
        Me.xtbPreExpBuyMgn.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPreExpBuyMgn.Editable = True
        Me.xtbPreExpBuyMgn.FieldName = ""
        Me.xtbPreExpBuyMgn.ForeColor = System.Drawing.Color.Gray
        Me.xtbPreExpBuyMgn.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpBuyMgn.InlineLabel = ""
        Me.xtbPreExpBuyMgn.Location = New System.Drawing.Point(147, 82)
        Me.xtbPreExpBuyMgn.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPreExpBuyMgn.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpBuyMgn.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPreExpBuyMgn.MaintainState = True
        Me.xtbPreExpBuyMgn.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPreExpBuyMgn.Name = "xtbPreExpBuyMgn"
        Me.xtbPreExpBuyMgn.Persist = False
        Me.xtbPreExpBuyMgn.RangeMax = 0.0R
        Me.xtbPreExpBuyMgn.RangeMin = 0.0R
        Me.xtbPreExpBuyMgn.ReadOnly = True
        Me.xtbPreExpBuyMgn.Required = True
        Me.xtbPreExpBuyMgn.SaveData = True
        Me.xtbPreExpBuyMgn.Size = New System.Drawing.Size(148, 20)
        Me.xtbPreExpBuyMgn.TabIndex = 13
        Me.xtbPreExpBuyMgn.TabOnReturnKey = True
        Me.xtbPreExpBuyMgn.ValidData = False
        Me.xtbPreExpBuyMgn.ValidKeys = ""
        Me.xtbPreExpBuyMgn.ValidKeysData = Nothing
        '
        'xtbSplSellMgn
        '
        Me.xtbSplSellMgn.Alignment = CType(0, Short)
        Me.xtbSplSellMgn.AllowNegative = False
        Me.xtbSplSellMgn.AllowSpaces = True
        Me.xtbSplSellMgn.AllowSplChars = False
        Me.xtbSplSellMgn.Appearance = 0
        Me.xtbSplSellMgn.AssocCtl = ""
        Me.xtbSplSellMgn.AutoCorrectDates = True
        Me.xtbSplSellMgn.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSplSellMgn.BorderStyle1 = CType(1, Short)
        Me.xtbSplSellMgn.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbSplSellMgn.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbSplSellMgn.DateMask = "dd/mm/yyyy"
        Me.xtbSplSellMgn.DecimalPlaces = CType(2, Short)
        Me.xtbSplSellMgn.DefaultText = ""
        Me.xtbSplSellMgn.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbSplSellMgn.Editable = True
        Me.xtbSplSellMgn.FieldName = ""
        Me.xtbSplSellMgn.ForeColor = System.Drawing.Color.Gray
        Me.xtbSplSellMgn.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSplSellMgn.InlineLabel = ""
        Me.xtbSplSellMgn.Location = New System.Drawing.Point(468, 58)
        Me.xtbSplSellMgn.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbSplSellMgn.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSplSellMgn.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSplSellMgn.MaintainState = True
        Me.xtbSplSellMgn.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSplSellMgn.Name = "xtbSplSellMgn"
        Me.xtbSplSellMgn.Persist = False
        Me.xtbSplSellMgn.RangeMax = 0.0R
        Me.xtbSplSellMgn.RangeMin = 0.0R
        Me.xtbSplSellMgn.ReadOnly = True
        Me.xtbSplSellMgn.Required = True
        Me.xtbSplSellMgn.SaveData = True
        Me.xtbSplSellMgn.Size = New System.Drawing.Size(148, 20)
        Me.xtbSplSellMgn.TabIndex = 11
        Me.xtbSplSellMgn.TabOnReturnKey = True
        Me.xtbSplSellMgn.ValidData = False
        Me.xtbSplSellMgn.ValidKeys = ""
        Me.xtbSplSellMgn.ValidKeysData = Nothing
        '
        'xtbSplBuyMgn
        '
        Me.xtbSplBuyMgn.Alignment = CType(0, Short)
        Me.xtbSplBuyMgn.AllowNegative = False
        Me.xtbSplBuyMgn.AllowSpaces = True
        Me.xtbSplBuyMgn.AllowSplChars = False
        Me.xtbSplBuyMgn.Appearance = 0
        Me.xtbSplBuyMgn.AssocCtl = ""
        Me.xtbSplBuyMgn.AutoCorrectDates = True
        Me.xtbSplBuyMgn.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSplBuyMgn.BorderStyle1 = CType(1, Short)
        Me.xtbSplBuyMgn.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbSplBuyMgn.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbSplBuyMgn.DateMask = "dd/mm/yyyy"
        Me.xtbSplBuyMgn.DecimalPlaces = CType(2, Short)
        Me.xtbSplBuyMgn.DefaultText = ""
        Me.xtbSplBuyMgn.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbSplBuyMgn.Editable = True
        Me.xtbSplBuyMgn.FieldName = ""
        Me.xtbSplBuyMgn.ForeColor = System.Drawing.Color.Gray
        Me.xtbSplBuyMgn.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSplBuyMgn.InlineLabel = ""
        Me.xtbSplBuyMgn.Location = New System.Drawing.Point(147, 58)
        Me.xtbSplBuyMgn.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbSplBuyMgn.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSplBuyMgn.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSplBuyMgn.MaintainState = True
        Me.xtbSplBuyMgn.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSplBuyMgn.Name = "xtbSplBuyMgn"
        Me.xtbSplBuyMgn.Persist = False
        Me.xtbSplBuyMgn.RangeMax = 0.0R
        Me.xtbSplBuyMgn.RangeMin = 0.0R
        Me.xtbSplBuyMgn.ReadOnly = True
        Me.xtbSplBuyMgn.Required = True
        Me.xtbSplBuyMgn.SaveData = True
        Me.xtbSplBuyMgn.Size = New System.Drawing.Size(148, 20)
        Me.xtbSplBuyMgn.TabIndex = 9
        Me.xtbSplBuyMgn.TabOnReturnKey = True
        Me.xtbSplBuyMgn.ValidData = False
        Me.xtbSplBuyMgn.ValidKeys = ""
        Me.xtbSplBuyMgn.ValidKeysData = Nothing
        '
        'xtbAddSellMgn
        '
        Me.xtbAddSellMgn.Alignment = CType(0, Short)
        Me.xtbAddSellMgn.AllowNegative = False
        Me.xtbAddSellMgn.AllowSpaces = True
        Me.xtbAddSellMgn.AllowSplChars = False
        Me.xtbAddSellMgn.Appearance = 0
        Me.xtbAddSellMgn.AssocCtl = ""
        Me.xtbAddSellMgn.AutoCorrectDates = True
        Me.xtbAddSellMgn.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAddSellMgn.BorderStyle1 = CType(1, Short)
        Me.xtbAddSellMgn.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbAddSellMgn.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbAddSellMgn.DateMask = "dd/mm/yyyy"
        Me.xtbAddSellMgn.DecimalPlaces = CType(2, Short)
        Me.xtbAddSellMgn.DefaultText = ""
        Me.xtbAddSellMgn.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAddSellMgn.Editable = True
        Me.xtbAddSellMgn.FieldName = ""
        Me.xtbAddSellMgn.ForeColor = System.Drawing.Color.Gray
        Me.xtbAddSellMgn.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAddSellMgn.InlineLabel = ""
        Me.xtbAddSellMgn.Location = New System.Drawing.Point(468, 34)
        Me.xtbAddSellMgn.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAddSellMgn.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAddSellMgn.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAddSellMgn.MaintainState = True
        Me.xtbAddSellMgn.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAddSellMgn.Name = "xtbAddSellMgn"
        Me.xtbAddSellMgn.Persist = False
        Me.xtbAddSellMgn.RangeMax = 0.0R
        Me.xtbAddSellMgn.RangeMin = 0.0R
        Me.xtbAddSellMgn.ReadOnly = True
        Me.xtbAddSellMgn.Required = True
        Me.xtbAddSellMgn.SaveData = True
        Me.xtbAddSellMgn.Size = New System.Drawing.Size(148, 20)
        Me.xtbAddSellMgn.TabIndex = 7
        Me.xtbAddSellMgn.TabOnReturnKey = True
        Me.xtbAddSellMgn.ValidData = False
        Me.xtbAddSellMgn.ValidKeys = ""
        Me.xtbAddSellMgn.ValidKeysData = Nothing
        '
        'xtbAddBuyMgn
        '
        Me.xtbAddBuyMgn.Alignment = CType(0, Short)
        Me.xtbAddBuyMgn.AllowNegative = False
        Me.xtbAddBuyMgn.AllowSpaces = True
        Me.xtbAddBuyMgn.AllowSplChars = False
        Me.xtbAddBuyMgn.Appearance = 0
        Me.xtbAddBuyMgn.AssocCtl = ""
        Me.xtbAddBuyMgn.AutoCorrectDates = True
        Me.xtbAddBuyMgn.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAddBuyMgn.BorderStyle1 = CType(1, Short)
        Me.xtbAddBuyMgn.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbAddBuyMgn.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbAddBuyMgn.DateMask = "dd/mm/yyyy"
        Me.xtbAddBuyMgn.DecimalPlaces = CType(2, Short)
        Me.xtbAddBuyMgn.DefaultText = ""
        Me.xtbAddBuyMgn.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAddBuyMgn.Editable = True
        Me.xtbAddBuyMgn.FieldName = ""
        Me.xtbAddBuyMgn.ForeColor = System.Drawing.Color.Gray
        Me.xtbAddBuyMgn.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAddBuyMgn.InlineLabel = ""
        Me.xtbAddBuyMgn.Location = New System.Drawing.Point(147, 34)
        Me.xtbAddBuyMgn.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAddBuyMgn.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAddBuyMgn.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAddBuyMgn.MaintainState = True
        Me.xtbAddBuyMgn.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAddBuyMgn.Name = "xtbAddBuyMgn"
        Me.xtbAddBuyMgn.Persist = False
        Me.xtbAddBuyMgn.RangeMax = 0.0R
        Me.xtbAddBuyMgn.RangeMin = 0.0R
        Me.xtbAddBuyMgn.ReadOnly = True
        Me.xtbAddBuyMgn.Required = True
        Me.xtbAddBuyMgn.SaveData = True
        Me.xtbAddBuyMgn.Size = New System.Drawing.Size(148, 20)
        Me.xtbAddBuyMgn.TabIndex = 5
        Me.xtbAddBuyMgn.TabOnReturnKey = True
        Me.xtbAddBuyMgn.ValidData = False
        Me.xtbAddBuyMgn.ValidKeys = ""
        Me.xtbAddBuyMgn.ValidKeysData = Nothing
        '
        'xtbInitSellMgn
        '
        Me.xtbInitSellMgn.Alignment = CType(0, Short)
        Me.xtbInitSellMgn.AllowNegative = False
        Me.xtbInitSellMgn.AllowSpaces = True
        Me.xtbInitSellMgn.AllowSplChars = False
        Me.xtbInitSellMgn.Appearance = 0
        Me.xtbInitSellMgn.AssocCtl = ""
        Me.xtbInitSellMgn.AutoCorrectDates = True
        Me.xtbInitSellMgn.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbInitSellMgn.BorderStyle1 = CType(1, Short)
        Me.xtbInitSellMgn.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbInitSellMgn.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbInitSellMgn.DateMask = "dd/mm/yyyy"
        Me.xtbInitSellMgn.DecimalPlaces = CType(2, Short)
        Me.xtbInitSellMgn.DefaultText = ""
        Me.xtbInitSellMgn.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbInitSellMgn.Editable = True
        Me.xtbInitSellMgn.FieldName = ""
        Me.xtbInitSellMgn.ForeColor = System.Drawing.Color.Gray
        Me.xtbInitSellMgn.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInitSellMgn.InlineLabel = ""
        Me.xtbInitSellMgn.Location = New System.Drawing.Point(468, 10)
        Me.xtbInitSellMgn.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbInitSellMgn.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInitSellMgn.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInitSellMgn.MaintainState = True
        Me.xtbInitSellMgn.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbInitSellMgn.Name = "xtbInitSellMgn"
        Me.xtbInitSellMgn.Persist = False
        Me.xtbInitSellMgn.RangeMax = 0.0R
        Me.xtbInitSellMgn.RangeMin = 0.0R
        Me.xtbInitSellMgn.ReadOnly = True
        Me.xtbInitSellMgn.Required = True
        Me.xtbInitSellMgn.SaveData = True
        Me.xtbInitSellMgn.Size = New System.Drawing.Size(148, 20)
        Me.xtbInitSellMgn.TabIndex = 3
        Me.xtbInitSellMgn.TabOnReturnKey = True
        Me.xtbInitSellMgn.ValidData = False
        Me.xtbInitSellMgn.ValidKeys = ""
        Me.xtbInitSellMgn.ValidKeysData = Nothing
        '
        'xtbInitBuyMgn
        '
        Me.xtbInitBuyMgn.Alignment = CType(0, Short)
        Me.xtbInitBuyMgn.AllowNegative = False
        Me.xtbInitBuyMgn.AllowSpaces = True
        Me.xtbInitBuyMgn.AllowSplChars = False
        Me.xtbInitBuyMgn.Appearance = 0
        Me.xtbInitBuyMgn.AssocCtl = ""
        Me.xtbInitBuyMgn.AutoCorrectDates = True
        Me.xtbInitBuyMgn.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbInitBuyMgn.BorderStyle1 = CType(1, Short)
        Me.xtbInitBuyMgn.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbInitBuyMgn.DataType = CType(0, xtb.xtb.eDataType)
        Me.xtbInitBuyMgn.DateMask = "dd/mm/yyyy"
        Me.xtbInitBuyMgn.DecimalPlaces = CType(2, Short)
        Me.xtbInitBuyMgn.DefaultText = ""
        Me.xtbInitBuyMgn.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbInitBuyMgn.Editable = True
        Me.xtbInitBuyMgn.FieldName = ""
        Me.xtbInitBuyMgn.ForeColor = System.Drawing.Color.Gray
        Me.xtbInitBuyMgn.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInitBuyMgn.InlineLabel = ""
        Me.xtbInitBuyMgn.Location = New System.Drawing.Point(147, 10)
        Me.xtbInitBuyMgn.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbInitBuyMgn.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInitBuyMgn.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInitBuyMgn.MaintainState = True
        Me.xtbInitBuyMgn.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbInitBuyMgn.Name = "xtbInitBuyMgn"
        Me.xtbInitBuyMgn.Persist = False
        Me.xtbInitBuyMgn.RangeMax = 0.0R
        Me.xtbInitBuyMgn.RangeMin = 0.0R
        Me.xtbInitBuyMgn.ReadOnly = True
        Me.xtbInitBuyMgn.Required = True
        Me.xtbInitBuyMgn.SaveData = True
        Me.xtbInitBuyMgn.Size = New System.Drawing.Size(148, 20)
        Me.xtbInitBuyMgn.TabIndex = 1
        Me.xtbInitBuyMgn.TabOnReturnKey = True
        Me.xtbInitBuyMgn.ValidData = False
        Me.xtbInitBuyMgn.ValidKeys = ""
        Me.xtbInitBuyMgn.ValidKeysData = Nothing
        '
        'lblpreExpirySellMar
        '
        Me.lblpreExpirySellMar.AutoSize = True
        Me.lblpreExpirySellMar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblpreExpirySellMar.Location = New System.Drawing.Point(324, 85)
        Me.lblpreExpirySellMar.Name = "lblpreExpirySellMar"
        Me.lblpreExpirySellMar.Size = New System.Drawing.Size(132, 13)
        Me.lblpreExpirySellMar.TabIndex = 14
        Me.lblpreExpirySellMar.Text = "Pre Expiry Sell Margin (%)"
        '
        'lblSplSellMargin
        '
        Me.lblSplSellMargin.AutoSize = True
        Me.lblSplSellMargin.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSplSellMargin.Location = New System.Drawing.Point(324, 61)
        Me.lblSplSellMargin.Name = "lblSplSellMargin"
        Me.lblSplSellMargin.Size = New System.Drawing.Size(116, 13)
        Me.lblSplSellMargin.TabIndex = 10
        Me.lblSplSellMargin.Text = "Special Sell Margin (%)"
        '
        'lblAddSellMar
        '
        Me.lblAddSellMar.AutoSize = True
        Me.lblAddSellMar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblAddSellMar.Location = New System.Drawing.Point(325, 37)
        Me.lblAddSellMar.Name = "lblAddSellMar"
        Me.lblAddSellMar.Size = New System.Drawing.Size(130, 13)
        Me.lblAddSellMar.TabIndex = 6
        Me.lblAddSellMar.Text = "Additional Sell Margin (%)"
        '
        'lblInitialSellMar
        '
        Me.lblInitialSellMar.AutoSize = True
        Me.lblInitialSellMar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblInitialSellMar.Location = New System.Drawing.Point(324, 13)
        Me.lblInitialSellMar.Name = "lblInitialSellMar"
        Me.lblInitialSellMar.Size = New System.Drawing.Size(109, 13)
        Me.lblInitialSellMar.TabIndex = 2
        Me.lblInitialSellMar.Text = "Initial Sell Margin (%)"
        '
        'lblpreExpiryBuyMar
        '
        Me.lblpreExpiryBuyMar.AutoSize = True
        Me.lblpreExpiryBuyMar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblpreExpiryBuyMar.Location = New System.Drawing.Point(8, 85)
        Me.lblpreExpiryBuyMar.Name = "lblpreExpiryBuyMar"
        Me.lblpreExpiryBuyMar.Size = New System.Drawing.Size(134, 13)
        Me.lblpreExpiryBuyMar.TabIndex = 12
        Me.lblpreExpiryBuyMar.Text = "Pre Expiry Buy Margin (%)"
        '
        'lblSplBuyMargin
        '
        Me.lblSplBuyMargin.AutoSize = True
        Me.lblSplBuyMargin.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSplBuyMargin.Location = New System.Drawing.Point(8, 61)
        Me.lblSplBuyMargin.Name = "lblSplBuyMargin"
        Me.lblSplBuyMargin.Size = New System.Drawing.Size(118, 13)
        Me.lblSplBuyMargin.TabIndex = 8
        Me.lblSplBuyMargin.Text = "Special Buy Margin (%)"
        '
        'lblAddBuyMargin
        '
        Me.lblAddBuyMargin.AutoSize = True
        Me.lblAddBuyMargin.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblAddBuyMargin.Location = New System.Drawing.Point(8, 37)
        Me.lblAddBuyMargin.Name = "lblAddBuyMargin"
        Me.lblAddBuyMargin.Size = New System.Drawing.Size(132, 13)
        Me.lblAddBuyMargin.TabIndex = 4
        Me.lblAddBuyMargin.Text = "Additional Buy Margin (%)"
        '
        'lblInitialBuyMar
        '
        Me.lblInitialBuyMar.AutoSize = True
        Me.lblInitialBuyMar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblInitialBuyMar.Location = New System.Drawing.Point(8, 13)
        Me.lblInitialBuyMar.Name = "lblInitialBuyMar"
        Me.lblInitialBuyMar.Size = New System.Drawing.Size(111, 13)
        Me.lblInitialBuyMar.TabIndex = 0
        Me.lblInitialBuyMar.Text = "Initial Buy Margin (%)"
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(632, 25)
        Me.tlsAddScrip.TabIndex = 3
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
        Me.tscSegment.Visible = False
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
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(549, 441)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 17
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmContSpecUM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(632, 470)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tlsAddScrip)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmContSpecUM"
        Me.Text = "Contract Specification"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
