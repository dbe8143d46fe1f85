Partial Class frmOrder
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrder))
        Me.lblExch = New System.Windows.Forms.Label()
        Me.cmbExch = New System.Windows.Forms.ComboBox()
        Me.xtbBuySell = New xtb.xtb(Me.components)
        Me.xtbQty = New xtb.xtb(Me.components)
        Me.lblQty = New System.Windows.Forms.Label()
        Me.xtbLimitPrice = New xtb.xtb(Me.components)
        Me.lblLimitPrice = New System.Windows.Forms.Label()
        Me.xtbDiscQty = New xtb.xtb(Me.components)
        Me.xtbTriggerPrice = New xtb.xtb(Me.components)
        Me.lblDiscQty = New System.Windows.Forms.Label()
        Me.lblTriggerPrice = New System.Windows.Forms.Label()
        Me.btnPlace = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkIOC = New System.Windows.Forms.CheckBox()
        Me.lblClientCode = New System.Windows.Forms.Label()
        Me.btnConfirm = New System.Windows.Forms.Button()
        Me.cmbUnderlying = New System.Windows.Forms.ComboBox()
        Me.cmbExpiry = New System.Windows.Forms.ComboBox()
        Me.cmbStrikePrice = New System.Windows.Forms.ComboBox()
        Me.cmbInstType = New System.Windows.Forms.ComboBox()
        Me.lblUnderlying = New System.Windows.Forms.Label()
        Me.lblExpiry = New System.Windows.Forms.Label()
        Me.lblStrikePrice = New System.Windows.Forms.Label()
        Me.lblInstType = New System.Windows.Forms.Label()
        Me.cmbSeries = New System.Windows.Forms.ComboBox()
        Me.cmbNSEScrip = New System.Windows.Forms.ComboBox()
        Me.lblSeries = New System.Windows.Forms.Label()
        Me.lblScrip = New System.Windows.Forms.Label()
        Me.cmbBSEScrip = New System.Windows.Forms.ComboBox()
        Me.pnlScripSelect = New System.Windows.Forms.Panel()
        Me.lblScripName = New System.Windows.Forms.Label()
        Me.txtScrip = New System.Windows.Forms.TextBox()
        Me.txtSeries = New System.Windows.Forms.TextBox()
        Me.txtExpiry = New System.Windows.Forms.TextBox()
        Me.txtStrikePrice = New System.Windows.Forms.TextBox()
        Me.txtExch = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlProd = New System.Windows.Forms.Panel()
        Me.optDelivery = New System.Windows.Forms.RadioButton()
        Me.optIntraDay = New System.Windows.Forms.RadioButton()
        Me.cmbTIF = New System.Windows.Forms.ComboBox()
        Me.lblValidity = New System.Windows.Forms.Label()
        Me.dtpGTD = New System.Windows.Forms.DateTimePicker()
        Me.cboWrHsLoc = New System.Windows.Forms.ComboBox()
        Me.lblProCli = New System.Windows.Forms.Label()
        Me.cmbProCli = New System.Windows.Forms.ComboBox()
        Me.txtClientCode = New xtb.xtb(Me.components)
        Me.lblClient = New System.Windows.Forms.Label()
        Me.pnlOCO = New System.Windows.Forms.Panel()
        Me.xtbTSLTicks = New xtb.xtb(Me.components)
        Me.chkTSL = New System.Windows.Forms.CheckBox()
        Me.pnlSLPr1 = New System.Windows.Forms.Panel()
        Me.xtbSLPrTicks = New xtb.xtb(Me.components)
        Me.xtbSLPrAbs = New xtb.xtb(Me.components)
        Me.optSLTicks = New System.Windows.Forms.RadioButton()
        Me.optSLAbs = New System.Windows.Forms.RadioButton()
        Me.pnlSLPr = New System.Windows.Forms.Panel()
        Me.optSLATP = New System.Windows.Forms.RadioButton()
        Me.optSLLTP = New System.Windows.Forms.RadioButton()
        Me.lblSep = New System.Windows.Forms.Label()
        Me.lblSL = New System.Windows.Forms.Label()
        Me.pnlTPPr1 = New System.Windows.Forms.Panel()
        Me.xtbTPPrTicks = New xtb.xtb(Me.components)
        Me.xtbTPPrAbs = New xtb.xtb(Me.components)
        Me.optTPTicks = New System.Windows.Forms.RadioButton()
        Me.optTPAbs = New System.Windows.Forms.RadioButton()
        Me.pnlTPPr = New System.Windows.Forms.Panel()
        Me.optTPATP = New System.Windows.Forms.RadioButton()
        Me.optTPLTP = New System.Windows.Forms.RadioButton()
        Me.lblTP = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.pnlScripSelect.SuspendLayout()
        Me.pnlProd.SuspendLayout()
        Me.pnlOCO.SuspendLayout()
        Me.pnlSLPr1.SuspendLayout()
        Me.pnlSLPr.SuspendLayout()
        Me.pnlTPPr1.SuspendLayout()
        Me.pnlTPPr.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblExch
        '
        Me.lblExch.AutoSize = True
        Me.lblExch.ForeColor = System.Drawing.Color.White
        Me.lblExch.Location = New System.Drawing.Point(3, 0)
        Me.lblExch.Name = "lblExch"
        Me.lblExch.Size = New System.Drawing.Size(54, 13)
        Me.lblExch.TabIndex = 0
        Me.lblExch.Text = "Exchange"
        '
        'cmbExch
        '
        Me.cmbExch.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbExch.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbExch.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmbExch.ForeColor = System.Drawing.Color.Black
        Me.cmbExch.FormattingEnabled = True
        Me.cmbExch.Location = New System.Drawing.Point(6, 16)
        Me.cmbExch.Name = "cmbExch"
        Me.cmbExch.Size = New System.Drawing.Size(83, 22)
        Me.cmbExch.TabIndex = 1
        Me.cmbExch.Tag = "txtExch"
        '
        'xtbBuySell
        '
        Me.xtbBuySell.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbBuySell.AllowDefaultDate = True
        Me.xtbBuySell.AllowNegative = False
        Me.xtbBuySell.AllowSpaces = True
        Me.xtbBuySell.AllowSplChars = False
        Me.xtbBuySell.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbBuySell.AssocCtl = ""
        Me.xtbBuySell.AutoCorrectDates = True
        Me.xtbBuySell.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBuySell.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.xtbBuySell.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbBuySell.CaseType = xtb.xtb.eCaseType.None
        Me.xtbBuySell.DataType = xtb.xtb.eDataType.Char
        Me.xtbBuySell.DateMask = "dd/mm/yyyy"
        Me.xtbBuySell.DecimalPlaces = CType(2, Short)
        Me.xtbBuySell.DefaultText = ""
        Me.xtbBuySell.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBuySell.Editable = False
        Me.xtbBuySell.FieldName = ""
        Me.xtbBuySell.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xtbBuySell.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBuySell.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBuySell.InlineLabel = ""
        Me.xtbBuySell.Location = New System.Drawing.Point(7, 9)
        Me.xtbBuySell.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBuySell.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBuySell.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBuySell.MaintainState = True
        Me.xtbBuySell.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBuySell.Name = "xtbBuySell"
        Me.xtbBuySell.Persist = False
        Me.xtbBuySell.RangeMax = 0.0R
        Me.xtbBuySell.RangeMin = 0.0R
        Me.xtbBuySell.ReadOnly = True
        Me.xtbBuySell.Required = True
        Me.xtbBuySell.SaveData = True
        Me.xtbBuySell.Size = New System.Drawing.Size(60, 33)
        Me.xtbBuySell.TabIndex = 0
        Me.xtbBuySell.TabOnReturnKey = True
        Me.xtbBuySell.TabStop = False
        Me.xtbBuySell.Text = "SELL"
        Me.xtbBuySell.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.xtbBuySell.ValidData = False
        Me.xtbBuySell.ValidKeys = "BbSs"
        Me.xtbBuySell.ValidKeysData = New String(3) {"BUY", "BUY", "SELL", "SELL"}
        '
        'xtbQty
        '
        Me.xtbQty.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbQty.AllowDefaultDate = True
        Me.xtbQty.AllowNegative = False
        Me.xtbQty.AllowSpaces = False
        Me.xtbQty.AllowSplChars = False
        Me.xtbQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.xtbQty.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbQty.AssocCtl = ""
        Me.xtbQty.AutoCorrectDates = True
        Me.xtbQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQty.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbQty.CaseType = xtb.xtb.eCaseType.None
        Me.xtbQty.DataType = xtb.xtb.eDataType.Integer
        Me.xtbQty.DateMask = "dd/mm/yyyy"
        Me.xtbQty.DecimalPlaces = CType(0, Short)
        Me.xtbQty.DefaultText = ""
        Me.xtbQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbQty.Editable = True
        Me.xtbQty.FieldName = ""
        Me.xtbQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.InlineLabel = ""
        Me.xtbQty.Location = New System.Drawing.Point(513, 20)
        Me.xtbQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.MaintainState = True
        Me.xtbQty.MaxLength = 7
        Me.xtbQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQty.Name = "xtbQty"
        Me.xtbQty.Persist = False
        Me.xtbQty.RangeMax = 999999.0R
        Me.xtbQty.RangeMin = 1.0R
        Me.xtbQty.Required = True
        Me.xtbQty.SaveData = True
        Me.xtbQty.Size = New System.Drawing.Size(71, 21)
        Me.xtbQty.TabIndex = 3
        Me.xtbQty.TabOnReturnKey = True
        Me.xtbQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbQty.ValidData = False
        Me.xtbQty.ValidKeys = ""
        Me.xtbQty.ValidKeysData = Nothing
        '
        'lblQty
        '
        Me.lblQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblQty.AutoSize = True
        Me.lblQty.ForeColor = System.Drawing.Color.White
        Me.lblQty.Location = New System.Drawing.Point(510, 4)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(25, 13)
        Me.lblQty.TabIndex = 2
        Me.lblQty.Text = "Qty"
        '
        'xtbLimitPrice
        '
        Me.xtbLimitPrice.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbLimitPrice.AllowDefaultDate = True
        Me.xtbLimitPrice.AllowNegative = False
        Me.xtbLimitPrice.AllowSpaces = False
        Me.xtbLimitPrice.AllowSplChars = False
        Me.xtbLimitPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.xtbLimitPrice.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbLimitPrice.AssocCtl = ""
        Me.xtbLimitPrice.AutoCorrectDates = True
        Me.xtbLimitPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLimitPrice.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbLimitPrice.CaseType = xtb.xtb.eCaseType.None
        Me.xtbLimitPrice.DataType = xtb.xtb.eDataType.Double
        Me.xtbLimitPrice.DateMask = "dd/mm/yyyy"
        Me.xtbLimitPrice.DecimalPlaces = CType(2, Short)
        Me.xtbLimitPrice.DefaultText = ""
        Me.xtbLimitPrice.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLimitPrice.Editable = True
        Me.xtbLimitPrice.FieldName = ""
        Me.xtbLimitPrice.ForeColor = System.Drawing.Color.Gray
        Me.xtbLimitPrice.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLimitPrice.InlineLabel = ""
        Me.xtbLimitPrice.Location = New System.Drawing.Point(588, 20)
        Me.xtbLimitPrice.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLimitPrice.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLimitPrice.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLimitPrice.MaintainState = True
        Me.xtbLimitPrice.MaxLength = 9
        Me.xtbLimitPrice.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLimitPrice.Name = "xtbLimitPrice"
        Me.xtbLimitPrice.Persist = False
        Me.xtbLimitPrice.RangeMax = 99999.0R
        Me.xtbLimitPrice.RangeMin = 0.0R
        Me.xtbLimitPrice.Required = True
        Me.xtbLimitPrice.SaveData = True
        Me.xtbLimitPrice.Size = New System.Drawing.Size(71, 21)
        Me.xtbLimitPrice.TabIndex = 5
        Me.xtbLimitPrice.TabOnReturnKey = True
        Me.xtbLimitPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbLimitPrice.ValidData = False
        Me.xtbLimitPrice.ValidKeys = ""
        Me.xtbLimitPrice.ValidKeysData = Nothing
        '
        'lblLimitPrice
        '
        Me.lblLimitPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLimitPrice.AutoSize = True
        Me.lblLimitPrice.ForeColor = System.Drawing.Color.White
        Me.lblLimitPrice.Location = New System.Drawing.Point(585, 4)
        Me.lblLimitPrice.Name = "lblLimitPrice"
        Me.lblLimitPrice.Size = New System.Drawing.Size(54, 13)
        Me.lblLimitPrice.TabIndex = 4
        Me.lblLimitPrice.Text = "Limit Price"
        '
        'xtbDiscQty
        '
        Me.xtbDiscQty.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbDiscQty.AllowDefaultDate = True
        Me.xtbDiscQty.AllowNegative = False
        Me.xtbDiscQty.AllowSpaces = False
        Me.xtbDiscQty.AllowSplChars = False
        Me.xtbDiscQty.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbDiscQty.AssocCtl = ""
        Me.xtbDiscQty.AutoCorrectDates = True
        Me.xtbDiscQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDiscQty.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbDiscQty.CaseType = xtb.xtb.eCaseType.None
        Me.xtbDiscQty.DataType = xtb.xtb.eDataType.Integer
        Me.xtbDiscQty.DateMask = "dd/mm/yyyy"
        Me.xtbDiscQty.DecimalPlaces = CType(0, Short)
        Me.xtbDiscQty.DefaultText = ""
        Me.xtbDiscQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDiscQty.Editable = True
        Me.xtbDiscQty.FieldName = ""
        Me.xtbDiscQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbDiscQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDiscQty.InlineLabel = ""
        Me.xtbDiscQty.Location = New System.Drawing.Point(7, 61)
        Me.xtbDiscQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDiscQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDiscQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDiscQty.MaintainState = True
        Me.xtbDiscQty.MaxLength = 7
        Me.xtbDiscQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDiscQty.Name = "xtbDiscQty"
        Me.xtbDiscQty.Persist = False
        Me.xtbDiscQty.RangeMax = 999999.0R
        Me.xtbDiscQty.RangeMin = 0.0R
        Me.xtbDiscQty.Required = True
        Me.xtbDiscQty.SaveData = True
        Me.xtbDiscQty.Size = New System.Drawing.Size(71, 21)
        Me.xtbDiscQty.TabIndex = 7
        Me.xtbDiscQty.TabOnReturnKey = True
        Me.xtbDiscQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbDiscQty.ValidData = False
        Me.xtbDiscQty.ValidKeys = ""
        Me.xtbDiscQty.ValidKeysData = Nothing
        '
        'xtbTriggerPrice
        '
        Me.xtbTriggerPrice.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbTriggerPrice.AllowDefaultDate = True
        Me.xtbTriggerPrice.AllowNegative = False
        Me.xtbTriggerPrice.AllowSpaces = False
        Me.xtbTriggerPrice.AllowSplChars = False
        Me.xtbTriggerPrice.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbTriggerPrice.AssocCtl = ""
        Me.xtbTriggerPrice.AutoCorrectDates = True
        Me.xtbTriggerPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTriggerPrice.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbTriggerPrice.CaseType = xtb.xtb.eCaseType.None
        Me.xtbTriggerPrice.DataType = xtb.xtb.eDataType.Double
        Me.xtbTriggerPrice.DateMask = "dd/mm/yyyy"
        Me.xtbTriggerPrice.DecimalPlaces = CType(2, Short)
        Me.xtbTriggerPrice.DefaultText = ""
        Me.xtbTriggerPrice.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTriggerPrice.Editable = True
        Me.xtbTriggerPrice.FieldName = ""
        Me.xtbTriggerPrice.ForeColor = System.Drawing.Color.Gray
        Me.xtbTriggerPrice.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTriggerPrice.InlineLabel = ""
        Me.xtbTriggerPrice.Location = New System.Drawing.Point(82, 61)
        Me.xtbTriggerPrice.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTriggerPrice.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTriggerPrice.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTriggerPrice.MaintainState = True
        Me.xtbTriggerPrice.MaxLength = 9
        Me.xtbTriggerPrice.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTriggerPrice.Name = "xtbTriggerPrice"
        Me.xtbTriggerPrice.Persist = False
        Me.xtbTriggerPrice.RangeMax = 99999.0R
        Me.xtbTriggerPrice.RangeMin = 0.0R
        Me.xtbTriggerPrice.Required = True
        Me.xtbTriggerPrice.SaveData = True
        Me.xtbTriggerPrice.Size = New System.Drawing.Size(71, 21)
        Me.xtbTriggerPrice.TabIndex = 9
        Me.xtbTriggerPrice.TabOnReturnKey = True
        Me.xtbTriggerPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbTriggerPrice.ValidData = False
        Me.xtbTriggerPrice.ValidKeys = ""
        Me.xtbTriggerPrice.ValidKeysData = Nothing
        '
        'lblDiscQty
        '
        Me.lblDiscQty.AutoSize = True
        Me.lblDiscQty.ForeColor = System.Drawing.Color.White
        Me.lblDiscQty.Location = New System.Drawing.Point(4, 45)
        Me.lblDiscQty.Name = "lblDiscQty"
        Me.lblDiscQty.Size = New System.Drawing.Size(47, 13)
        Me.lblDiscQty.TabIndex = 6
        Me.lblDiscQty.Text = "Disc Qty"
        '
        'lblTriggerPrice
        '
        Me.lblTriggerPrice.AutoSize = True
        Me.lblTriggerPrice.ForeColor = System.Drawing.Color.White
        Me.lblTriggerPrice.Location = New System.Drawing.Point(79, 45)
        Me.lblTriggerPrice.Name = "lblTriggerPrice"
        Me.lblTriggerPrice.Size = New System.Drawing.Size(67, 13)
        Me.lblTriggerPrice.TabIndex = 8
        Me.lblTriggerPrice.Text = "Trigger Price"
        '
        'btnPlace
        '
        Me.btnPlace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlace.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPlace.Location = New System.Drawing.Point(0, 1)
        Me.btnPlace.Name = "btnPlace"
        Me.btnPlace.Size = New System.Drawing.Size(72, 21)
        Me.btnPlace.TabIndex = 2
        Me.btnPlace.Text = "&Place"
        Me.btnPlace.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(70, 1)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 21)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "C&lose"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'chkIOC
        '
        Me.chkIOC.AutoSize = True
        Me.chkIOC.ForeColor = System.Drawing.Color.White
        Me.chkIOC.Location = New System.Drawing.Point(157, 63)
        Me.chkIOC.Name = "chkIOC"
        Me.chkIOC.Size = New System.Drawing.Size(45, 17)
        Me.chkIOC.TabIndex = 11
        Me.chkIOC.Text = "&IOC"
        Me.chkIOC.UseVisualStyleBackColor = True
        '
        'lblClientCode
        '
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.ForeColor = System.Drawing.Color.White
        Me.lblClientCode.Location = New System.Drawing.Point(366, 48)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(62, 13)
        Me.lblClientCode.TabIndex = 15
        Me.lblClientCode.Text = "Client Code"
        '
        'btnConfirm
        '
        Me.btnConfirm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConfirm.BackColor = System.Drawing.Color.Azure
        Me.btnConfirm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnConfirm.ForeColor = System.Drawing.Color.Blue
        Me.btnConfirm.Location = New System.Drawing.Point(0, 2)
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(72, 21)
        Me.btnConfirm.TabIndex = 0
        Me.btnConfirm.Text = "Co&nfirm"
        Me.btnConfirm.UseVisualStyleBackColor = False
        Me.btnConfirm.Visible = False
        '
        'cmbUnderlying
        '
        Me.cmbUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbUnderlying.ForeColor = System.Drawing.Color.Black
        Me.cmbUnderlying.FormattingEnabled = True
        Me.cmbUnderlying.Location = New System.Drawing.Point(93, 16)
        Me.cmbUnderlying.Name = "cmbUnderlying"
        Me.cmbUnderlying.Size = New System.Drawing.Size(98, 21)
        Me.cmbUnderlying.TabIndex = 9
        Me.cmbUnderlying.TabStop = False
        Me.cmbUnderlying.Tag = "txtScrip"
        '
        'cmbExpiry
        '
        Me.cmbExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbExpiry.FormattingEnabled = True
        Me.cmbExpiry.Location = New System.Drawing.Point(271, 16)
        Me.cmbExpiry.Name = "cmbExpiry"
        Me.cmbExpiry.Size = New System.Drawing.Size(84, 21)
        Me.cmbExpiry.TabIndex = 8
        Me.cmbExpiry.TabStop = False
        Me.cmbExpiry.Tag = "txtExpiry"
        '
        'cmbStrikePrice
        '
        Me.cmbStrikePrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbStrikePrice.FormattingEnabled = True
        Me.cmbStrikePrice.Location = New System.Drawing.Point(361, 16)
        Me.cmbStrikePrice.Name = "cmbStrikePrice"
        Me.cmbStrikePrice.Size = New System.Drawing.Size(77, 21)
        Me.cmbStrikePrice.TabIndex = 10
        Me.cmbStrikePrice.TabStop = False
        Me.cmbStrikePrice.Tag = "txtStrikePrice"
        '
        'cmbInstType
        '
        Me.cmbInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbInstType.FormattingEnabled = True
        Me.cmbInstType.Location = New System.Drawing.Point(197, 16)
        Me.cmbInstType.Name = "cmbInstType"
        Me.cmbInstType.Size = New System.Drawing.Size(68, 21)
        Me.cmbInstType.TabIndex = 8
        Me.cmbInstType.TabStop = False
        Me.cmbInstType.Tag = "txtSeries"
        '
        'lblUnderlying
        '
        Me.lblUnderlying.AutoSize = True
        Me.lblUnderlying.ForeColor = System.Drawing.Color.Blue
        Me.lblUnderlying.Location = New System.Drawing.Point(90, 0)
        Me.lblUnderlying.Name = "lblUnderlying"
        Me.lblUnderlying.Size = New System.Drawing.Size(58, 13)
        Me.lblUnderlying.TabIndex = 8
        Me.lblUnderlying.Text = "Underlying"
        '
        'lblExpiry
        '
        Me.lblExpiry.AutoSize = True
        Me.lblExpiry.ForeColor = System.Drawing.Color.White
        Me.lblExpiry.Location = New System.Drawing.Point(268, 0)
        Me.lblExpiry.Name = "lblExpiry"
        Me.lblExpiry.Size = New System.Drawing.Size(37, 13)
        Me.lblExpiry.TabIndex = 7
        Me.lblExpiry.Text = "Expiry"
        '
        'lblStrikePrice
        '
        Me.lblStrikePrice.AutoSize = True
        Me.lblStrikePrice.ForeColor = System.Drawing.Color.White
        Me.lblStrikePrice.Location = New System.Drawing.Point(358, 0)
        Me.lblStrikePrice.Name = "lblStrikePrice"
        Me.lblStrikePrice.Size = New System.Drawing.Size(57, 13)
        Me.lblStrikePrice.TabIndex = 9
        Me.lblStrikePrice.Text = "StrikePrice"
        '
        'lblInstType
        '
        Me.lblInstType.AutoSize = True
        Me.lblInstType.ForeColor = System.Drawing.Color.White
        Me.lblInstType.Location = New System.Drawing.Point(198, 0)
        Me.lblInstType.Name = "lblInstType"
        Me.lblInstType.Size = New System.Drawing.Size(50, 13)
        Me.lblInstType.TabIndex = 6
        Me.lblInstType.Text = "InstType"
        '
        'cmbSeries
        '
        Me.cmbSeries.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbSeries.FormattingEnabled = True
        Me.cmbSeries.Location = New System.Drawing.Point(196, 16)
        Me.cmbSeries.Name = "cmbSeries"
        Me.cmbSeries.Size = New System.Drawing.Size(49, 21)
        Me.cmbSeries.TabIndex = 5
        Me.cmbSeries.TabStop = False
        Me.cmbSeries.Tag = "txtSeries"
        '
        'cmbNSEScrip
        '
        Me.cmbNSEScrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbNSEScrip.ForeColor = System.Drawing.Color.Black
        Me.cmbNSEScrip.FormattingEnabled = True
        Me.cmbNSEScrip.Location = New System.Drawing.Point(93, 16)
        Me.cmbNSEScrip.Name = "cmbNSEScrip"
        Me.cmbNSEScrip.Size = New System.Drawing.Size(97, 21)
        Me.cmbNSEScrip.TabIndex = 4
        Me.cmbNSEScrip.TabStop = False
        Me.cmbNSEScrip.Tag = "txtScrip"
        '
        'lblSeries
        '
        Me.lblSeries.AutoSize = True
        Me.lblSeries.ForeColor = System.Drawing.Color.White
        Me.lblSeries.Location = New System.Drawing.Point(193, 0)
        Me.lblSeries.Name = "lblSeries"
        Me.lblSeries.Size = New System.Drawing.Size(54, 13)
        Me.lblSeries.TabIndex = 4
        Me.lblSeries.Text = "Series      "
        '
        'lblScrip
        '
        Me.lblScrip.AutoSize = True
        Me.lblScrip.ForeColor = System.Drawing.Color.White
        Me.lblScrip.Location = New System.Drawing.Point(90, 0)
        Me.lblScrip.Name = "lblScrip"
        Me.lblScrip.Size = New System.Drawing.Size(94, 13)
        Me.lblScrip.TabIndex = 2
        Me.lblScrip.Text = "Scripcode/ Symbol"
        '
        'cmbBSEScrip
        '
        Me.cmbBSEScrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbBSEScrip.ForeColor = System.Drawing.Color.Black
        Me.cmbBSEScrip.FormattingEnabled = True
        Me.cmbBSEScrip.Location = New System.Drawing.Point(93, 16)
        Me.cmbBSEScrip.Name = "cmbBSEScrip"
        Me.cmbBSEScrip.Size = New System.Drawing.Size(97, 21)
        Me.cmbBSEScrip.TabIndex = 3
        Me.cmbBSEScrip.TabStop = False
        Me.cmbBSEScrip.Tag = "txtScrip"
        '
        'pnlScripSelect
        '
        Me.pnlScripSelect.Controls.Add(Me.lblScripName)
        Me.pnlScripSelect.Controls.Add(Me.cmbBSEScrip)
        Me.pnlScripSelect.Controls.Add(Me.lblScrip)
        Me.pnlScripSelect.Controls.Add(Me.lblSeries)
        Me.pnlScripSelect.Controls.Add(Me.lblExch)
        Me.pnlScripSelect.Controls.Add(Me.cmbNSEScrip)
        Me.pnlScripSelect.Controls.Add(Me.cmbSeries)
        Me.pnlScripSelect.Controls.Add(Me.lblInstType)
        Me.pnlScripSelect.Controls.Add(Me.lblStrikePrice)
        Me.pnlScripSelect.Controls.Add(Me.lblExpiry)
        Me.pnlScripSelect.Controls.Add(Me.lblUnderlying)
        Me.pnlScripSelect.Controls.Add(Me.cmbInstType)
        Me.pnlScripSelect.Controls.Add(Me.cmbStrikePrice)
        Me.pnlScripSelect.Controls.Add(Me.cmbExpiry)
        Me.pnlScripSelect.Controls.Add(Me.cmbUnderlying)
        Me.pnlScripSelect.Controls.Add(Me.txtScrip)
        Me.pnlScripSelect.Controls.Add(Me.cmbExch)
        Me.pnlScripSelect.Controls.Add(Me.txtSeries)
        Me.pnlScripSelect.Controls.Add(Me.txtExpiry)
        Me.pnlScripSelect.Controls.Add(Me.txtStrikePrice)
        Me.pnlScripSelect.Controls.Add(Me.txtExch)
        Me.pnlScripSelect.Location = New System.Drawing.Point(66, 4)
        Me.pnlScripSelect.Name = "pnlScripSelect"
        Me.pnlScripSelect.Size = New System.Drawing.Size(444, 41)
        Me.pnlScripSelect.TabIndex = 1
        '
        'lblScripName
        '
        Me.lblScripName.AutoSize = True
        Me.lblScripName.Location = New System.Drawing.Point(197, 22)
        Me.lblScripName.Name = "lblScripName"
        Me.lblScripName.Size = New System.Drawing.Size(0, 13)
        Me.lblScripName.TabIndex = 6
        '
        'txtScrip
        '
        Me.txtScrip.Location = New System.Drawing.Point(93, 16)
        Me.txtScrip.Name = "txtScrip"
        Me.txtScrip.ReadOnly = True
        Me.txtScrip.Size = New System.Drawing.Size(97, 21)
        Me.txtScrip.TabIndex = 11
        Me.txtScrip.TabStop = False
        Me.txtScrip.Visible = False
        '
        'txtSeries
        '
        Me.txtSeries.Location = New System.Drawing.Point(196, 16)
        Me.txtSeries.Name = "txtSeries"
        Me.txtSeries.ReadOnly = True
        Me.txtSeries.Size = New System.Drawing.Size(67, 21)
        Me.txtSeries.TabIndex = 12
        Me.txtSeries.TabStop = False
        Me.txtSeries.Visible = False
        '
        'txtExpiry
        '
        Me.txtExpiry.Location = New System.Drawing.Point(271, 16)
        Me.txtExpiry.Name = "txtExpiry"
        Me.txtExpiry.ReadOnly = True
        Me.txtExpiry.Size = New System.Drawing.Size(82, 21)
        Me.txtExpiry.TabIndex = 13
        Me.txtExpiry.TabStop = False
        Me.txtExpiry.Visible = False
        '
        'txtStrikePrice
        '
        Me.txtStrikePrice.Location = New System.Drawing.Point(361, 16)
        Me.txtStrikePrice.Name = "txtStrikePrice"
        Me.txtStrikePrice.Size = New System.Drawing.Size(77, 21)
        Me.txtStrikePrice.TabIndex = 14
        Me.txtStrikePrice.TabStop = False
        Me.txtStrikePrice.Visible = False
        '
        'txtExch
        '
        Me.txtExch.Location = New System.Drawing.Point(6, 16)
        Me.txtExch.Name = "txtExch"
        Me.txtExch.ReadOnly = True
        Me.txtExch.Size = New System.Drawing.Size(82, 21)
        Me.txtExch.TabIndex = 11
        Me.txtExch.TabStop = False
        Me.txtExch.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.Azure
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.Blue
        Me.btnCancel.Location = New System.Drawing.Point(70, 1)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 21)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        Me.btnCancel.Visible = False
        '
        'pnlProd
        '
        Me.pnlProd.Controls.Add(Me.optDelivery)
        Me.pnlProd.Controls.Add(Me.optIntraDay)
        Me.pnlProd.Location = New System.Drawing.Point(228, 54)
        Me.pnlProd.Name = "pnlProd"
        Me.pnlProd.Size = New System.Drawing.Size(71, 31)
        Me.pnlProd.TabIndex = 12
        '
        'optDelivery
        '
        Me.optDelivery.AutoSize = True
        Me.optDelivery.ForeColor = System.Drawing.Color.White
        Me.optDelivery.Location = New System.Drawing.Point(1, 15)
        Me.optDelivery.Name = "optDelivery"
        Me.optDelivery.Size = New System.Drawing.Size(64, 17)
        Me.optDelivery.TabIndex = 1
        Me.optDelivery.TabStop = True
        Me.optDelivery.Text = "Delivery"
        Me.optDelivery.UseVisualStyleBackColor = True
        '
        'optIntraDay
        '
        Me.optIntraDay.AutoSize = True
        Me.optIntraDay.ForeColor = System.Drawing.Color.White
        Me.optIntraDay.Location = New System.Drawing.Point(1, -1)
        Me.optIntraDay.Name = "optIntraDay"
        Me.optIntraDay.Size = New System.Drawing.Size(68, 17)
        Me.optIntraDay.TabIndex = 0
        Me.optIntraDay.TabStop = True
        Me.optIntraDay.Text = "IntraDay"
        Me.optIntraDay.UseVisualStyleBackColor = True
        '
        'cmbTIF
        '
        Me.cmbTIF.AccessibleRole = System.Windows.Forms.AccessibleRole.ListItem
        Me.cmbTIF.AllowDrop = True
        Me.cmbTIF.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbTIF.FormattingEnabled = True
        Me.cmbTIF.Location = New System.Drawing.Point(157, 61)
        Me.cmbTIF.Name = "cmbTIF"
        Me.cmbTIF.Size = New System.Drawing.Size(49, 21)
        Me.cmbTIF.Sorted = True
        Me.cmbTIF.TabIndex = 16
        '
        'lblValidity
        '
        Me.lblValidity.AutoSize = True
        Me.lblValidity.ForeColor = System.Drawing.Color.White
        Me.lblValidity.Location = New System.Drawing.Point(155, 44)
        Me.lblValidity.Name = "lblValidity"
        Me.lblValidity.Size = New System.Drawing.Size(41, 13)
        Me.lblValidity.TabIndex = 10
        Me.lblValidity.Text = "Validity"
        '
        'dtpGTD
        '
        Me.dtpGTD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpGTD.CustomFormat = "dd-MMM-yyyy"
        Me.dtpGTD.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGTD.Location = New System.Drawing.Point(358, 177)
        Me.dtpGTD.Name = "dtpGTD"
        Me.dtpGTD.Size = New System.Drawing.Size(85, 21)
        Me.dtpGTD.TabIndex = 20
        '
        'cboWrHsLoc
        '
        Me.cboWrHsLoc.AccessibleRole = System.Windows.Forms.AccessibleRole.ListItem
        Me.cboWrHsLoc.AllowDrop = True
        Me.cboWrHsLoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboWrHsLoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cboWrHsLoc.FormattingEnabled = True
        Me.cboWrHsLoc.Location = New System.Drawing.Point(238, 175)
        Me.cboWrHsLoc.Name = "cboWrHsLoc"
        Me.cboWrHsLoc.Size = New System.Drawing.Size(133, 21)
        Me.cboWrHsLoc.Sorted = True
        Me.cboWrHsLoc.TabIndex = 0
        '
        'lblProCli
        '
        Me.lblProCli.AutoSize = True
        Me.lblProCli.ForeColor = System.Drawing.Color.White
        Me.lblProCli.Location = New System.Drawing.Point(298, 48)
        Me.lblProCli.Name = "lblProCli"
        Me.lblProCli.Size = New System.Drawing.Size(54, 13)
        Me.lblProCli.TabIndex = 13
        Me.lblProCli.Text = "Pro/Client"
        '
        'cmbProCli
        '
        Me.cmbProCli.AccessibleRole = System.Windows.Forms.AccessibleRole.ListItem
        Me.cmbProCli.AllowDrop = True
        Me.cmbProCli.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbProCli.FormattingEnabled = True
        Me.cmbProCli.Location = New System.Drawing.Point(301, 61)
        Me.cmbProCli.Name = "cmbProCli"
        Me.cmbProCli.Size = New System.Drawing.Size(58, 21)
        Me.cmbProCli.Sorted = True
        Me.cmbProCli.TabIndex = 14
        Me.cmbProCli.TabStop = False
        '
        'txtClientCode
        '
        Me.txtClientCode.Alignment = xtb.xtb.ContentAlignment.Left
        Me.txtClientCode.AllowDefaultDate = True
        Me.txtClientCode.AllowNegative = False
        Me.txtClientCode.AllowSpaces = False
        Me.txtClientCode.AllowSplChars = False
        Me.txtClientCode.Appearance = xtb.xtb.eAppearance.Normal
        Me.txtClientCode.AssocCtl = ""
        Me.txtClientCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtClientCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtClientCode.AutoCorrectDates = True
        Me.txtClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.txtClientCode.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.txtClientCode.CaseType = xtb.xtb.eCaseType.Upper
        Me.txtClientCode.DataType = xtb.xtb.eDataType.AlphaNumeric
        Me.txtClientCode.DateMask = "dd/mm/yyyy"
        Me.txtClientCode.DecimalPlaces = CType(0, Short)
        Me.txtClientCode.DefaultText = ""
        Me.txtClientCode.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.txtClientCode.Editable = True
        Me.txtClientCode.FieldName = ""
        Me.txtClientCode.ForeColor = System.Drawing.Color.Black
        Me.txtClientCode.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtClientCode.InlineLabel = ""
        Me.txtClientCode.Location = New System.Drawing.Point(369, 61)
        Me.txtClientCode.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.txtClientCode.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtClientCode.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtClientCode.MaintainState = True
        Me.txtClientCode.MaxLength = 12
        Me.txtClientCode.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.txtClientCode.Name = "txtClientCode"
        Me.txtClientCode.Persist = False
        Me.txtClientCode.RangeMax = 0.0R
        Me.txtClientCode.RangeMin = 0.0R
        Me.txtClientCode.Required = False
        Me.txtClientCode.SaveData = True
        Me.txtClientCode.Size = New System.Drawing.Size(84, 21)
        Me.txtClientCode.TabIndex = 16
        Me.txtClientCode.TabOnReturnKey = True
        Me.txtClientCode.ValidData = True
        Me.txtClientCode.ValidKeys = ""
        Me.txtClientCode.ValidKeysData = Nothing
        '
        'lblClient
        '
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.ForeColor = System.Drawing.Color.White
        Me.lblClient.Location = New System.Drawing.Point(459, 48)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(74, 39)
        Me.lblClient.TabIndex = 22
        Me.lblClient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlOCO
        '
        Me.pnlOCO.Controls.Add(Me.xtbTSLTicks)
        Me.pnlOCO.Controls.Add(Me.chkTSL)
        Me.pnlOCO.Controls.Add(Me.pnlSLPr1)
        Me.pnlOCO.Controls.Add(Me.pnlSLPr)
        Me.pnlOCO.Controls.Add(Me.lblSep)
        Me.pnlOCO.Controls.Add(Me.lblSL)
        Me.pnlOCO.Controls.Add(Me.pnlTPPr1)
        Me.pnlOCO.Controls.Add(Me.pnlTPPr)
        Me.pnlOCO.Controls.Add(Me.lblTP)
        Me.pnlOCO.Location = New System.Drawing.Point(7, 94)
        Me.pnlOCO.Name = "pnlOCO"
        Me.pnlOCO.Size = New System.Drawing.Size(570, 65)
        Me.pnlOCO.TabIndex = 18
        '
        'xtbTSLTicks
        '
        Me.xtbTSLTicks.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbTSLTicks.AllowDefaultDate = True
        Me.xtbTSLTicks.AllowNegative = False
        Me.xtbTSLTicks.AllowSpaces = False
        Me.xtbTSLTicks.AllowSplChars = False
        Me.xtbTSLTicks.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbTSLTicks.AssocCtl = ""
        Me.xtbTSLTicks.AutoCorrectDates = True
        Me.xtbTSLTicks.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTSLTicks.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbTSLTicks.CaseType = xtb.xtb.eCaseType.None
        Me.xtbTSLTicks.DataType = xtb.xtb.eDataType.Double
        Me.xtbTSLTicks.DateMask = "dd/mm/yyyy"
        Me.xtbTSLTicks.DecimalPlaces = CType(2, Short)
        Me.xtbTSLTicks.DefaultText = ""
        Me.xtbTSLTicks.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTSLTicks.Editable = True
        Me.xtbTSLTicks.FieldName = ""
        Me.xtbTSLTicks.ForeColor = System.Drawing.Color.Gray
        Me.xtbTSLTicks.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTSLTicks.InlineLabel = ""
        Me.xtbTSLTicks.Location = New System.Drawing.Point(499, 2)
        Me.xtbTSLTicks.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTSLTicks.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTSLTicks.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTSLTicks.MaintainState = True
        Me.xtbTSLTicks.MaxLength = 9
        Me.xtbTSLTicks.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTSLTicks.Name = "xtbTSLTicks"
        Me.xtbTSLTicks.Persist = False
        Me.xtbTSLTicks.RangeMax = 99999.0R
        Me.xtbTSLTicks.RangeMin = 0.0R
        Me.xtbTSLTicks.Required = True
        Me.xtbTSLTicks.SaveData = True
        Me.xtbTSLTicks.Size = New System.Drawing.Size(64, 21)
        Me.xtbTSLTicks.TabIndex = 3
        Me.xtbTSLTicks.TabOnReturnKey = True
        Me.xtbTSLTicks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbTSLTicks.ValidData = False
        Me.xtbTSLTicks.ValidKeys = ""
        Me.xtbTSLTicks.ValidKeysData = Nothing
        '
        'chkTSL
        '
        Me.chkTSL.AutoSize = True
        Me.chkTSL.ForeColor = System.Drawing.Color.White
        Me.chkTSL.Location = New System.Drawing.Point(353, 5)
        Me.chkTSL.Name = "chkTSL"
        Me.chkTSL.Size = New System.Drawing.Size(147, 17)
        Me.chkTSL.TabIndex = 5
        Me.chkTSL.Text = "Trailing Stop Loss     Ticks"
        Me.chkTSL.UseVisualStyleBackColor = True
        '
        'pnlSLPr1
        '
        Me.pnlSLPr1.Controls.Add(Me.xtbSLPrTicks)
        Me.pnlSLPr1.Controls.Add(Me.xtbSLPrAbs)
        Me.pnlSLPr1.Controls.Add(Me.optSLTicks)
        Me.pnlSLPr1.Controls.Add(Me.optSLAbs)
        Me.pnlSLPr1.Location = New System.Drawing.Point(258, 27)
        Me.pnlSLPr1.Name = "pnlSLPr1"
        Me.pnlSLPr1.Size = New System.Drawing.Size(197, 31)
        Me.pnlSLPr1.TabIndex = 7
        '
        'xtbSLPrTicks
        '
        Me.xtbSLPrTicks.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbSLPrTicks.AllowDefaultDate = True
        Me.xtbSLPrTicks.AllowNegative = False
        Me.xtbSLPrTicks.AllowSpaces = False
        Me.xtbSLPrTicks.AllowSplChars = False
        Me.xtbSLPrTicks.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbSLPrTicks.AssocCtl = ""
        Me.xtbSLPrTicks.AutoCorrectDates = True
        Me.xtbSLPrTicks.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSLPrTicks.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbSLPrTicks.CaseType = xtb.xtb.eCaseType.None
        Me.xtbSLPrTicks.DataType = xtb.xtb.eDataType.Double
        Me.xtbSLPrTicks.DateMask = "dd/mm/yyyy"
        Me.xtbSLPrTicks.DecimalPlaces = CType(0, Short)
        Me.xtbSLPrTicks.DefaultText = ""
        Me.xtbSLPrTicks.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbSLPrTicks.Editable = True
        Me.xtbSLPrTicks.FieldName = ""
        Me.xtbSLPrTicks.ForeColor = System.Drawing.Color.Gray
        Me.xtbSLPrTicks.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPrTicks.InlineLabel = ""
        Me.xtbSLPrTicks.Location = New System.Drawing.Point(68, 5)
        Me.xtbSLPrTicks.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbSLPrTicks.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPrTicks.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPrTicks.MaintainState = True
        Me.xtbSLPrTicks.MaxLength = 9
        Me.xtbSLPrTicks.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSLPrTicks.Name = "xtbSLPrTicks"
        Me.xtbSLPrTicks.Persist = False
        Me.xtbSLPrTicks.RangeMax = 99999.0R
        Me.xtbSLPrTicks.RangeMin = 0.0R
        Me.xtbSLPrTicks.Required = True
        Me.xtbSLPrTicks.SaveData = True
        Me.xtbSLPrTicks.Size = New System.Drawing.Size(64, 21)
        Me.xtbSLPrTicks.TabIndex = 3
        Me.xtbSLPrTicks.TabOnReturnKey = True
        Me.xtbSLPrTicks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbSLPrTicks.ValidData = False
        Me.xtbSLPrTicks.ValidKeys = ""
        Me.xtbSLPrTicks.ValidKeysData = Nothing
        '
        'xtbSLPrAbs
        '
        Me.xtbSLPrAbs.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbSLPrAbs.AllowDefaultDate = True
        Me.xtbSLPrAbs.AllowNegative = False
        Me.xtbSLPrAbs.AllowSpaces = False
        Me.xtbSLPrAbs.AllowSplChars = False
        Me.xtbSLPrAbs.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbSLPrAbs.AssocCtl = ""
        Me.xtbSLPrAbs.AutoCorrectDates = True
        Me.xtbSLPrAbs.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSLPrAbs.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbSLPrAbs.CaseType = xtb.xtb.eCaseType.None
        Me.xtbSLPrAbs.DataType = xtb.xtb.eDataType.Double
        Me.xtbSLPrAbs.DateMask = "dd/mm/yyyy"
        Me.xtbSLPrAbs.DecimalPlaces = CType(2, Short)
        Me.xtbSLPrAbs.DefaultText = ""
        Me.xtbSLPrAbs.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbSLPrAbs.Editable = True
        Me.xtbSLPrAbs.FieldName = ""
        Me.xtbSLPrAbs.ForeColor = System.Drawing.Color.Gray
        Me.xtbSLPrAbs.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPrAbs.InlineLabel = ""
        Me.xtbSLPrAbs.Location = New System.Drawing.Point(68, 5)
        Me.xtbSLPrAbs.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbSLPrAbs.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPrAbs.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPrAbs.MaintainState = True
        Me.xtbSLPrAbs.MaxLength = 9
        Me.xtbSLPrAbs.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSLPrAbs.Name = "xtbSLPrAbs"
        Me.xtbSLPrAbs.Persist = False
        Me.xtbSLPrAbs.RangeMax = 99999.0R
        Me.xtbSLPrAbs.RangeMin = 0.0R
        Me.xtbSLPrAbs.Required = True
        Me.xtbSLPrAbs.SaveData = True
        Me.xtbSLPrAbs.Size = New System.Drawing.Size(64, 21)
        Me.xtbSLPrAbs.TabIndex = 2
        Me.xtbSLPrAbs.TabOnReturnKey = True
        Me.xtbSLPrAbs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbSLPrAbs.ValidData = False
        Me.xtbSLPrAbs.ValidKeys = ""
        Me.xtbSLPrAbs.ValidKeysData = Nothing
        '
        'optSLTicks
        '
        Me.optSLTicks.AutoSize = True
        Me.optSLTicks.ForeColor = System.Drawing.Color.White
        Me.optSLTicks.Location = New System.Drawing.Point(1, 15)
        Me.optSLTicks.Name = "optSLTicks"
        Me.optSLTicks.Size = New System.Drawing.Size(48, 17)
        Me.optSLTicks.TabIndex = 1
        Me.optSLTicks.TabStop = True
        Me.optSLTicks.Text = "Ticks"
        Me.optSLTicks.UseVisualStyleBackColor = True
        '
        'optSLAbs
        '
        Me.optSLAbs.AutoSize = True
        Me.optSLAbs.ForeColor = System.Drawing.Color.White
        Me.optSLAbs.Location = New System.Drawing.Point(1, -1)
        Me.optSLAbs.Name = "optSLAbs"
        Me.optSLAbs.Size = New System.Drawing.Size(67, 17)
        Me.optSLAbs.TabIndex = 0
        Me.optSLAbs.TabStop = True
        Me.optSLAbs.Text = "Absolute"
        Me.optSLAbs.UseVisualStyleBackColor = True
        '
        'pnlSLPr
        '
        Me.pnlSLPr.Controls.Add(Me.optSLATP)
        Me.pnlSLPr.Controls.Add(Me.optSLLTP)
        Me.pnlSLPr.Location = New System.Drawing.Point(205, 26)
        Me.pnlSLPr.Name = "pnlSLPr"
        Me.pnlSLPr.Size = New System.Drawing.Size(47, 31)
        Me.pnlSLPr.TabIndex = 6
        '
        'optSLATP
        '
        Me.optSLATP.AutoSize = True
        Me.optSLATP.ForeColor = System.Drawing.Color.White
        Me.optSLATP.Location = New System.Drawing.Point(1, 15)
        Me.optSLATP.Name = "optSLATP"
        Me.optSLATP.Size = New System.Drawing.Size(44, 17)
        Me.optSLATP.TabIndex = 1
        Me.optSLATP.TabStop = True
        Me.optSLATP.Text = "ATP"
        Me.optSLATP.UseVisualStyleBackColor = True
        '
        'optSLLTP
        '
        Me.optSLLTP.AutoSize = True
        Me.optSLLTP.ForeColor = System.Drawing.Color.White
        Me.optSLLTP.Location = New System.Drawing.Point(1, -1)
        Me.optSLLTP.Name = "optSLLTP"
        Me.optSLLTP.Size = New System.Drawing.Size(42, 17)
        Me.optSLLTP.TabIndex = 0
        Me.optSLLTP.TabStop = True
        Me.optSLLTP.Text = "LTP"
        Me.optSLLTP.UseVisualStyleBackColor = True
        '
        'lblSep
        '
        Me.lblSep.BackColor = System.Drawing.Color.White
        Me.lblSep.Location = New System.Drawing.Point(197, 7)
        Me.lblSep.Name = "lblSep"
        Me.lblSep.Size = New System.Drawing.Size(1, 48)
        Me.lblSep.TabIndex = 4
        '
        'lblSL
        '
        Me.lblSL.AutoSize = True
        Me.lblSL.ForeColor = System.Drawing.Color.White
        Me.lblSL.Location = New System.Drawing.Point(202, 6)
        Me.lblSL.Name = "lblSL"
        Me.lblSL.Size = New System.Drawing.Size(75, 13)
        Me.lblSL.TabIndex = 3
        Me.lblSL.Text = "Stop Loss BUY"
        '
        'pnlTPPr1
        '
        Me.pnlTPPr1.Controls.Add(Me.xtbTPPrTicks)
        Me.pnlTPPr1.Controls.Add(Me.xtbTPPrAbs)
        Me.pnlTPPr1.Controls.Add(Me.optTPTicks)
        Me.pnlTPPr1.Controls.Add(Me.optTPAbs)
        Me.pnlTPPr1.Location = New System.Drawing.Point(58, 27)
        Me.pnlTPPr1.Name = "pnlTPPr1"
        Me.pnlTPPr1.Size = New System.Drawing.Size(137, 31)
        Me.pnlTPPr1.TabIndex = 2
        '
        'xtbTPPrTicks
        '
        Me.xtbTPPrTicks.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbTPPrTicks.AllowDefaultDate = True
        Me.xtbTPPrTicks.AllowNegative = False
        Me.xtbTPPrTicks.AllowSpaces = False
        Me.xtbTPPrTicks.AllowSplChars = False
        Me.xtbTPPrTicks.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbTPPrTicks.AssocCtl = ""
        Me.xtbTPPrTicks.AutoCorrectDates = True
        Me.xtbTPPrTicks.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTPPrTicks.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbTPPrTicks.CaseType = xtb.xtb.eCaseType.None
        Me.xtbTPPrTicks.DataType = xtb.xtb.eDataType.Double
        Me.xtbTPPrTicks.DateMask = "dd/mm/yyyy"
        Me.xtbTPPrTicks.DecimalPlaces = CType(0, Short)
        Me.xtbTPPrTicks.DefaultText = ""
        Me.xtbTPPrTicks.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTPPrTicks.Editable = True
        Me.xtbTPPrTicks.FieldName = ""
        Me.xtbTPPrTicks.ForeColor = System.Drawing.Color.Gray
        Me.xtbTPPrTicks.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPrTicks.InlineLabel = ""
        Me.xtbTPPrTicks.Location = New System.Drawing.Point(68, 5)
        Me.xtbTPPrTicks.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTPPrTicks.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPrTicks.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPrTicks.MaintainState = True
        Me.xtbTPPrTicks.MaxLength = 9
        Me.xtbTPPrTicks.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTPPrTicks.Name = "xtbTPPrTicks"
        Me.xtbTPPrTicks.Persist = False
        Me.xtbTPPrTicks.RangeMax = 99999.0R
        Me.xtbTPPrTicks.RangeMin = 0.0R
        Me.xtbTPPrTicks.Required = True
        Me.xtbTPPrTicks.SaveData = True
        Me.xtbTPPrTicks.Size = New System.Drawing.Size(64, 21)
        Me.xtbTPPrTicks.TabIndex = 3
        Me.xtbTPPrTicks.TabOnReturnKey = True
        Me.xtbTPPrTicks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbTPPrTicks.ValidData = False
        Me.xtbTPPrTicks.ValidKeys = ""
        Me.xtbTPPrTicks.ValidKeysData = Nothing
        '
        'xtbTPPrAbs
        '
        Me.xtbTPPrAbs.Alignment = xtb.xtb.ContentAlignment.Left
        Me.xtbTPPrAbs.AllowDefaultDate = True
        Me.xtbTPPrAbs.AllowNegative = False
        Me.xtbTPPrAbs.AllowSpaces = False
        Me.xtbTPPrAbs.AllowSplChars = False
        Me.xtbTPPrAbs.Appearance = xtb.xtb.eAppearance.Normal
        Me.xtbTPPrAbs.AssocCtl = ""
        Me.xtbTPPrAbs.AutoCorrectDates = True
        Me.xtbTPPrAbs.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTPPrAbs.BorderStyle1 = xtb.xtb.eBorderStyle.Bordered
        Me.xtbTPPrAbs.CaseType = xtb.xtb.eCaseType.None
        Me.xtbTPPrAbs.DataType = xtb.xtb.eDataType.Double
        Me.xtbTPPrAbs.DateMask = "dd/mm/yyyy"
        Me.xtbTPPrAbs.DecimalPlaces = CType(2, Short)
        Me.xtbTPPrAbs.DefaultText = ""
        Me.xtbTPPrAbs.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTPPrAbs.Editable = True
        Me.xtbTPPrAbs.FieldName = ""
        Me.xtbTPPrAbs.ForeColor = System.Drawing.Color.Gray
        Me.xtbTPPrAbs.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPrAbs.InlineLabel = ""
        Me.xtbTPPrAbs.Location = New System.Drawing.Point(68, 5)
        Me.xtbTPPrAbs.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTPPrAbs.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPrAbs.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPrAbs.MaintainState = True
        Me.xtbTPPrAbs.MaxLength = 9
        Me.xtbTPPrAbs.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTPPrAbs.Name = "xtbTPPrAbs"
        Me.xtbTPPrAbs.Persist = False
        Me.xtbTPPrAbs.RangeMax = 99999.0R
        Me.xtbTPPrAbs.RangeMin = 0.0R
        Me.xtbTPPrAbs.Required = True
        Me.xtbTPPrAbs.SaveData = True
        Me.xtbTPPrAbs.Size = New System.Drawing.Size(64, 21)
        Me.xtbTPPrAbs.TabIndex = 2
        Me.xtbTPPrAbs.TabOnReturnKey = True
        Me.xtbTPPrAbs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbTPPrAbs.ValidData = False
        Me.xtbTPPrAbs.ValidKeys = ""
        Me.xtbTPPrAbs.ValidKeysData = Nothing
        '
        'optTPTicks
        '
        Me.optTPTicks.AutoSize = True
        Me.optTPTicks.ForeColor = System.Drawing.Color.White
        Me.optTPTicks.Location = New System.Drawing.Point(1, 15)
        Me.optTPTicks.Name = "optTPTicks"
        Me.optTPTicks.Size = New System.Drawing.Size(48, 17)
        Me.optTPTicks.TabIndex = 1
        Me.optTPTicks.TabStop = True
        Me.optTPTicks.Text = "Ticks"
        Me.optTPTicks.UseVisualStyleBackColor = True
        '
        'optTPAbs
        '
        Me.optTPAbs.AutoSize = True
        Me.optTPAbs.ForeColor = System.Drawing.Color.White
        Me.optTPAbs.Location = New System.Drawing.Point(1, -1)
        Me.optTPAbs.Name = "optTPAbs"
        Me.optTPAbs.Size = New System.Drawing.Size(67, 17)
        Me.optTPAbs.TabIndex = 0
        Me.optTPAbs.TabStop = True
        Me.optTPAbs.Text = "Absolute"
        Me.optTPAbs.UseVisualStyleBackColor = True
        '
        'pnlTPPr
        '
        Me.pnlTPPr.Controls.Add(Me.optTPATP)
        Me.pnlTPPr.Controls.Add(Me.optTPLTP)
        Me.pnlTPPr.Location = New System.Drawing.Point(5, 26)
        Me.pnlTPPr.Name = "pnlTPPr"
        Me.pnlTPPr.Size = New System.Drawing.Size(47, 31)
        Me.pnlTPPr.TabIndex = 1
        '
        'optTPATP
        '
        Me.optTPATP.AutoSize = True
        Me.optTPATP.ForeColor = System.Drawing.Color.White
        Me.optTPATP.Location = New System.Drawing.Point(1, 15)
        Me.optTPATP.Name = "optTPATP"
        Me.optTPATP.Size = New System.Drawing.Size(44, 17)
        Me.optTPATP.TabIndex = 1
        Me.optTPATP.TabStop = True
        Me.optTPATP.Text = "ATP"
        Me.optTPATP.UseVisualStyleBackColor = True
        '
        'optTPLTP
        '
        Me.optTPLTP.AutoSize = True
        Me.optTPLTP.ForeColor = System.Drawing.Color.White
        Me.optTPLTP.Location = New System.Drawing.Point(1, -1)
        Me.optTPLTP.Name = "optTPLTP"
        Me.optTPLTP.Size = New System.Drawing.Size(42, 17)
        Me.optTPLTP.TabIndex = 0
        Me.optTPLTP.TabStop = True
        Me.optTPLTP.Text = "LTP"
        Me.optTPLTP.UseVisualStyleBackColor = True
        '
        'lblTP
        '
        Me.lblTP.AutoSize = True
        Me.lblTP.ForeColor = System.Drawing.Color.White
        Me.lblTP.Location = New System.Drawing.Point(2, 6)
        Me.lblTP.Name = "lblTP"
        Me.lblTP.Size = New System.Drawing.Size(124, 13)
        Me.lblTP.TabIndex = 0
        Me.lblTP.Text = "SqrOff BUY (Take Profit)"
        '
        'pnlButtons
        '
        Me.pnlButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons.Controls.Add(Me.btnConfirm)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Controls.Add(Me.btnPlace)
        Me.pnlButtons.Controls.Add(Me.btnClose)
        Me.pnlButtons.Location = New System.Drawing.Point(615, 136)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(146, 25)
        Me.pnlButtons.TabIndex = 19
        '
        'frmOrder
        '
        Me.AcceptButton = Me.btnPlace
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(763, 164)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.lblClient)
        Me.Controls.Add(Me.txtClientCode)
        Me.Controls.Add(Me.cboWrHsLoc)
        Me.Controls.Add(Me.dtpGTD)
        Me.Controls.Add(Me.pnlProd)
        Me.Controls.Add(Me.pnlScripSelect)
        Me.Controls.Add(Me.chkIOC)
        Me.Controls.Add(Me.lblValidity)
        Me.Controls.Add(Me.lblTriggerPrice)
        Me.Controls.Add(Me.lblLimitPrice)
        Me.Controls.Add(Me.lblDiscQty)
        Me.Controls.Add(Me.lblProCli)
        Me.Controls.Add(Me.lblClientCode)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.xtbTriggerPrice)
        Me.Controls.Add(Me.xtbDiscQty)
        Me.Controls.Add(Me.xtbLimitPrice)
        Me.Controls.Add(Me.xtbQty)
        Me.Controls.Add(Me.xtbBuySell)
        Me.Controls.Add(Me.cmbProCli)
        Me.Controls.Add(Me.cmbTIF)
        Me.Controls.Add(Me.pnlOCO)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(779, 198)
        Me.MinimumSize = New System.Drawing.Size(779, 198)
        Me.Name = "frmOrder"
        Me.Text = "Order"
        Me.pnlScripSelect.ResumeLayout(False)
        Me.pnlScripSelect.PerformLayout()
        Me.pnlProd.ResumeLayout(False)
        Me.pnlProd.PerformLayout()
        Me.pnlOCO.ResumeLayout(False)
        Me.pnlOCO.PerformLayout()
        Me.pnlSLPr1.ResumeLayout(False)
        Me.pnlSLPr1.PerformLayout()
        Me.pnlSLPr.ResumeLayout(False)
        Me.pnlSLPr.PerformLayout()
        Me.pnlTPPr1.ResumeLayout(False)
        Me.pnlTPPr1.PerformLayout()
        Me.pnlTPPr.ResumeLayout(False)
        Me.pnlTPPr.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
