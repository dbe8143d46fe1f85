Partial Class frmBulkOrder
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnSelectFile = New System.Windows.Forms.Button()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.btnUploadFile = New System.Windows.Forms.Button()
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
        Me.optBuy = New System.Windows.Forms.RadioButton()
        Me.pnlBS = New System.Windows.Forms.Panel()
        Me.optSell = New System.Windows.Forms.RadioButton()
        Me.chkIOC = New System.Windows.Forms.CheckBox()
        Me.lblValidity = New System.Windows.Forms.Label()
        Me.lblTriggerPrice = New System.Windows.Forms.Label()
        Me.lblLimitPrice = New System.Windows.Forms.Label()
        Me.lblDiscQty = New System.Windows.Forms.Label()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.xtbTriggerPrice = New xtb.xtb(Me.components)
        Me.xtbDiscQty = New xtb.xtb(Me.components)
        Me.xtbLimitPrice = New xtb.xtb(Me.components)
        Me.xtbQty = New xtb.xtb(Me.components)
        Me.cmbTIF = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbClientCode = New System.Windows.Forms.ComboBox()
        Me.lblProCli = New System.Windows.Forms.Label()
        Me.lblClientCode = New System.Windows.Forms.Label()
        Me.cmbProCli = New System.Windows.Forms.ComboBox()
        Me.pnlProd = New System.Windows.Forms.Panel()
        Me.optDelivery = New System.Windows.Forms.RadioButton()
        Me.optIntraDay = New System.Windows.Forms.RadioButton()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.btnSubmitAll = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.dtpGTD = New System.Windows.Forms.DateTimePicker()
        Me.lblClient = New System.Windows.Forms.Label()
        Me.grdBulkOrd = New DevExpress.XtraGrid.GridControl()
        Me.gdvBulkOrd = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tlsAddScrip.SuspendLayout()
        Me.pnlBS.SuspendLayout()
        Me.pnlProd.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.grdBulkOrd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdvBulkOrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Location = New System.Drawing.Point(34, 355)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(314, 20)
        Me.txtFile.TabIndex = cCLIENTCODE_OND
        '
        'btnSelectFile
        '
        Me.btnSelectFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSelectFile.Image = My.Resources.Resources.ellipses1
        Me.btnSelectFile.Location = New System.Drawing.Point(354, 353)
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.Size = New System.Drawing.Size(cORDNUMBER_OND, cORDNUMBER_OND)
        Me.btnSelectFile.TabIndex = cREMARKS_OND
        Me.btnSelectFile.UseVisualStyleBackColor = True
        '
        'lblFile
        '
        Me.lblFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(5, 358)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(cORDNUMBER_OND, 13)
        Me.lblFile.TabIndex = 20
        Me.lblFile.Text = "File"
        '
        'btnUploadFile
        '
        Me.btnUploadFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUploadFile.Location = New System.Drawing.Point(225, 382)
        Me.btnUploadFile.Name = "btnUploadFile"
        Me.btnUploadFile.Size = New System.Drawing.Size(75, cORDNUMBER_OND)
        Me.btnUploadFile.TabIndex = cORDNUMBER_OND
        Me.btnUploadFile.Text = "Upload File"
        Me.btnUploadFile.UseVisualStyleBackColor = True
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlsAddScrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(779, 29)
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
        Me.tscSegment.Size = New System.Drawing.Size(110, cORDNUMBER_OND)
        '
        'tscNSEScrips
        '
        Me.tscNSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNSEScrips.AutoSize = False
        Me.tscNSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNSEScrips.Name = "tscNSEScrips"
        Me.tscNSEScrips.Size = New System.Drawing.Size(100, cORDNUMBER_OND)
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
        Me.tscBSEScrips.Size = New System.Drawing.Size(100, cORDNUMBER_OND)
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
        Me.tscSeries.Size = New System.Drawing.Size(45, cORDNUMBER_OND)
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
        Me.tscNMInstType.Size = New System.Drawing.Size(84, cORDNUMBER_OND)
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
        Me.tscUnderlying.Size = New System.Drawing.Size(121, cORDNUMBER_OND)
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
        Me.tscICEXUnderlying.Size = New System.Drawing.Size(121, cORDNUMBER_OND)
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
        Me.tscInstType.Size = New System.Drawing.Size(84, cORDNUMBER_OND)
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
        Me.tscExpiry.Size = New System.Drawing.Size(84, cORDNUMBER_OND)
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
        Me.tscStrikePrice.Size = New System.Drawing.Size(84, cORDNUMBER_OND)
        Me.tscStrikePrice.Visible = False
        '
        'optBuy
        '
        Me.optBuy.AutoSize = True
        Me.optBuy.Location = New System.Drawing.Point(0, 0)
        Me.optBuy.Name = "optBuy"
        Me.optBuy.Size = New System.Drawing.Size(47, 17)
        Me.optBuy.TabIndex = 0
        Me.optBuy.TabStop = True
        Me.optBuy.Text = "BUY"
        Me.optBuy.UseVisualStyleBackColor = True
        '
        'pnlBS
        '
        Me.pnlBS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlBS.Controls.Add(Me.optSell)
        Me.pnlBS.Controls.Add(Me.optBuy)
        Me.pnlBS.Location = New System.Drawing.Point(8, 279)
        Me.pnlBS.Name = "pnlBS"
        Me.pnlBS.Size = New System.Drawing.Size(59, 38)
        Me.pnlBS.TabIndex = 2
        '
        'optSell
        '
        Me.optSell.AutoSize = True
        Me.optSell.Location = New System.Drawing.Point(0, 19)
        Me.optSell.Name = "optSell"
        Me.optSell.Size = New System.Drawing.Size(51, 17)
        Me.optSell.TabIndex = 1
        Me.optSell.TabStop = True
        Me.optSell.Text = "SELL"
        Me.optSell.UseVisualStyleBackColor = True
        '
        'chkIOC
        '
        Me.chkIOC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkIOC.AutoSize = True
        Me.chkIOC.ForeColor = System.Drawing.Color.Black
        Me.chkIOC.Location = New System.Drawing.Point(366, 299)
        Me.chkIOC.Name = "chkIOC"
        Me.chkIOC.Size = New System.Drawing.Size(44, 17)
        Me.chkIOC.TabIndex = cGROUPID_OND
        Me.chkIOC.Text = "&IOC"
        Me.chkIOC.UseVisualStyleBackColor = True
        '
        'lblValidity
        '
        Me.lblValidity.AutoSize = True
        Me.lblValidity.ForeColor = System.Drawing.Color.White
        Me.lblValidity.Location = New System.Drawing.Point(380, 273)
        Me.lblValidity.Name = "lblValidity"
        Me.lblValidity.Size = New System.Drawing.Size(40, 13)
        Me.lblValidity.TabIndex = 11
        Me.lblValidity.Text = "Validity"
        '
        'lblTriggerPrice
        '
        Me.lblTriggerPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTriggerPrice.AutoSize = True
        Me.lblTriggerPrice.ForeColor = System.Drawing.Color.Black
        Me.lblTriggerPrice.Location = New System.Drawing.Point(291, 281)
        Me.lblTriggerPrice.Name = "lblTriggerPrice"
        Me.lblTriggerPrice.Size = New System.Drawing.Size(67, 13)
        Me.lblTriggerPrice.TabIndex = 9
        Me.lblTriggerPrice.Text = "Trigger Price"
        '
        'lblLimitPrice
        '
        Me.lblLimitPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLimitPrice.AutoSize = True
        Me.lblLimitPrice.ForeColor = System.Drawing.Color.Black
        Me.lblLimitPrice.Location = New System.Drawing.Point(141, 281)
        Me.lblLimitPrice.Name = "lblLimitPrice"
        Me.lblLimitPrice.Size = New System.Drawing.Size(55, 13)
        Me.lblLimitPrice.TabIndex = 5
        Me.lblLimitPrice.Text = "Limit Price"
        '
        'lblDiscQty
        '
        Me.lblDiscQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDiscQty.AutoSize = True
        Me.lblDiscQty.ForeColor = System.Drawing.Color.Black
        Me.lblDiscQty.Location = New System.Drawing.Point(216, 281)
        Me.lblDiscQty.Name = "lblDiscQty"
        Me.lblDiscQty.Size = New System.Drawing.Size(47, 13)
        Me.lblDiscQty.TabIndex = 7
        Me.lblDiscQty.Text = "Disc Qty"
        '
        'lblQty
        '
        Me.lblQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblQty.AutoSize = True
        Me.lblQty.ForeColor = System.Drawing.Color.Black
        Me.lblQty.Location = New System.Drawing.Point(70, 281)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(cORDNUMBER_OND, 13)
        Me.lblQty.TabIndex = 3
        Me.lblQty.Text = "Qty"
        '
        'xtbTriggerPrice
        '
        Me.xtbTriggerPrice.Alignment = CType(0, UInt32)
        Me.xtbTriggerPrice.AllowDefaultDate = True
        Me.xtbTriggerPrice.AllowNegative = False
        Me.xtbTriggerPrice.AllowSpaces = False
        Me.xtbTriggerPrice.AllowSplChars = False
        Me.xtbTriggerPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.xtbTriggerPrice.Appearance = CType(0, UInt32)
        Me.xtbTriggerPrice.AssocCtl = ""
        Me.xtbTriggerPrice.AutoCorrectDates = True
        Me.xtbTriggerPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTriggerPrice.BorderStyle1 = CType(1, UInt32)
        Me.xtbTriggerPrice.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbTriggerPrice.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbTriggerPrice.DateMask = "dd/mm/yyyy"
        Me.xtbTriggerPrice.DecimalPlaces = CType(2, Short)
        Me.xtbTriggerPrice.DefaultText = ""
        Me.xtbTriggerPrice.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTriggerPrice.Editable = True
        Me.xtbTriggerPrice.FieldName = ""
        Me.xtbTriggerPrice.ForeColor = System.Drawing.Color.Gray
        Me.xtbTriggerPrice.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTriggerPrice.InlineLabel = ""
        Me.xtbTriggerPrice.Location = New System.Drawing.Point(291, 297)
        Me.xtbTriggerPrice.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTriggerPrice.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTriggerPrice.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTriggerPrice.MaintainState = True
        Me.xtbTriggerPrice.MaxLength = 9
        Me.xtbTriggerPrice.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTriggerPrice.Name = "xtbTriggerPrice"
        Me.xtbTriggerPrice.Persist = False
        Me.xtbTriggerPrice.RangeMax = 99999.0R
        Me.xtbTriggerPrice.RangeMin = 0R
        Me.xtbTriggerPrice.Required = True
        Me.xtbTriggerPrice.SaveData = False
        Me.xtbTriggerPrice.Size = New System.Drawing.Size(71, 20)
        Me.xtbTriggerPrice.TabIndex = 10
        Me.xtbTriggerPrice.TabOnReturnKey = True
        Me.xtbTriggerPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbTriggerPrice.ValidData = False
        Me.xtbTriggerPrice.ValidKeys = ""
        Me.xtbTriggerPrice.ValidKeysData = Nothing
        '
        'xtbDiscQty
        '
        Me.xtbDiscQty.Alignment = CType(0, UInt32)
        Me.xtbDiscQty.AllowDefaultDate = True
        Me.xtbDiscQty.AllowNegative = False
        Me.xtbDiscQty.AllowSpaces = False
        Me.xtbDiscQty.AllowSplChars = False
        Me.xtbDiscQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.xtbDiscQty.Appearance = CType(0, UInt32)
        Me.xtbDiscQty.AssocCtl = ""
        Me.xtbDiscQty.AutoCorrectDates = True
        Me.xtbDiscQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDiscQty.BorderStyle1 = CType(1, UInt32)
        Me.xtbDiscQty.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbDiscQty.DataType = CType(6, xtb.xtb.eDataType)
        Me.xtbDiscQty.DateMask = "dd/mm/yyyy"
        Me.xtbDiscQty.DecimalPlaces = CType(0, Short)
        Me.xtbDiscQty.DefaultText = ""
        Me.xtbDiscQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDiscQty.Editable = True
        Me.xtbDiscQty.FieldName = ""
        Me.xtbDiscQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbDiscQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDiscQty.InlineLabel = ""
        Me.xtbDiscQty.Location = New System.Drawing.Point(216, 297)
        Me.xtbDiscQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDiscQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDiscQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDiscQty.MaintainState = True
        Me.xtbDiscQty.MaxLength = 7
        Me.xtbDiscQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDiscQty.Name = "xtbDiscQty"
        Me.xtbDiscQty.Persist = False
        Me.xtbDiscQty.RangeMax = 999999.0R
        Me.xtbDiscQty.RangeMin = 0R
        Me.xtbDiscQty.Required = True
        Me.xtbDiscQty.SaveData = False
        Me.xtbDiscQty.Size = New System.Drawing.Size(71, 20)
        Me.xtbDiscQty.TabIndex = 8
        Me.xtbDiscQty.TabOnReturnKey = True
        Me.xtbDiscQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbDiscQty.ValidData = False
        Me.xtbDiscQty.ValidKeys = ""
        Me.xtbDiscQty.ValidKeysData = Nothing
        '
        'xtbLimitPrice
        '
        Me.xtbLimitPrice.Alignment = CType(0, UInt32)
        Me.xtbLimitPrice.AllowDefaultDate = True
        Me.xtbLimitPrice.AllowNegative = False
        Me.xtbLimitPrice.AllowSpaces = False
        Me.xtbLimitPrice.AllowSplChars = False
        Me.xtbLimitPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.xtbLimitPrice.Appearance = CType(0, UInt32)
        Me.xtbLimitPrice.AssocCtl = ""
        Me.xtbLimitPrice.AutoCorrectDates = True
        Me.xtbLimitPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLimitPrice.BorderStyle1 = CType(1, UInt32)
        Me.xtbLimitPrice.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbLimitPrice.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbLimitPrice.DateMask = "dd/mm/yyyy"
        Me.xtbLimitPrice.DecimalPlaces = CType(2, Short)
        Me.xtbLimitPrice.DefaultText = ""
        Me.xtbLimitPrice.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLimitPrice.Editable = True
        Me.xtbLimitPrice.FieldName = ""
        Me.xtbLimitPrice.ForeColor = System.Drawing.Color.Gray
        Me.xtbLimitPrice.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLimitPrice.InlineLabel = ""
        Me.xtbLimitPrice.Location = New System.Drawing.Point(141, 297)
        Me.xtbLimitPrice.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLimitPrice.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLimitPrice.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLimitPrice.MaintainState = True
        Me.xtbLimitPrice.MaxLength = 9
        Me.xtbLimitPrice.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLimitPrice.Name = "xtbLimitPrice"
        Me.xtbLimitPrice.Persist = False
        Me.xtbLimitPrice.RangeMax = 99999.0R
        Me.xtbLimitPrice.RangeMin = 0R
        Me.xtbLimitPrice.Required = True
        Me.xtbLimitPrice.SaveData = False
        Me.xtbLimitPrice.Size = New System.Drawing.Size(71, 20)
        Me.xtbLimitPrice.TabIndex = 6
        Me.xtbLimitPrice.TabOnReturnKey = True
        Me.xtbLimitPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbLimitPrice.ValidData = False
        Me.xtbLimitPrice.ValidKeys = ""
        Me.xtbLimitPrice.ValidKeysData = Nothing
        '
        'xtbQty
        '
        Me.xtbQty.Alignment = CType(0, UInt32)
        Me.xtbQty.AllowDefaultDate = True
        Me.xtbQty.AllowNegative = False
        Me.xtbQty.AllowSpaces = False
        Me.xtbQty.AllowSplChars = False
        Me.xtbQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.xtbQty.Appearance = CType(0, UInt32)
        Me.xtbQty.AssocCtl = ""
        Me.xtbQty.AutoCorrectDates = True
        Me.xtbQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQty.BorderStyle1 = CType(1, UInt32)
        Me.xtbQty.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbQty.DataType = CType(6, xtb.xtb.eDataType)
        Me.xtbQty.DateMask = "dd/mm/yyyy"
        Me.xtbQty.DecimalPlaces = CType(0, Short)
        Me.xtbQty.DefaultText = ""
        Me.xtbQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbQty.Editable = True
        Me.xtbQty.FieldName = ""
        Me.xtbQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.InlineLabel = ""
        Me.xtbQty.Location = New System.Drawing.Point(70, 297)
        Me.xtbQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.MaintainState = True
        Me.xtbQty.MaxLength = 7
        Me.xtbQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQty.Name = "xtbQty"
        Me.xtbQty.Persist = False
        Me.xtbQty.RangeMax = 999999.0R
        Me.xtbQty.RangeMin = 0R
        Me.xtbQty.Required = True
        Me.xtbQty.SaveData = False
        Me.xtbQty.Size = New System.Drawing.Size(67, 20)
        Me.xtbQty.TabIndex = 4
        Me.xtbQty.TabOnReturnKey = True
        Me.xtbQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbQty.ValidData = False
        Me.xtbQty.ValidKeys = ""
        Me.xtbQty.ValidKeysData = Nothing
        '
        'cmbTIF
        '
        Me.cmbTIF.AccessibleRole = System.Windows.Forms.AccessibleRole.ListItem
        Me.cmbTIF.AllowDrop = True
        Me.cmbTIF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbTIF.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbTIF.FormattingEnabled = True
        Me.cmbTIF.Location = New System.Drawing.Point(366, 296)
        Me.cmbTIF.Name = "cmbTIF"
        Me.cmbTIF.Size = New System.Drawing.Size(49, cCLIENTCODE_OND)
        Me.cmbTIF.Sorted = True
        Me.cmbTIF.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(364, 281)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Validity"
        '
        'cmbClientCode
        '
        Me.cmbClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbClientCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmbClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbClientCode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmbClientCode.ForeColor = System.Drawing.Color.Black
        Me.cmbClientCode.FormattingEnabled = True
        Me.cmbClientCode.Location = New System.Drawing.Point(571, 294)
        Me.cmbClientCode.Name = "cmbClientCode"
        Me.cmbClientCode.Size = New System.Drawing.Size(84, cCLIENTCODE_OND)
        Me.cmbClientCode.TabIndex = 17
        '
        'lblProCli
        '
        Me.lblProCli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblProCli.AutoSize = True
        Me.lblProCli.ForeColor = System.Drawing.Color.Black
        Me.lblProCli.Location = New System.Drawing.Point(505, 281)
        Me.lblProCli.Name = "lblProCli"
        Me.lblProCli.Size = New System.Drawing.Size(54, 13)
        Me.lblProCli.TabIndex = 14
        Me.lblProCli.Text = "Pro/Client"
        '
        'lblClientCode
        '
        Me.lblClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.ForeColor = System.Drawing.Color.Black
        Me.lblClientCode.Location = New System.Drawing.Point(568, 281)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(61, 13)
        Me.lblClientCode.TabIndex = 16
        Me.lblClientCode.Text = "Client Code"
        '
        'cmbProCli
        '
        Me.cmbProCli.AccessibleRole = System.Windows.Forms.AccessibleRole.ListItem
        Me.cmbProCli.AllowDrop = True
        Me.cmbProCli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbProCli.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbProCli.FormattingEnabled = True
        Me.cmbProCli.Location = New System.Drawing.Point(508, 294)
        Me.cmbProCli.Name = "cmbProCli"
        Me.cmbProCli.Size = New System.Drawing.Size(58, cCLIENTCODE_OND)
        Me.cmbProCli.Sorted = True
        Me.cmbProCli.TabIndex = 15
        Me.cmbProCli.TabStop = False
        '
        'pnlProd
        '
        Me.pnlProd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlProd.Controls.Add(Me.optDelivery)
        Me.pnlProd.Controls.Add(Me.optIntraDay)
        Me.pnlProd.Location = New System.Drawing.Point(661, 284)
        Me.pnlProd.Name = "pnlProd"
        Me.pnlProd.Size = New System.Drawing.Size(71, 31)
        Me.pnlProd.TabIndex = 18
        '
        'optDelivery
        '
        Me.optDelivery.AutoSize = True
        Me.optDelivery.ForeColor = System.Drawing.Color.Black
        Me.optDelivery.Location = New System.Drawing.Point(1, 15)
        Me.optDelivery.Name = "optDelivery"
        Me.optDelivery.Size = New System.Drawing.Size(63, 17)
        Me.optDelivery.TabIndex = 1
        Me.optDelivery.TabStop = True
        Me.optDelivery.Text = "Delivery"
        Me.optDelivery.UseVisualStyleBackColor = True
        '
        'optIntraDay
        '
        Me.optIntraDay.AutoSize = True
        Me.optIntraDay.ForeColor = System.Drawing.Color.Black
        Me.optIntraDay.Location = New System.Drawing.Point(1, -1)
        Me.optIntraDay.Name = "optIntraDay"
        Me.optIntraDay.Size = New System.Drawing.Size(65, 17)
        Me.optIntraDay.TabIndex = 0
        Me.optIntraDay.TabStop = True
        Me.optIntraDay.Text = "IntraDay"
        Me.optIntraDay.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(658, 321)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, cORDNUMBER_OND)
        Me.btnAdd.TabIndex = 19
        Me.btnAdd.Text = "&Add/Modify"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(302, 382)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, cORDNUMBER_OND)
        Me.btnSave.TabIndex = cCOL_OND
        Me.btnSave.Text = "Save to File"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnSubmit
        '
        Me.btnSubmit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSubmit.Location = New System.Drawing.Point(508, 382)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(75, cORDNUMBER_OND)
        Me.btnSubmit.TabIndex = cPRODTYPE_OND
        Me.btnSubmit.Text = "Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'btnSubmitAll
        '
        Me.btnSubmitAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSubmitAll.Location = New System.Drawing.Point(583, 382)
        Me.btnSubmitAll.Name = "btnSubmitAll"
        Me.btnSubmitAll.Size = New System.Drawing.Size(75, cORDNUMBER_OND)
        Me.btnSubmitAll.TabIndex = cGROUPID_OND
        Me.btnSubmitAll.Text = "Submit All"
        Me.btnSubmitAll.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(658, 382)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, cORDNUMBER_OND)
        Me.btnClear.TabIndex = 27
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tlsAddScrip)
        Me.Panel2.Location = New System.Drawing.Point(8, 249)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(779, 29)
        Me.Panel2.TabIndex = 35
        '
        'dtpGTD
        '
        Me.dtpGTD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpGTD.CustomFormat = "dd-MMM-yyyy"
        Me.dtpGTD.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGTD.Location = New System.Drawing.Point(416, 295)
        Me.dtpGTD.Name = "dtpGTD"
        Me.dtpGTD.Size = New System.Drawing.Size(85, 20)
        Me.dtpGTD.TabIndex = 37
        '
        'lblClient
        '
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.ForeColor = System.Drawing.Color.White
        Me.lblClient.Location = New System.Drawing.Point(509, 321)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(146, cORDNUMBER_OND)
        Me.lblClient.TabIndex = 38
        Me.lblClient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdBulkOrd
        '
        Me.grdBulkOrd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdBulkOrd.Location = New System.Drawing.Point(8, 12)
        Me.grdBulkOrd.MainView = Me.gdvBulkOrd
        Me.grdBulkOrd.Name = "grdBulkOrd"
        Me.grdBulkOrd.Size = New System.Drawing.Size(724, 231)
        Me.grdBulkOrd.TabIndex = 39
        Me.grdBulkOrd.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gdvBulkOrd})
        '
        'gdvBulkOrd
        '
        Me.gdvBulkOrd.GridControl = Me.grdBulkOrd
        Me.gdvBulkOrd.Name = "gdvBulkOrd"
        '
        'frmBulkOrder
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 417)
        Me.Controls.Add(Me.grdBulkOrd)
        Me.Controls.Add(Me.lblClient)
        Me.Controls.Add(Me.dtpGTD)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnSubmitAll)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.pnlProd)
        Me.Controls.Add(Me.cmbClientCode)
        Me.Controls.Add(Me.lblProCli)
        Me.Controls.Add(Me.lblClientCode)
        Me.Controls.Add(Me.cmbProCli)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblValidity)
        Me.Controls.Add(Me.lblTriggerPrice)
        Me.Controls.Add(Me.lblLimitPrice)
        Me.Controls.Add(Me.lblDiscQty)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.xtbTriggerPrice)
        Me.Controls.Add(Me.xtbDiscQty)
        Me.Controls.Add(Me.xtbLimitPrice)
        Me.Controls.Add(Me.xtbQty)
        Me.Controls.Add(Me.pnlBS)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnUploadFile)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.btnSelectFile)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.cmbTIF)
        Me.Controls.Add(Me.chkIOC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmBulkOrder"
        Me.Text = "Bulk Order Entry"
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.pnlBS.ResumeLayout(False)
        Me.pnlBS.PerformLayout()
        Me.pnlProd.ResumeLayout(False)
        Me.pnlProd.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.grdBulkOrd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdvBulkOrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
