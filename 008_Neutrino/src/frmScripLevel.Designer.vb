<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScripLevel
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScripLevel))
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
        Me.xtbQtyLimit = New xtb.xtb(Me.components)
        Me.lblQtyLimit = New System.Windows.Forms.Label()
        Me.lblCirFilt = New System.Windows.Forms.Label()
        Me.xtbCirFilt = New xtb.xtb(Me.components)
        Me.lblUpCir = New System.Windows.Forms.Label()
        Me.xtbUpCir = New xtb.xtb(Me.components)
        Me.lblLwCir = New System.Windows.Forms.Label()
        Me.xtbLwCir = New xtb.xtb(Me.components)
        Me.lblCirFiltNotes = New System.Windows.Forms.Label()
        Me.lblValLimit = New System.Windows.Forms.Label()
        Me.xtbValLimit = New xtb.xtb(Me.components)
        Me.chkAllwd2Trd = New System.Windows.Forms.CheckBox()
        Me.chkAllwd4NRI = New System.Windows.Forms.CheckBox()
        Me.chkAllwd4FII = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.tlsAddScrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(618, 27)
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
        '
        'xtbQtyLimit
        '
        Me.xtbQtyLimit.Alignment = xtb.xtb.eAlignType.Left_Align
        Me.xtbQtyLimit.AllowDefaultDate = True
        Me.xtbQtyLimit.AllowNegative = False
        Me.xtbQtyLimit.AllowSpaces = True
        Me.xtbQtyLimit.AllowSplChars = False
        Me.xtbQtyLimit.Appearance = xtb.xtb.eAppearanceType.Normal
        Me.xtbQtyLimit.AssocCtl = ""
        Me.xtbQtyLimit.AutoCorrectDates = True
        Me.xtbQtyLimit.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQtyLimit.BorderStyle1 = xtb.xtb.eBorderStyleType.FixedSingle
        Me.xtbQtyLimit.CaseType = xtb.xtb.eCaseType.None
        Me.xtbQtyLimit.DataType = xtb.xtb.eDataType.Qty_type
        Me.xtbQtyLimit.DateMask = "dd/mm/yyyy"
        Me.xtbQtyLimit.DecimalPlaces = CType(0, Short)
        Me.xtbQtyLimit.DefaultText = ""
        Me.xtbQtyLimit.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbQtyLimit.Editable = True
        Me.xtbQtyLimit.FieldName = ""
        Me.xtbQtyLimit.ForeColor = System.Drawing.Color.Gray
        Me.xtbQtyLimit.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQtyLimit.InlineLabel = ""
        Me.xtbQtyLimit.Location = New System.Drawing.Point(86, 41)
        Me.xtbQtyLimit.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbQtyLimit.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQtyLimit.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQtyLimit.MaintainState = True
        Me.xtbQtyLimit.MaxLength = 8
        Me.xtbQtyLimit.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQtyLimit.Name = "xtbQtyLimit"
        Me.xtbQtyLimit.Persist = False
        Me.xtbQtyLimit.RangeMax = 99999999.0R
        Me.xtbQtyLimit.RangeMin = 1.0R
        Me.xtbQtyLimit.Required = True
        Me.xtbQtyLimit.SaveData = True
        Me.xtbQtyLimit.Size = New System.Drawing.Size(72, 20)
        Me.xtbQtyLimit.TabIndex = 2
        Me.xtbQtyLimit.TabOnReturnKey = True
        Me.xtbQtyLimit.Text = "0"
        Me.xtbQtyLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbQtyLimit.ValidData = False
        Me.xtbQtyLimit.ValidKeys = ""
        Me.xtbQtyLimit.ValidKeysData = Nothing
        '
        'lblQtyLimit
        '
        Me.lblQtyLimit.AutoSize = True
        Me.lblQtyLimit.Location = New System.Drawing.Point(12, 44)
        Me.lblQtyLimit.Name = "lblQtyLimit"
        Me.lblQtyLimit.Size = New System.Drawing.Size(70, 13)
        Me.lblQtyLimit.TabIndex = 1
        Me.lblQtyLimit.Text = "Quantity Limit"
        '
        'lblCirFilt
        '
        Me.lblCirFilt.AutoSize = True
        Me.lblCirFilt.Location = New System.Drawing.Point(12, 77)
        Me.lblCirFilt.Name = "lblCirFilt"
        Me.lblCirFilt.Size = New System.Drawing.Size(72, 13)
        Me.lblCirFilt.TabIndex = 4
        Me.lblCirFilt.Text = "Circuit Filter %"
        '
        'xtbCirFilt
        '
        Me.xtbCirFilt.Alignment = xtb.xtb.eAlignType.Left_Align
        Me.xtbCirFilt.AllowDefaultDate = True
        Me.xtbCirFilt.AllowNegative = False
        Me.xtbCirFilt.AllowSpaces = False
        Me.xtbCirFilt.AllowSplChars = False
        Me.xtbCirFilt.Appearance = xtb.xtb.eAppearanceType.Normal
        Me.xtbCirFilt.AssocCtl = ""
        Me.xtbCirFilt.AutoCorrectDates = True
        Me.xtbCirFilt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbCirFilt.BorderStyle1 = xtb.xtb.eBorderStyleType.FixedSingle
        Me.xtbCirFilt.CaseType = xtb.xtb.eCaseType.None
        Me.xtbCirFilt.DataType = xtb.xtb.eDataType.Percentage
        Me.xtbCirFilt.DateMask = "dd/mm/yyyy"
        Me.xtbCirFilt.DecimalPlaces = CType(1, Short)
        Me.xtbCirFilt.DefaultText = ""
        Me.xtbCirFilt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbCirFilt.Editable = True
        Me.xtbCirFilt.FieldName = ""
        Me.xtbCirFilt.ForeColor = System.Drawing.Color.Gray
        Me.xtbCirFilt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbCirFilt.InlineLabel = ""
        Me.xtbCirFilt.Location = New System.Drawing.Point(86, 74)
        Me.xtbCirFilt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbCirFilt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbCirFilt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbCirFilt.MaintainState = True
        Me.xtbCirFilt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbCirFilt.Name = "xtbCirFilt"
        Me.xtbCirFilt.Persist = False
        Me.xtbCirFilt.RangeMax = 100.0R
        Me.xtbCirFilt.RangeMin = 0.0R
        Me.xtbCirFilt.Required = True
        Me.xtbCirFilt.SaveData = True
        Me.xtbCirFilt.Size = New System.Drawing.Size(41, 20)
        Me.xtbCirFilt.TabIndex = 5
        Me.xtbCirFilt.TabOnReturnKey = True
        Me.xtbCirFilt.Text = "0.0"
        Me.xtbCirFilt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbCirFilt.ValidData = False
        Me.xtbCirFilt.ValidKeys = ""
        Me.xtbCirFilt.ValidKeysData = Nothing
        '
        'lblUpCir
        '
        Me.lblUpCir.AutoSize = True
        Me.lblUpCir.Location = New System.Drawing.Point(303, 77)
        Me.lblUpCir.Name = "lblUpCir"
        Me.lblUpCir.Size = New System.Drawing.Size(68, 13)
        Me.lblUpCir.TabIndex = 7
        Me.lblUpCir.Text = "Upper Circuit"
        '
        'xtbUpCir
        '
        Me.xtbUpCir.Alignment = xtb.xtb.eAlignType.Left_Align
        Me.xtbUpCir.AllowDefaultDate = True
        Me.xtbUpCir.AllowNegative = False
        Me.xtbUpCir.AllowSpaces = False
        Me.xtbUpCir.AllowSplChars = False
        Me.xtbUpCir.Appearance = xtb.xtb.eAppearanceType.Normal
        Me.xtbUpCir.AssocCtl = ""
        Me.xtbUpCir.AutoCorrectDates = True
        Me.xtbUpCir.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbUpCir.BorderStyle1 = xtb.xtb.eBorderStyleType.FixedSingle
        Me.xtbUpCir.CaseType = xtb.xtb.eCaseType.None
        Me.xtbUpCir.DataType = xtb.xtb.eDataType.Percentage
        Me.xtbUpCir.DateMask = "dd/mm/yyyy"
        Me.xtbUpCir.DecimalPlaces = CType(0, Short)
        Me.xtbUpCir.DefaultText = ""
        Me.xtbUpCir.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbUpCir.Editable = True
        Me.xtbUpCir.FieldName = ""
        Me.xtbUpCir.ForeColor = System.Drawing.Color.Gray
        Me.xtbUpCir.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpCir.InlineLabel = ""
        Me.xtbUpCir.Location = New System.Drawing.Point(377, 74)
        Me.xtbUpCir.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbUpCir.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpCir.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpCir.MaintainState = True
        Me.xtbUpCir.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbUpCir.Name = "xtbUpCir"
        Me.xtbUpCir.Persist = False
        Me.xtbUpCir.RangeMax = 0.0R
        Me.xtbUpCir.RangeMin = 0.0R
        Me.xtbUpCir.ReadOnly = True
        Me.xtbUpCir.Required = True
        Me.xtbUpCir.SaveData = True
        Me.xtbUpCir.Size = New System.Drawing.Size(72, 20)
        Me.xtbUpCir.TabIndex = 8
        Me.xtbUpCir.TabOnReturnKey = True
        Me.xtbUpCir.Text = "0"
        Me.xtbUpCir.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbUpCir.ValidData = False
        Me.xtbUpCir.ValidKeys = ""
        Me.xtbUpCir.ValidKeysData = Nothing
        '
        'lblLwCir
        '
        Me.lblLwCir.AutoSize = True
        Me.lblLwCir.Location = New System.Drawing.Point(464, 77)
        Me.lblLwCir.Name = "lblLwCir"
        Me.lblLwCir.Size = New System.Drawing.Size(68, 13)
        Me.lblLwCir.TabIndex = 9
        Me.lblLwCir.Text = "Lower Circuit"
        '
        'xtbLwCir
        '
        Me.xtbLwCir.Alignment = xtb.xtb.eAlignType.Left_Align
        Me.xtbLwCir.AllowDefaultDate = True
        Me.xtbLwCir.AllowNegative = False
        Me.xtbLwCir.AllowSpaces = False
        Me.xtbLwCir.AllowSplChars = False
        Me.xtbLwCir.Appearance = xtb.xtb.eAppearanceType.Normal
        Me.xtbLwCir.AssocCtl = ""
        Me.xtbLwCir.AutoCorrectDates = True
        Me.xtbLwCir.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLwCir.BorderStyle1 = xtb.xtb.eBorderStyleType.FixedSingle
        Me.xtbLwCir.CaseType = xtb.xtb.eCaseType.None
        Me.xtbLwCir.DataType = xtb.xtb.eDataType.Percentage
        Me.xtbLwCir.DateMask = "dd/mm/yyyy"
        Me.xtbLwCir.DecimalPlaces = CType(0, Short)
        Me.xtbLwCir.DefaultText = ""
        Me.xtbLwCir.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLwCir.Editable = True
        Me.xtbLwCir.FieldName = ""
        Me.xtbLwCir.ForeColor = System.Drawing.Color.Gray
        Me.xtbLwCir.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLwCir.InlineLabel = ""
        Me.xtbLwCir.Location = New System.Drawing.Point(538, 74)
        Me.xtbLwCir.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLwCir.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLwCir.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLwCir.MaintainState = True
        Me.xtbLwCir.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLwCir.Name = "xtbLwCir"
        Me.xtbLwCir.Persist = False
        Me.xtbLwCir.RangeMax = 0.0R
        Me.xtbLwCir.RangeMin = 0.0R
        Me.xtbLwCir.ReadOnly = True
        Me.xtbLwCir.Required = True
        Me.xtbLwCir.SaveData = True
        Me.xtbLwCir.Size = New System.Drawing.Size(72, 20)
        Me.xtbLwCir.TabIndex = 10
        Me.xtbLwCir.TabOnReturnKey = True
        Me.xtbLwCir.Text = "0"
        Me.xtbLwCir.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbLwCir.ValidData = False
        Me.xtbLwCir.ValidKeys = ""
        Me.xtbLwCir.ValidKeysData = Nothing
        '
        'lblCirFiltNotes
        '
        Me.lblCirFiltNotes.AutoSize = True
        Me.lblCirFiltNotes.BackColor = System.Drawing.Color.LightYellow
        Me.lblCirFiltNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCirFiltNotes.Location = New System.Drawing.Point(166, 77)
        Me.lblCirFiltNotes.Name = "lblCirFiltNotes"
        Me.lblCirFiltNotes.Size = New System.Drawing.Size(94, 15)
        Me.lblCirFiltNotes.TabIndex = 6
        Me.lblCirFiltNotes.Text = "'0' defaults to 20%"
        '
        'lblValLimit
        '
        Me.lblValLimit.AutoSize = True
        Me.lblValLimit.Location = New System.Drawing.Point(12, 110)
        Me.lblValLimit.Name = "lblValLimit"
        Me.lblValLimit.Size = New System.Drawing.Size(58, 13)
        Me.lblValLimit.TabIndex = 11
        Me.lblValLimit.Text = "Value Limit"
        '
        'xtbValLimit
        '
        Me.xtbValLimit.Alignment = xtb.xtb.eAlignType.Left_Align
        Me.xtbValLimit.AllowDefaultDate = True
        Me.xtbValLimit.AllowNegative = False
        Me.xtbValLimit.AllowSpaces = True
        Me.xtbValLimit.AllowSplChars = False
        Me.xtbValLimit.Appearance = xtb.xtb.eAppearanceType.Normal
        Me.xtbValLimit.AssocCtl = ""
        Me.xtbValLimit.AutoCorrectDates = True
        Me.xtbValLimit.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbValLimit.BorderStyle1 = xtb.xtb.eBorderStyleType.FixedSingle
        Me.xtbValLimit.CaseType = xtb.xtb.eCaseType.None
        Me.xtbValLimit.DataType = xtb.xtb.eDataType.Qty_type
        Me.xtbValLimit.DateMask = "dd/mm/yyyy"
        Me.xtbValLimit.DecimalPlaces = CType(0, Short)
        Me.xtbValLimit.DefaultText = ""
        Me.xtbValLimit.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbValLimit.Editable = True
        Me.xtbValLimit.FieldName = ""
        Me.xtbValLimit.ForeColor = System.Drawing.Color.Gray
        Me.xtbValLimit.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbValLimit.InlineLabel = ""
        Me.xtbValLimit.Location = New System.Drawing.Point(86, 107)
        Me.xtbValLimit.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbValLimit.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbValLimit.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbValLimit.MaintainState = True
        Me.xtbValLimit.MaxLength = 12
        Me.xtbValLimit.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbValLimit.Name = "xtbValLimit"
        Me.xtbValLimit.Persist = False
        Me.xtbValLimit.RangeMax = 99999999.0R
        Me.xtbValLimit.RangeMin = 1.0R
        Me.xtbValLimit.Required = True
        Me.xtbValLimit.SaveData = True
        Me.xtbValLimit.Size = New System.Drawing.Size(72, 20)
        Me.xtbValLimit.TabIndex = 12
        Me.xtbValLimit.TabOnReturnKey = True
        Me.xtbValLimit.Text = "0"
        Me.xtbValLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbValLimit.ValidData = False
        Me.xtbValLimit.ValidKeys = ""
        Me.xtbValLimit.ValidKeysData = Nothing
        '
        'chkAllwd2Trd
        '
        Me.chkAllwd2Trd.AutoSize = True
        Me.chkAllwd2Trd.Location = New System.Drawing.Point(15, 143)
        Me.chkAllwd2Trd.Name = "chkAllwd2Trd"
        Me.chkAllwd2Trd.Size = New System.Drawing.Size(120, 17)
        Me.chkAllwd2Trd.TabIndex = 14
        Me.chkAllwd2Trd.Text = "Allowed For Trading"
        Me.chkAllwd2Trd.UseVisualStyleBackColor = True
        '
        'chkAllwd4NRI
        '
        Me.chkAllwd4NRI.AutoSize = True
        Me.chkAllwd4NRI.Location = New System.Drawing.Point(227, 143)
        Me.chkAllwd4NRI.Name = "chkAllwd4NRI"
        Me.chkAllwd4NRI.Size = New System.Drawing.Size(103, 17)
        Me.chkAllwd4NRI.TabIndex = 15
        Me.chkAllwd4NRI.Text = "Allowed For NRI"
        Me.chkAllwd4NRI.UseVisualStyleBackColor = True
        '
        'chkAllwd4FII
        '
        Me.chkAllwd4FII.AutoSize = True
        Me.chkAllwd4FII.Location = New System.Drawing.Point(425, 143)
        Me.chkAllwd4FII.Name = "chkAllwd4FII"
        Me.chkAllwd4FII.Size = New System.Drawing.Size(96, 17)
        Me.chkAllwd4FII.TabIndex = 16
        Me.chkAllwd4FII.Text = "Allowed For FII"
        Me.chkAllwd4FII.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.Color.Blue
        Me.btnClose.Location = New System.Drawing.Point(542, 178)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 21)
        Me.btnClose.TabIndex = 18
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.ForeColor = System.Drawing.Color.Blue
        Me.btnSave.Location = New System.Drawing.Point(470, 178)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 21)
        Me.btnSave.TabIndex = 17
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'frmScripLevel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(618, 201)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.chkAllwd4FII)
        Me.Controls.Add(Me.chkAllwd4NRI)
        Me.Controls.Add(Me.chkAllwd2Trd)
        Me.Controls.Add(Me.lblValLimit)
        Me.Controls.Add(Me.xtbValLimit)
        Me.Controls.Add(Me.lblLwCir)
        Me.Controls.Add(Me.xtbLwCir)
        Me.Controls.Add(Me.lblUpCir)
        Me.Controls.Add(Me.xtbUpCir)
        Me.Controls.Add(Me.lblCirFilt)
        Me.Controls.Add(Me.xtbCirFilt)
        Me.Controls.Add(Me.lblCirFiltNotes)
        Me.Controls.Add(Me.lblQtyLimit)
        Me.Controls.Add(Me.xtbQtyLimit)
        Me.Controls.Add(Me.tlsAddScrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(634, 235)
        Me.MinimumSize = New System.Drawing.Size(634, 235)
        Me.Name = "frmScripLevel"
        Me.Text = "Scrip Level Limits"
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tscSegment As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscBSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscSeries As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscICEXUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscExpiry As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscStrikePrice As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents xtbQtyLimit As xtb.xtb
    Friend WithEvents lblQtyLimit As System.Windows.Forms.Label
    Friend WithEvents lblCirFilt As System.Windows.Forms.Label
    Friend WithEvents xtbCirFilt As xtb.xtb
    Friend WithEvents lblUpCir As System.Windows.Forms.Label
    Friend WithEvents xtbUpCir As xtb.xtb
    Friend WithEvents lblLwCir As System.Windows.Forms.Label
    Friend WithEvents xtbLwCir As xtb.xtb
    Friend WithEvents lblCirFiltNotes As System.Windows.Forms.Label
    Friend WithEvents lblValLimit As System.Windows.Forms.Label
    Friend WithEvents xtbValLimit As xtb.xtb
    Friend WithEvents chkAllwd2Trd As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllwd4NRI As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllwd4FII As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents tscNMInstType As System.Windows.Forms.ToolStripComboBox
End Class
