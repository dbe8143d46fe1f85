<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRunAlgo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblInt = New System.Windows.Forms.Label
        Me.xtbInt = New xtb.xtb(Me.components)
        Me.optSecs = New System.Windows.Forms.RadioButton
        Me.optMins = New System.Windows.Forms.RadioButton
        Me.lblInt1 = New System.Windows.Forms.Label
        Me.cmbInt = New System.Windows.Forms.ComboBox
        Me.gbxOrdParam = New System.Windows.Forms.GroupBox
        Me.pnlProCli = New System.Windows.Forms.Panel
        Me.optClient = New System.Windows.Forms.RadioButton
        Me.optPro = New System.Windows.Forms.RadioButton
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.xtbClientCode = New xtb.xtb(Me.components)
        Me.pnlLimit = New System.Windows.Forms.Panel
        Me.cmbLimit = New System.Windows.Forms.ComboBox
        Me.xtbLmtPerc = New xtb.xtb(Me.components)
        Me.lblLimit2 = New System.Windows.Forms.Label
        Me.lblLimit1 = New System.Windows.Forms.Label
        Me.lblLimit = New System.Windows.Forms.Label
        Me.optLimit = New System.Windows.Forms.RadioButton
        Me.optMarket = New System.Windows.Forms.RadioButton
        Me.lblMktLmt = New System.Windows.Forms.Label
        Me.chkNoShort = New System.Windows.Forms.CheckBox
        Me.chkIOC = New System.Windows.Forms.CheckBox
        Me.xtbMaxVal = New xtb.xtb(Me.components)
        Me.xtbMaxQty = New xtb.xtb(Me.components)
        Me.lblMaxVal = New System.Windows.Forms.Label
        Me.lblMaxQty = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnRunAlgo = New System.Windows.Forms.Button
        Me.btnLoad = New System.Windows.Forms.Button
        Me.gbxTP = New System.Windows.Forms.GroupBox
        Me.pnlLmtTP = New System.Windows.Forms.Panel
        Me.cmbLmtTP = New System.Windows.Forms.ComboBox
        Me.xtbLmtTPPerc = New xtb.xtb(Me.components)
        Me.lblLmtTP2 = New System.Windows.Forms.Label
        Me.lblLmtTP1 = New System.Windows.Forms.Label
        Me.lblLmtTP = New System.Windows.Forms.Label
        Me.optLmtTP = New System.Windows.Forms.RadioButton
        Me.optMktTP = New System.Windows.Forms.RadioButton
        Me.xtbTPPerc = New xtb.xtb(Me.components)
        Me.lblTPPErc = New System.Windows.Forms.Label
        Me.xtbTP = New xtb.xtb(Me.components)
        Me.lblTP = New System.Windows.Forms.Label
        Me.gbxSL = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmbLmtSL = New System.Windows.Forms.ComboBox
        Me.xtbLmtSLPerc = New xtb.xtb(Me.components)
        Me.lblLmtSL2 = New System.Windows.Forms.Label
        Me.lblLmtSL1 = New System.Windows.Forms.Label
        Me.lblLmtSL = New System.Windows.Forms.Label
        Me.optLmtSL = New System.Windows.Forms.RadioButton
        Me.optMktSL = New System.Windows.Forms.RadioButton
        Me.xtbSLPerc = New xtb.xtb(Me.components)
        Me.lblSLPerc = New System.Windows.Forms.Label
        Me.xtbSL = New xtb.xtb(Me.components)
        Me.lblSL = New System.Windows.Forms.Label
        Me.lblAlgo = New System.Windows.Forms.Label
        Me.btnPause = New System.Windows.Forms.Button
        Me.btnLoadSL = New System.Windows.Forms.Button
        Me.lblStkList = New System.Windows.Forms.Label
        Me.btnPlaceOrders = New System.Windows.Forms.Button
        Me.gbxOrdParam.SuspendLayout()
        Me.pnlProCli.SuspendLayout()
        Me.pnlLimit.SuspendLayout()
        Me.gbxTP.SuspendLayout()
        Me.pnlLmtTP.SuspendLayout()
        Me.gbxSL.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInt
        '
        Me.lblInt.AutoSize = True
        Me.lblInt.Location = New System.Drawing.Point(12, 83)
        Me.lblInt.Name = "lblInt"
        Me.lblInt.Size = New System.Drawing.Size(90, 13)
        Me.lblInt.TabIndex = 4
        Me.lblInt.Text = "Group Price data "
        '
        'xtbInt
        '
        Me.xtbInt.Alignment = 0
        Me.xtbInt.AllowNegative = False
        Me.xtbInt.AllowSpaces = True
        Me.xtbInt.AllowSplChars = False
        Me.xtbInt.Appearance = 0
        Me.xtbInt.AssocCtl = ""
        Me.xtbInt.AutoCorrectDates = True
        Me.xtbInt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbInt.BorderStyle1 = 1
        Me.xtbInt.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbInt.DataType = xtb.xtb.eDataType.Integer
        Me.xtbInt.DateMask = "dd/mm/yyyy"
        Me.xtbInt.DecimalPlaces = CType(0, Short)
        Me.xtbInt.DefaultText = ""
        Me.xtbInt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbInt.Editable = True
        Me.xtbInt.FieldName = ""
        Me.xtbInt.ForeColor = System.Drawing.Color.Black
        Me.xtbInt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInt.InlineLabel = ""
        Me.xtbInt.Location = New System.Drawing.Point(112, 80)
        Me.xtbInt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbInt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbInt.MaintainState = True
        Me.xtbInt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbInt.Name = "xtbInt"
        Me.xtbInt.Persist = False
        Me.xtbInt.RangeMax = CType(1000, Long)
        Me.xtbInt.RangeMin = CType(0, Long)
        Me.xtbInt.Required = True
        Me.xtbInt.SaveData = True
        Me.xtbInt.Size = New System.Drawing.Size(32, 21)
        Me.xtbInt.TabIndex = 5
        Me.xtbInt.TabOnReturnKey = True
        Me.xtbInt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbInt.ValidData = False
        Me.xtbInt.ValidKeys = ""
        Me.xtbInt.ValidKeysData = Nothing
        '
        'optSecs
        '
        Me.optSecs.AutoSize = True
        Me.optSecs.Location = New System.Drawing.Point(150, 81)
        Me.optSecs.Name = "optSecs"
        Me.optSecs.Size = New System.Drawing.Size(64, 17)
        Me.optSecs.TabIndex = 6
        Me.optSecs.TabStop = True
        Me.optSecs.Text = "seconds"
        Me.optSecs.UseVisualStyleBackColor = True
        '
        'optMins
        '
        Me.optMins.AutoSize = True
        Me.optMins.Location = New System.Drawing.Point(220, 81)
        Me.optMins.Name = "optMins"
        Me.optMins.Size = New System.Drawing.Size(62, 17)
        Me.optMins.TabIndex = 7
        Me.optMins.TabStop = True
        Me.optMins.Text = "minutes"
        Me.optMins.UseVisualStyleBackColor = True
        '
        'lblInt1
        '
        Me.lblInt1.AutoSize = True
        Me.lblInt1.Location = New System.Drawing.Point(290, 83)
        Me.lblInt1.Name = "lblInt1"
        Me.lblInt1.Size = New System.Drawing.Size(22, 13)
        Me.lblInt1.TabIndex = 8
        Me.lblInt1.Text = "OR"
        Me.lblInt1.Visible = False
        '
        'cmbInt
        '
        Me.cmbInt.FormattingEnabled = True
        Me.cmbInt.Location = New System.Drawing.Point(318, 80)
        Me.cmbInt.Name = "cmbInt"
        Me.cmbInt.Size = New System.Drawing.Size(71, 21)
        Me.cmbInt.TabIndex = 9
        Me.cmbInt.Visible = False
        '
        'gbxOrdParam
        '
        Me.gbxOrdParam.Controls.Add(Me.pnlProCli)
        Me.gbxOrdParam.Controls.Add(Me.lblClientCode)
        Me.gbxOrdParam.Controls.Add(Me.xtbClientCode)
        Me.gbxOrdParam.Controls.Add(Me.pnlLimit)
        Me.gbxOrdParam.Controls.Add(Me.optLimit)
        Me.gbxOrdParam.Controls.Add(Me.optMarket)
        Me.gbxOrdParam.Controls.Add(Me.lblMktLmt)
        Me.gbxOrdParam.Controls.Add(Me.chkNoShort)
        Me.gbxOrdParam.Controls.Add(Me.chkIOC)
        Me.gbxOrdParam.Controls.Add(Me.xtbMaxVal)
        Me.gbxOrdParam.Controls.Add(Me.xtbMaxQty)
        Me.gbxOrdParam.Controls.Add(Me.lblMaxVal)
        Me.gbxOrdParam.Controls.Add(Me.lblMaxQty)
        Me.gbxOrdParam.Location = New System.Drawing.Point(15, 109)
        Me.gbxOrdParam.Name = "gbxOrdParam"
        Me.gbxOrdParam.Size = New System.Drawing.Size(375, 157)
        Me.gbxOrdParam.TabIndex = 10
        Me.gbxOrdParam.TabStop = False
        Me.gbxOrdParam.Text = "Order Parameters"
        '
        'pnlProCli
        '
        Me.pnlProCli.Controls.Add(Me.optClient)
        Me.pnlProCli.Controls.Add(Me.optPro)
        Me.pnlProCli.Location = New System.Drawing.Point(6, 21)
        Me.pnlProCli.Name = "pnlProCli"
        Me.pnlProCli.Size = New System.Drawing.Size(113, 19)
        Me.pnlProCli.TabIndex = 12
        '
        'optClient
        '
        Me.optClient.AutoSize = True
        Me.optClient.Location = New System.Drawing.Point(56, 0)
        Me.optClient.Name = "optClient"
        Me.optClient.Size = New System.Drawing.Size(52, 17)
        Me.optClient.TabIndex = 0
        Me.optClient.TabStop = True
        Me.optClient.Text = "Client"
        Me.optClient.UseVisualStyleBackColor = True
        '
        'optPro
        '
        Me.optPro.AutoSize = True
        Me.optPro.Location = New System.Drawing.Point(3, 0)
        Me.optPro.Name = "optPro"
        Me.optPro.Size = New System.Drawing.Size(47, 17)
        Me.optPro.TabIndex = 0
        Me.optPro.TabStop = True
        Me.optPro.Text = "Prop"
        Me.optPro.UseVisualStyleBackColor = True
        '
        'lblClientCode
        '
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClientCode.Location = New System.Drawing.Point(123, 23)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(62, 13)
        Me.lblClientCode.TabIndex = 10
        Me.lblClientCode.Text = "Client Code"
        '
        'xtbClientCode
        '
        Me.xtbClientCode.Alignment = 0
        Me.xtbClientCode.AllowNegative = False
        Me.xtbClientCode.AllowSpaces = False
        Me.xtbClientCode.AllowSplChars = False
        Me.xtbClientCode.Appearance = 0
        Me.xtbClientCode.AssocCtl = ""
        Me.xtbClientCode.AutoCorrectDates = True
        Me.xtbClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbClientCode.BorderStyle1 = 1
        Me.xtbClientCode.CaseType = xtb.xtb.eCaseType.UpperCase
        Me.xtbClientCode.DataType = xtb.xtb.eDataType.AlphaNumeric
        Me.xtbClientCode.DateMask = "dd/mm/yyyy"
        Me.xtbClientCode.DecimalPlaces = CType(0, Short)
        Me.xtbClientCode.DefaultText = ""
        Me.xtbClientCode.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbClientCode.Editable = True
        Me.xtbClientCode.FieldName = ""
        Me.xtbClientCode.ForeColor = System.Drawing.Color.Gray
        Me.xtbClientCode.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.InlineLabel = ""
        Me.xtbClientCode.Location = New System.Drawing.Point(187, 20)
        Me.xtbClientCode.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbClientCode.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.MaintainState = True
        Me.xtbClientCode.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbClientCode.Name = "xtbClientCode"
        Me.xtbClientCode.Persist = False
        Me.xtbClientCode.RangeMax = CType(0, Long)
        Me.xtbClientCode.RangeMin = CType(0, Long)
        Me.xtbClientCode.Required = True
        Me.xtbClientCode.SaveData = True
        Me.xtbClientCode.Size = New System.Drawing.Size(71, 21)
        Me.xtbClientCode.TabIndex = 11
        Me.xtbClientCode.TabOnReturnKey = True
        Me.xtbClientCode.ValidData = False
        Me.xtbClientCode.ValidKeys = ""
        Me.xtbClientCode.ValidKeysData = Nothing
        '
        'pnlLimit
        '
        Me.pnlLimit.Controls.Add(Me.cmbLimit)
        Me.pnlLimit.Controls.Add(Me.xtbLmtPerc)
        Me.pnlLimit.Controls.Add(Me.lblLimit2)
        Me.pnlLimit.Controls.Add(Me.lblLimit1)
        Me.pnlLimit.Controls.Add(Me.lblLimit)
        Me.pnlLimit.Location = New System.Drawing.Point(6, 103)
        Me.pnlLimit.Name = "pnlLimit"
        Me.pnlLimit.Size = New System.Drawing.Size(367, 23)
        Me.pnlLimit.TabIndex = 8
        '
        'cmbLimit
        '
        Me.cmbLimit.FormattingEnabled = True
        Me.cmbLimit.Location = New System.Drawing.Point(115, 0)
        Me.cmbLimit.Name = "cmbLimit"
        Me.cmbLimit.Size = New System.Drawing.Size(71, 21)
        Me.cmbLimit.TabIndex = 1
        '
        'xtbLmtPerc
        '
        Me.xtbLmtPerc.Alignment = 0
        Me.xtbLmtPerc.AllowNegative = False
        Me.xtbLmtPerc.AllowSpaces = False
        Me.xtbLmtPerc.AllowSplChars = False
        Me.xtbLmtPerc.Appearance = 0
        Me.xtbLmtPerc.AssocCtl = ""
        Me.xtbLmtPerc.AutoCorrectDates = True
        Me.xtbLmtPerc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLmtPerc.BorderStyle1 = 1
        Me.xtbLmtPerc.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbLmtPerc.DataType = xtb.xtb.eDataType.Numeric
        Me.xtbLmtPerc.DateMask = "dd/mm/yyyy"
        Me.xtbLmtPerc.DecimalPlaces = CType(2, Short)
        Me.xtbLmtPerc.DefaultText = ""
        Me.xtbLmtPerc.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLmtPerc.Editable = True
        Me.xtbLmtPerc.FieldName = ""
        Me.xtbLmtPerc.ForeColor = System.Drawing.Color.Black
        Me.xtbLmtPerc.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtPerc.InlineLabel = ""
        Me.xtbLmtPerc.Location = New System.Drawing.Point(298, 0)
        Me.xtbLmtPerc.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLmtPerc.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtPerc.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtPerc.MaintainState = True
        Me.xtbLmtPerc.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLmtPerc.Name = "xtbLmtPerc"
        Me.xtbLmtPerc.Persist = False
        Me.xtbLmtPerc.RangeMax = CType(100, Long)
        Me.xtbLmtPerc.RangeMin = CType(0, Long)
        Me.xtbLmtPerc.Required = True
        Me.xtbLmtPerc.SaveData = True
        Me.xtbLmtPerc.Size = New System.Drawing.Size(46, 21)
        Me.xtbLmtPerc.TabIndex = 3
        Me.xtbLmtPerc.TabOnReturnKey = True
        Me.xtbLmtPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbLmtPerc.ValidData = False
        Me.xtbLmtPerc.ValidKeys = ""
        Me.xtbLmtPerc.ValidKeysData = Nothing
        '
        'lblLimit2
        '
        Me.lblLimit2.AutoSize = True
        Me.lblLimit2.Location = New System.Drawing.Point(345, 3)
        Me.lblLimit2.Name = "lblLimit2"
        Me.lblLimit2.Size = New System.Drawing.Size(18, 13)
        Me.lblLimit2.TabIndex = 4
        Me.lblLimit2.Text = "%"
        '
        'lblLimit1
        '
        Me.lblLimit1.AutoSize = True
        Me.lblLimit1.Location = New System.Drawing.Point(190, 3)
        Me.lblLimit1.Name = "lblLimit1"
        Me.lblLimit1.Size = New System.Drawing.Size(102, 13)
        Me.lblLimit1.TabIndex = 2
        Me.lblLimit1.Text = "of Previous Bar  +/-"
        '
        'lblLimit
        '
        Me.lblLimit.AutoSize = True
        Me.lblLimit.Location = New System.Drawing.Point(0, 3)
        Me.lblLimit.Name = "lblLimit"
        Me.lblLimit.Size = New System.Drawing.Size(111, 13)
        Me.lblLimit.TabIndex = 0
        Me.lblLimit.Text = "If Limit Order Place at"
        '
        'optLimit
        '
        Me.optLimit.AutoSize = True
        Me.optLimit.Location = New System.Drawing.Point(323, 76)
        Me.optLimit.Name = "optLimit"
        Me.optLimit.Size = New System.Drawing.Size(46, 17)
        Me.optLimit.TabIndex = 7
        Me.optLimit.TabStop = True
        Me.optLimit.Text = "Limit"
        Me.optLimit.UseVisualStyleBackColor = True
        '
        'optMarket
        '
        Me.optMarket.AutoSize = True
        Me.optMarket.Location = New System.Drawing.Point(259, 76)
        Me.optMarket.Name = "optMarket"
        Me.optMarket.Size = New System.Drawing.Size(58, 17)
        Me.optMarket.TabIndex = 6
        Me.optMarket.TabStop = True
        Me.optMarket.Text = "Market"
        Me.optMarket.UseVisualStyleBackColor = True
        '
        'lblMktLmt
        '
        Me.lblMktLmt.AutoSize = True
        Me.lblMktLmt.Location = New System.Drawing.Point(174, 78)
        Me.lblMktLmt.Name = "lblMktLmt"
        Me.lblMktLmt.Size = New System.Drawing.Size(76, 13)
        Me.lblMktLmt.TabIndex = 5
        Me.lblMktLmt.Text = "Place Order at"
        '
        'chkNoShort
        '
        Me.chkNoShort.AutoSize = True
        Me.chkNoShort.Location = New System.Drawing.Point(9, 135)
        Me.chkNoShort.Name = "chkNoShort"
        Me.chkNoShort.Size = New System.Drawing.Size(169, 17)
        Me.chkNoShort.TabIndex = 9
        Me.chkNoShort.Text = "Do not Initiate Short Positions"
        Me.chkNoShort.UseVisualStyleBackColor = True
        '
        'chkIOC
        '
        Me.chkIOC.AutoSize = True
        Me.chkIOC.Location = New System.Drawing.Point(9, 77)
        Me.chkIOC.Name = "chkIOC"
        Me.chkIOC.Size = New System.Drawing.Size(118, 17)
        Me.chkIOC.TabIndex = 4
        Me.chkIOC.Text = "Place Order as IOC"
        Me.chkIOC.UseVisualStyleBackColor = True
        '
        'xtbMaxVal
        '
        Me.xtbMaxVal.Alignment = 0
        Me.xtbMaxVal.AllowNegative = False
        Me.xtbMaxVal.AllowSpaces = True
        Me.xtbMaxVal.AllowSplChars = False
        Me.xtbMaxVal.Appearance = 0
        Me.xtbMaxVal.AssocCtl = ""
        Me.xtbMaxVal.AutoCorrectDates = True
        Me.xtbMaxVal.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxVal.BorderStyle1 = 1
        Me.xtbMaxVal.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbMaxVal.DataType = xtb.xtb.eDataType.Integer
        Me.xtbMaxVal.DateMask = "dd/mm/yyyy"
        Me.xtbMaxVal.DecimalPlaces = CType(0, Short)
        Me.xtbMaxVal.DefaultText = ""
        Me.xtbMaxVal.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMaxVal.Editable = True
        Me.xtbMaxVal.FieldName = ""
        Me.xtbMaxVal.ForeColor = System.Drawing.Color.Black
        Me.xtbMaxVal.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxVal.InlineLabel = ""
        Me.xtbMaxVal.Location = New System.Drawing.Point(298, 47)
        Me.xtbMaxVal.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMaxVal.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxVal.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxVal.MaintainState = True
        Me.xtbMaxVal.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxVal.Name = "xtbMaxVal"
        Me.xtbMaxVal.Persist = False
        Me.xtbMaxVal.RangeMax = CType(0, Long)
        Me.xtbMaxVal.RangeMin = CType(0, Long)
        Me.xtbMaxVal.Required = False
        Me.xtbMaxVal.SaveData = True
        Me.xtbMaxVal.Size = New System.Drawing.Size(71, 21)
        Me.xtbMaxVal.TabIndex = 3
        Me.xtbMaxVal.TabOnReturnKey = True
        Me.xtbMaxVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbMaxVal.ValidData = True
        Me.xtbMaxVal.ValidKeys = ""
        Me.xtbMaxVal.ValidKeysData = Nothing
        '
        'xtbMaxQty
        '
        Me.xtbMaxQty.Alignment = 0
        Me.xtbMaxQty.AllowNegative = False
        Me.xtbMaxQty.AllowSpaces = True
        Me.xtbMaxQty.AllowSplChars = False
        Me.xtbMaxQty.Appearance = 0
        Me.xtbMaxQty.AssocCtl = ""
        Me.xtbMaxQty.AutoCorrectDates = False
        Me.xtbMaxQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxQty.BorderStyle1 = 1
        Me.xtbMaxQty.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbMaxQty.DataType = xtb.xtb.eDataType.Integer
        Me.xtbMaxQty.DateMask = "dd/mm/yyyy"
        Me.xtbMaxQty.DecimalPlaces = CType(0, Short)
        Me.xtbMaxQty.DefaultText = ""
        Me.xtbMaxQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMaxQty.Editable = True
        Me.xtbMaxQty.FieldName = ""
        Me.xtbMaxQty.ForeColor = System.Drawing.Color.Black
        Me.xtbMaxQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.InlineLabel = ""
        Me.xtbMaxQty.Location = New System.Drawing.Point(123, 47)
        Me.xtbMaxQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMaxQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.MaintainState = True
        Me.xtbMaxQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxQty.Name = "xtbMaxQty"
        Me.xtbMaxQty.Persist = False
        Me.xtbMaxQty.RangeMax = CType(0, Long)
        Me.xtbMaxQty.RangeMin = CType(0, Long)
        Me.xtbMaxQty.Required = False
        Me.xtbMaxQty.SaveData = True
        Me.xtbMaxQty.Size = New System.Drawing.Size(36, 21)
        Me.xtbMaxQty.TabIndex = 1
        Me.xtbMaxQty.TabOnReturnKey = True
        Me.xtbMaxQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbMaxQty.ValidData = True
        Me.xtbMaxQty.ValidKeys = ""
        Me.xtbMaxQty.ValidKeysData = Nothing
        '
        'lblMaxVal
        '
        Me.lblMaxVal.AutoSize = True
        Me.lblMaxVal.Location = New System.Drawing.Point(174, 50)
        Me.lblMaxVal.Name = "lblMaxVal"
        Me.lblMaxVal.Size = New System.Drawing.Size(126, 13)
        Me.lblMaxVal.TabIndex = 2
        Me.lblMaxVal.Text = "Max Value of each Order"
        '
        'lblMaxQty
        '
        Me.lblMaxQty.AutoSize = True
        Me.lblMaxQty.Location = New System.Drawing.Point(6, 50)
        Me.lblMaxQty.Name = "lblMaxQty"
        Me.lblMaxQty.Size = New System.Drawing.Size(118, 13)
        Me.lblMaxQty.TabIndex = 0
        Me.lblMaxQty.Text = "Max Qty of each Order"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(319, 428)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnRunAlgo
        '
        Me.btnRunAlgo.Location = New System.Drawing.Point(244, 428)
        Me.btnRunAlgo.Name = "btnRunAlgo"
        Me.btnRunAlgo.Size = New System.Drawing.Size(75, 23)
        Me.btnRunAlgo.TabIndex = 14
        Me.btnRunAlgo.Text = "Run Algo"
        Me.btnRunAlgo.UseVisualStyleBackColor = False
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(15, 12)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(125, 23)
        Me.btnLoad.TabIndex = 0
        Me.btnLoad.Text = "Load Saved Algos"
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'gbxTP
        '
        Me.gbxTP.Controls.Add(Me.pnlLmtTP)
        Me.gbxTP.Controls.Add(Me.optLmtTP)
        Me.gbxTP.Controls.Add(Me.optMktTP)
        Me.gbxTP.Controls.Add(Me.xtbTPPerc)
        Me.gbxTP.Controls.Add(Me.lblTPPErc)
        Me.gbxTP.Controls.Add(Me.xtbTP)
        Me.gbxTP.Controls.Add(Me.lblTP)
        Me.gbxTP.Location = New System.Drawing.Point(14, 272)
        Me.gbxTP.Name = "gbxTP"
        Me.gbxTP.Size = New System.Drawing.Size(376, 70)
        Me.gbxTP.TabIndex = 11
        Me.gbxTP.TabStop = False
        Me.gbxTP.Text = "Take Profit"
        '
        'pnlLmtTP
        '
        Me.pnlLmtTP.Controls.Add(Me.cmbLmtTP)
        Me.pnlLmtTP.Controls.Add(Me.xtbLmtTPPerc)
        Me.pnlLmtTP.Controls.Add(Me.lblLmtTP2)
        Me.pnlLmtTP.Controls.Add(Me.lblLmtTP1)
        Me.pnlLmtTP.Controls.Add(Me.lblLmtTP)
        Me.pnlLmtTP.Location = New System.Drawing.Point(153, 40)
        Me.pnlLmtTP.Name = "pnlLmtTP"
        Me.pnlLmtTP.Size = New System.Drawing.Size(217, 23)
        Me.pnlLmtTP.TabIndex = 6
        '
        'cmbLmtTP
        '
        Me.cmbLmtTP.FormattingEnabled = True
        Me.cmbLmtTP.Location = New System.Drawing.Point(17, 0)
        Me.cmbLmtTP.Name = "cmbLmtTP"
        Me.cmbLmtTP.Size = New System.Drawing.Size(71, 21)
        Me.cmbLmtTP.TabIndex = 1
        '
        'xtbLmtTPPerc
        '
        Me.xtbLmtTPPerc.Alignment = 0
        Me.xtbLmtTPPerc.AllowNegative = False
        Me.xtbLmtTPPerc.AllowSpaces = False
        Me.xtbLmtTPPerc.AllowSplChars = False
        Me.xtbLmtTPPerc.Appearance = 0
        Me.xtbLmtTPPerc.AssocCtl = ""
        Me.xtbLmtTPPerc.AutoCorrectDates = True
        Me.xtbLmtTPPerc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLmtTPPerc.BorderStyle1 = 1
        Me.xtbLmtTPPerc.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbLmtTPPerc.DataType = xtb.xtb.eDataType.Numeric
        Me.xtbLmtTPPerc.DateMask = "dd/mm/yyyy"
        Me.xtbLmtTPPerc.DecimalPlaces = CType(2, Short)
        Me.xtbLmtTPPerc.DefaultText = ""
        Me.xtbLmtTPPerc.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLmtTPPerc.Editable = True
        Me.xtbLmtTPPerc.FieldName = ""
        Me.xtbLmtTPPerc.ForeColor = System.Drawing.Color.Black
        Me.xtbLmtTPPerc.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtTPPerc.InlineLabel = ""
        Me.xtbLmtTPPerc.Location = New System.Drawing.Point(154, 0)
        Me.xtbLmtTPPerc.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLmtTPPerc.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtTPPerc.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtTPPerc.MaintainState = True
        Me.xtbLmtTPPerc.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLmtTPPerc.Name = "xtbLmtTPPerc"
        Me.xtbLmtTPPerc.Persist = False
        Me.xtbLmtTPPerc.RangeMax = CType(100, Long)
        Me.xtbLmtTPPerc.RangeMin = CType(0, Long)
        Me.xtbLmtTPPerc.Required = True
        Me.xtbLmtTPPerc.SaveData = True
        Me.xtbLmtTPPerc.Size = New System.Drawing.Size(46, 21)
        Me.xtbLmtTPPerc.TabIndex = 3
        Me.xtbLmtTPPerc.TabOnReturnKey = True
        Me.xtbLmtTPPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbLmtTPPerc.ValidData = False
        Me.xtbLmtTPPerc.ValidKeys = ""
        Me.xtbLmtTPPerc.ValidKeysData = Nothing
        '
        'lblLmtTP2
        '
        Me.lblLmtTP2.AutoSize = True
        Me.lblLmtTP2.Location = New System.Drawing.Point(199, 3)
        Me.lblLmtTP2.Name = "lblLmtTP2"
        Me.lblLmtTP2.Size = New System.Drawing.Size(18, 13)
        Me.lblLmtTP2.TabIndex = 4
        Me.lblLmtTP2.Text = "%"
        '
        'lblLmtTP1
        '
        Me.lblLmtTP1.AutoSize = True
        Me.lblLmtTP1.Location = New System.Drawing.Point(91, 3)
        Me.lblLmtTP1.Name = "lblLmtTP1"
        Me.lblLmtTP1.Size = New System.Drawing.Size(61, 13)
        Me.lblLmtTP1.TabIndex = 2
        Me.lblLmtTP1.Text = "of Prev +/-"
        '
        'lblLmtTP
        '
        Me.lblLmtTP.AutoSize = True
        Me.lblLmtTP.Location = New System.Drawing.Point(0, 3)
        Me.lblLmtTP.Name = "lblLmtTP"
        Me.lblLmtTP.Size = New System.Drawing.Size(17, 13)
        Me.lblLmtTP.TabIndex = 0
        Me.lblLmtTP.Text = "at"
        '
        'optLmtTP
        '
        Me.optLmtTP.AutoSize = True
        Me.optLmtTP.Location = New System.Drawing.Point(71, 43)
        Me.optLmtTP.Name = "optLmtTP"
        Me.optLmtTP.Size = New System.Drawing.Size(46, 17)
        Me.optLmtTP.TabIndex = 5
        Me.optLmtTP.TabStop = True
        Me.optLmtTP.Text = "Limit"
        Me.optLmtTP.UseVisualStyleBackColor = True
        '
        'optMktTP
        '
        Me.optMktTP.AutoSize = True
        Me.optMktTP.Location = New System.Drawing.Point(7, 43)
        Me.optMktTP.Name = "optMktTP"
        Me.optMktTP.Size = New System.Drawing.Size(58, 17)
        Me.optMktTP.TabIndex = 4
        Me.optMktTP.TabStop = True
        Me.optMktTP.Text = "Market"
        Me.optMktTP.UseVisualStyleBackColor = True
        '
        'xtbTPPerc
        '
        Me.xtbTPPerc.Alignment = 0
        Me.xtbTPPerc.AllowNegative = False
        Me.xtbTPPerc.AllowSpaces = True
        Me.xtbTPPerc.AllowSplChars = False
        Me.xtbTPPerc.Appearance = 0
        Me.xtbTPPerc.AssocCtl = ""
        Me.xtbTPPerc.AutoCorrectDates = True
        Me.xtbTPPerc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTPPerc.BorderStyle1 = 1
        Me.xtbTPPerc.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbTPPerc.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbTPPerc.DateMask = "dd/mm/yyyy"
        Me.xtbTPPerc.DecimalPlaces = CType(2, Short)
        Me.xtbTPPerc.DefaultText = ""
        Me.xtbTPPerc.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTPPerc.Editable = True
        Me.xtbTPPerc.FieldName = ""
        Me.xtbTPPerc.ForeColor = System.Drawing.Color.Black
        Me.xtbTPPerc.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPerc.InlineLabel = ""
        Me.xtbTPPerc.Location = New System.Drawing.Point(317, 16)
        Me.xtbTPPerc.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTPPerc.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPerc.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTPPerc.MaintainState = True
        Me.xtbTPPerc.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTPPerc.Name = "xtbTPPerc"
        Me.xtbTPPerc.Persist = False
        Me.xtbTPPerc.RangeMax = CType(0, Long)
        Me.xtbTPPerc.RangeMin = CType(0, Long)
        Me.xtbTPPerc.Required = False
        Me.xtbTPPerc.SaveData = True
        Me.xtbTPPerc.Size = New System.Drawing.Size(53, 21)
        Me.xtbTPPerc.TabIndex = 3
        Me.xtbTPPerc.TabOnReturnKey = True
        Me.xtbTPPerc.ValidData = True
        Me.xtbTPPerc.ValidKeys = ""
        Me.xtbTPPerc.ValidKeysData = Nothing
        '
        'lblTPPErc
        '
        Me.lblTPPErc.AutoSize = True
        Me.lblTPPErc.Location = New System.Drawing.Point(207, 19)
        Me.lblTPPErc.Name = "lblTPPErc"
        Me.lblTPPErc.Size = New System.Drawing.Size(104, 13)
        Me.lblTPPErc.TabIndex = 2
        Me.lblTPPErc.Text = "%age of Entry Price"
        '
        'xtbTP
        '
        Me.xtbTP.Alignment = 0
        Me.xtbTP.AllowNegative = False
        Me.xtbTP.AllowSpaces = True
        Me.xtbTP.AllowSplChars = False
        Me.xtbTP.Appearance = 0
        Me.xtbTP.AssocCtl = ""
        Me.xtbTP.AutoCorrectDates = True
        Me.xtbTP.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTP.BorderStyle1 = 1
        Me.xtbTP.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbTP.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbTP.DateMask = "dd/mm/yyyy"
        Me.xtbTP.DecimalPlaces = CType(2, Short)
        Me.xtbTP.DefaultText = ""
        Me.xtbTP.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTP.Editable = True
        Me.xtbTP.FieldName = ""
        Me.xtbTP.ForeColor = System.Drawing.Color.Black
        Me.xtbTP.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTP.InlineLabel = ""
        Me.xtbTP.Location = New System.Drawing.Point(93, 16)
        Me.xtbTP.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTP.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTP.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTP.MaintainState = True
        Me.xtbTP.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTP.Name = "xtbTP"
        Me.xtbTP.Persist = False
        Me.xtbTP.RangeMax = CType(0, Long)
        Me.xtbTP.RangeMin = CType(0, Long)
        Me.xtbTP.Required = False
        Me.xtbTP.SaveData = True
        Me.xtbTP.Size = New System.Drawing.Size(77, 21)
        Me.xtbTP.TabIndex = 1
        Me.xtbTP.TabOnReturnKey = True
        Me.xtbTP.ValidData = True
        Me.xtbTP.ValidKeys = ""
        Me.xtbTP.ValidKeysData = Nothing
        '
        'lblTP
        '
        Me.lblTP.AutoSize = True
        Me.lblTP.Location = New System.Drawing.Point(4, 19)
        Me.lblTP.Name = "lblTP"
        Me.lblTP.Size = New System.Drawing.Size(89, 13)
        Me.lblTP.TabIndex = 0
        Me.lblTP.Text = "Absolute Amount"
        '
        'gbxSL
        '
        Me.gbxSL.Controls.Add(Me.Panel2)
        Me.gbxSL.Controls.Add(Me.optLmtSL)
        Me.gbxSL.Controls.Add(Me.optMktSL)
        Me.gbxSL.Controls.Add(Me.xtbSLPerc)
        Me.gbxSL.Controls.Add(Me.lblSLPerc)
        Me.gbxSL.Controls.Add(Me.xtbSL)
        Me.gbxSL.Controls.Add(Me.lblSL)
        Me.gbxSL.Location = New System.Drawing.Point(14, 348)
        Me.gbxSL.Name = "gbxSL"
        Me.gbxSL.Size = New System.Drawing.Size(376, 70)
        Me.gbxSL.TabIndex = 12
        Me.gbxSL.TabStop = False
        Me.gbxSL.Text = "Stop Loss"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmbLmtSL)
        Me.Panel2.Controls.Add(Me.xtbLmtSLPerc)
        Me.Panel2.Controls.Add(Me.lblLmtSL2)
        Me.Panel2.Controls.Add(Me.lblLmtSL1)
        Me.Panel2.Controls.Add(Me.lblLmtSL)
        Me.Panel2.Location = New System.Drawing.Point(153, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(217, 23)
        Me.Panel2.TabIndex = 6
        '
        'cmbLmtSL
        '
        Me.cmbLmtSL.FormattingEnabled = True
        Me.cmbLmtSL.Location = New System.Drawing.Point(17, 0)
        Me.cmbLmtSL.Name = "cmbLmtSL"
        Me.cmbLmtSL.Size = New System.Drawing.Size(71, 21)
        Me.cmbLmtSL.TabIndex = 1
        '
        'xtbLmtSLPerc
        '
        Me.xtbLmtSLPerc.Alignment = 0
        Me.xtbLmtSLPerc.AllowNegative = False
        Me.xtbLmtSLPerc.AllowSpaces = False
        Me.xtbLmtSLPerc.AllowSplChars = False
        Me.xtbLmtSLPerc.Appearance = 0
        Me.xtbLmtSLPerc.AssocCtl = ""
        Me.xtbLmtSLPerc.AutoCorrectDates = True
        Me.xtbLmtSLPerc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLmtSLPerc.BorderStyle1 = 1
        Me.xtbLmtSLPerc.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbLmtSLPerc.DataType = xtb.xtb.eDataType.Numeric
        Me.xtbLmtSLPerc.DateMask = "dd/mm/yyyy"
        Me.xtbLmtSLPerc.DecimalPlaces = CType(2, Short)
        Me.xtbLmtSLPerc.DefaultText = ""
        Me.xtbLmtSLPerc.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLmtSLPerc.Editable = True
        Me.xtbLmtSLPerc.FieldName = ""
        Me.xtbLmtSLPerc.ForeColor = System.Drawing.Color.Black
        Me.xtbLmtSLPerc.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtSLPerc.InlineLabel = ""
        Me.xtbLmtSLPerc.Location = New System.Drawing.Point(154, 0)
        Me.xtbLmtSLPerc.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLmtSLPerc.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtSLPerc.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLmtSLPerc.MaintainState = True
        Me.xtbLmtSLPerc.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLmtSLPerc.Name = "xtbLmtSLPerc"
        Me.xtbLmtSLPerc.Persist = False
        Me.xtbLmtSLPerc.RangeMax = CType(100, Long)
        Me.xtbLmtSLPerc.RangeMin = CType(0, Long)
        Me.xtbLmtSLPerc.Required = True
        Me.xtbLmtSLPerc.SaveData = True
        Me.xtbLmtSLPerc.Size = New System.Drawing.Size(46, 21)
        Me.xtbLmtSLPerc.TabIndex = 3
        Me.xtbLmtSLPerc.TabOnReturnKey = True
        Me.xtbLmtSLPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbLmtSLPerc.ValidData = False
        Me.xtbLmtSLPerc.ValidKeys = ""
        Me.xtbLmtSLPerc.ValidKeysData = Nothing
        '
        'lblLmtSL2
        '
        Me.lblLmtSL2.AutoSize = True
        Me.lblLmtSL2.Location = New System.Drawing.Point(199, 3)
        Me.lblLmtSL2.Name = "lblLmtSL2"
        Me.lblLmtSL2.Size = New System.Drawing.Size(18, 13)
        Me.lblLmtSL2.TabIndex = 4
        Me.lblLmtSL2.Text = "%"
        '
        'lblLmtSL1
        '
        Me.lblLmtSL1.AutoSize = True
        Me.lblLmtSL1.Location = New System.Drawing.Point(91, 3)
        Me.lblLmtSL1.Name = "lblLmtSL1"
        Me.lblLmtSL1.Size = New System.Drawing.Size(61, 13)
        Me.lblLmtSL1.TabIndex = 2
        Me.lblLmtSL1.Text = "of Prev +/-"
        '
        'lblLmtSL
        '
        Me.lblLmtSL.AutoSize = True
        Me.lblLmtSL.Location = New System.Drawing.Point(0, 3)
        Me.lblLmtSL.Name = "lblLmtSL"
        Me.lblLmtSL.Size = New System.Drawing.Size(17, 13)
        Me.lblLmtSL.TabIndex = 0
        Me.lblLmtSL.Text = "at"
        '
        'optLmtSL
        '
        Me.optLmtSL.AutoSize = True
        Me.optLmtSL.Location = New System.Drawing.Point(71, 43)
        Me.optLmtSL.Name = "optLmtSL"
        Me.optLmtSL.Size = New System.Drawing.Size(46, 17)
        Me.optLmtSL.TabIndex = 5
        Me.optLmtSL.TabStop = True
        Me.optLmtSL.Text = "Limit"
        Me.optLmtSL.UseVisualStyleBackColor = True
        '
        'optMktSL
        '
        Me.optMktSL.AutoSize = True
        Me.optMktSL.Location = New System.Drawing.Point(7, 43)
        Me.optMktSL.Name = "optMktSL"
        Me.optMktSL.Size = New System.Drawing.Size(58, 17)
        Me.optMktSL.TabIndex = 4
        Me.optMktSL.TabStop = True
        Me.optMktSL.Text = "Market"
        Me.optMktSL.UseVisualStyleBackColor = True
        '
        'xtbSLPerc
        '
        Me.xtbSLPerc.Alignment = 0
        Me.xtbSLPerc.AllowNegative = False
        Me.xtbSLPerc.AllowSpaces = True
        Me.xtbSLPerc.AllowSplChars = False
        Me.xtbSLPerc.Appearance = 0
        Me.xtbSLPerc.AssocCtl = ""
        Me.xtbSLPerc.AutoCorrectDates = True
        Me.xtbSLPerc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSLPerc.BorderStyle1 = 1
        Me.xtbSLPerc.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbSLPerc.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbSLPerc.DateMask = "dd/mm/yyyy"
        Me.xtbSLPerc.DecimalPlaces = CType(2, Short)
        Me.xtbSLPerc.DefaultText = ""
        Me.xtbSLPerc.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbSLPerc.Editable = True
        Me.xtbSLPerc.FieldName = ""
        Me.xtbSLPerc.ForeColor = System.Drawing.Color.Black
        Me.xtbSLPerc.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPerc.InlineLabel = ""
        Me.xtbSLPerc.Location = New System.Drawing.Point(317, 16)
        Me.xtbSLPerc.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbSLPerc.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPerc.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSLPerc.MaintainState = True
        Me.xtbSLPerc.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSLPerc.Name = "xtbSLPerc"
        Me.xtbSLPerc.Persist = False
        Me.xtbSLPerc.RangeMax = CType(0, Long)
        Me.xtbSLPerc.RangeMin = CType(0, Long)
        Me.xtbSLPerc.Required = False
        Me.xtbSLPerc.SaveData = True
        Me.xtbSLPerc.Size = New System.Drawing.Size(53, 21)
        Me.xtbSLPerc.TabIndex = 3
        Me.xtbSLPerc.TabOnReturnKey = True
        Me.xtbSLPerc.ValidData = True
        Me.xtbSLPerc.ValidKeys = ""
        Me.xtbSLPerc.ValidKeysData = Nothing
        '
        'lblSLPerc
        '
        Me.lblSLPerc.AutoSize = True
        Me.lblSLPerc.Location = New System.Drawing.Point(207, 19)
        Me.lblSLPerc.Name = "lblSLPerc"
        Me.lblSLPerc.Size = New System.Drawing.Size(104, 13)
        Me.lblSLPerc.TabIndex = 2
        Me.lblSLPerc.Text = "%age of Entry Price"
        '
        'xtbSL
        '
        Me.xtbSL.Alignment = 0
        Me.xtbSL.AllowNegative = False
        Me.xtbSL.AllowSpaces = True
        Me.xtbSL.AllowSplChars = False
        Me.xtbSL.Appearance = 0
        Me.xtbSL.AssocCtl = ""
        Me.xtbSL.AutoCorrectDates = True
        Me.xtbSL.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSL.BorderStyle1 = 1
        Me.xtbSL.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbSL.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbSL.DateMask = "dd/mm/yyyy"
        Me.xtbSL.DecimalPlaces = CType(2, Short)
        Me.xtbSL.DefaultText = ""
        Me.xtbSL.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbSL.Editable = True
        Me.xtbSL.FieldName = ""
        Me.xtbSL.ForeColor = System.Drawing.Color.Black
        Me.xtbSL.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSL.InlineLabel = ""
        Me.xtbSL.Location = New System.Drawing.Point(93, 16)
        Me.xtbSL.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbSL.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSL.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSL.MaintainState = True
        Me.xtbSL.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSL.Name = "xtbSL"
        Me.xtbSL.Persist = False
        Me.xtbSL.RangeMax = CType(0, Long)
        Me.xtbSL.RangeMin = CType(0, Long)
        Me.xtbSL.Required = False
        Me.xtbSL.SaveData = True
        Me.xtbSL.Size = New System.Drawing.Size(77, 21)
        Me.xtbSL.TabIndex = 1
        Me.xtbSL.TabOnReturnKey = True
        Me.xtbSL.ValidData = True
        Me.xtbSL.ValidKeys = ""
        Me.xtbSL.ValidKeysData = Nothing
        '
        'lblSL
        '
        Me.lblSL.AutoSize = True
        Me.lblSL.Location = New System.Drawing.Point(4, 19)
        Me.lblSL.Name = "lblSL"
        Me.lblSL.Size = New System.Drawing.Size(89, 13)
        Me.lblSL.TabIndex = 0
        Me.lblSL.Text = "Absolute Amount"
        '
        'lblAlgo
        '
        Me.lblAlgo.AutoSize = True
        Me.lblAlgo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.lblAlgo.Location = New System.Drawing.Point(155, 17)
        Me.lblAlgo.Name = "lblAlgo"
        Me.lblAlgo.Size = New System.Drawing.Size(0, 13)
        Me.lblAlgo.TabIndex = 1
        '
        'btnPause
        '
        Me.btnPause.Location = New System.Drawing.Point(244, 427)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(75, 23)
        Me.btnPause.TabIndex = 13
        Me.btnPause.Text = "Pause"
        Me.btnPause.UseVisualStyleBackColor = False
        '
        'btnLoadSL
        '
        Me.btnLoadSL.Location = New System.Drawing.Point(14, 44)
        Me.btnLoadSL.Name = "btnLoadSL"
        Me.btnLoadSL.Size = New System.Drawing.Size(125, 23)
        Me.btnLoadSL.TabIndex = 2
        Me.btnLoadSL.Text = "Load  Stock List"
        Me.btnLoadSL.UseVisualStyleBackColor = False
        '
        'lblStkList
        '
        Me.lblStkList.AutoSize = True
        Me.lblStkList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.lblStkList.Location = New System.Drawing.Point(154, 49)
        Me.lblStkList.Name = "lblStkList"
        Me.lblStkList.Size = New System.Drawing.Size(0, 13)
        Me.lblStkList.TabIndex = 3
        '
        'btnPlaceOrders
        '
        Me.btnPlaceOrders.Location = New System.Drawing.Point(85, 427)
        Me.btnPlaceOrders.Name = "btnPlaceOrders"
        Me.btnPlaceOrders.Size = New System.Drawing.Size(75, 23)
        Me.btnPlaceOrders.TabIndex = 16
        Me.btnPlaceOrders.Text = "PlaceOrders"
        Me.btnPlaceOrders.UseVisualStyleBackColor = True
        '
        'frmRunAlgo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(403, 457)
        Me.Controls.Add(Me.btnPlaceOrders)
        Me.Controls.Add(Me.lblStkList)
        Me.Controls.Add(Me.lblAlgo)
        Me.Controls.Add(Me.gbxSL)
        Me.Controls.Add(Me.gbxTP)
        Me.Controls.Add(Me.btnLoadSL)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.gbxOrdParam)
        Me.Controls.Add(Me.cmbInt)
        Me.Controls.Add(Me.optMins)
        Me.Controls.Add(Me.optSecs)
        Me.Controls.Add(Me.xtbInt)
        Me.Controls.Add(Me.lblInt1)
        Me.Controls.Add(Me.lblInt)
        Me.Controls.Add(Me.btnRunAlgo)
        Me.Controls.Add(Me.btnPause)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmRunAlgo"
        Me.Text = "Define Parameters for Algorithm"
        Me.gbxOrdParam.ResumeLayout(False)
        Me.gbxOrdParam.PerformLayout()
        Me.pnlProCli.ResumeLayout(False)
        Me.pnlProCli.PerformLayout()
        Me.pnlLimit.ResumeLayout(False)
        Me.pnlLimit.PerformLayout()
        Me.gbxTP.ResumeLayout(False)
        Me.gbxTP.PerformLayout()
        Me.pnlLmtTP.ResumeLayout(False)
        Me.pnlLmtTP.PerformLayout()
        Me.gbxSL.ResumeLayout(False)
        Me.gbxSL.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInt As System.Windows.Forms.Label
    Friend WithEvents xtbInt As xtb.xtb
    Friend WithEvents optSecs As System.Windows.Forms.RadioButton
    Friend WithEvents optMins As System.Windows.Forms.RadioButton
    Friend WithEvents lblInt1 As System.Windows.Forms.Label
    Friend WithEvents cmbInt As System.Windows.Forms.ComboBox
    Friend WithEvents gbxOrdParam As System.Windows.Forms.GroupBox
    Friend WithEvents lblMaxVal As System.Windows.Forms.Label
    Friend WithEvents lblMaxQty As System.Windows.Forms.Label
    Friend WithEvents xtbMaxVal As xtb.xtb
    Friend WithEvents xtbMaxQty As xtb.xtb
    Friend WithEvents cmbLimit As System.Windows.Forms.ComboBox
    Friend WithEvents optLimit As System.Windows.Forms.RadioButton
    Friend WithEvents optMarket As System.Windows.Forms.RadioButton
    Friend WithEvents lblMktLmt As System.Windows.Forms.Label
    Friend WithEvents chkIOC As System.Windows.Forms.CheckBox
    Friend WithEvents lblLimit As System.Windows.Forms.Label
    Friend WithEvents xtbLmtPerc As xtb.xtb
    Friend WithEvents chkNoShort As System.Windows.Forms.CheckBox
    Friend WithEvents lblLimit2 As System.Windows.Forms.Label
    Friend WithEvents lblLimit1 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnRunAlgo As System.Windows.Forms.Button
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents gbxTP As System.Windows.Forms.GroupBox
    Friend WithEvents xtbTPPerc As xtb.xtb
    Friend WithEvents lblTPPErc As System.Windows.Forms.Label
    Friend WithEvents xtbTP As xtb.xtb
    Friend WithEvents lblTP As System.Windows.Forms.Label
    Friend WithEvents gbxSL As System.Windows.Forms.GroupBox
    Friend WithEvents xtbSLPerc As xtb.xtb
    Friend WithEvents lblSLPerc As System.Windows.Forms.Label
    Friend WithEvents xtbSL As xtb.xtb
    Friend WithEvents lblSL As System.Windows.Forms.Label
    Friend WithEvents lblAlgo As System.Windows.Forms.Label
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents btnLoadSL As System.Windows.Forms.Button
    Friend WithEvents lblStkList As System.Windows.Forms.Label
    Friend WithEvents pnlLimit As System.Windows.Forms.Panel
    Friend WithEvents pnlLmtTP As System.Windows.Forms.Panel
    Friend WithEvents cmbLmtTP As System.Windows.Forms.ComboBox
    Friend WithEvents xtbLmtTPPerc As xtb.xtb
    Friend WithEvents lblLmtTP2 As System.Windows.Forms.Label
    Friend WithEvents lblLmtTP1 As System.Windows.Forms.Label
    Friend WithEvents lblLmtTP As System.Windows.Forms.Label
    Friend WithEvents optLmtTP As System.Windows.Forms.RadioButton
    Friend WithEvents optMktTP As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmbLmtSL As System.Windows.Forms.ComboBox
    Friend WithEvents xtbLmtSLPerc As xtb.xtb
    Friend WithEvents lblLmtSL2 As System.Windows.Forms.Label
    Friend WithEvents lblLmtSL1 As System.Windows.Forms.Label
    Friend WithEvents lblLmtSL As System.Windows.Forms.Label
    Friend WithEvents optLmtSL As System.Windows.Forms.RadioButton
    Friend WithEvents optMktSL As System.Windows.Forms.RadioButton
    Friend WithEvents btnPlaceOrders As System.Windows.Forms.Button
    Friend WithEvents pnlProCli As System.Windows.Forms.Panel
    Friend WithEvents optClient As System.Windows.Forms.RadioButton
    Friend WithEvents optPro As System.Windows.Forms.RadioButton
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents xtbClientCode As xtb.xtb
End Class
