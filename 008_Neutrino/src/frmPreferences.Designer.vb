Partial Class frmPreferences
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpgOrdRelated = New System.Windows.Forms.TabPage
        Me.chkStatusAsPend = New System.Windows.Forms.CheckBox
        Me.chkCancel = New System.Windows.Forms.CheckBox
        Me.chkModify = New System.Windows.Forms.CheckBox
        Me.chkPlaceMkt = New System.Windows.Forms.CheckBox
        Me.chkPlaceLimit = New System.Windows.Forms.CheckBox
        Me.chkRemClCd = New System.Windows.Forms.CheckBox
        Me.xtbMktProt = New xtb.xtb(Me.components)
        Me.xtbClCdPrefix = New xtb.xtb(Me.components)
        Me.lblClCdPrefix = New System.Windows.Forms.Label
        Me.pnlDefOrdQty = New System.Windows.Forms.Panel
        Me.xtbFNODefQty = New xtb.xtb(Me.components)
        Me.lblFNODefQty = New System.Windows.Forms.Label
        Me.optUDFQty = New System.Windows.Forms.RadioButton
        Me.xtbBSEDefQty = New xtb.xtb(Me.components)
        Me.xtbNSEDefQty = New xtb.xtb(Me.components)
        Me.lblNSEDefQty = New System.Windows.Forms.Label
        Me.lblBSEDefQty = New System.Windows.Forms.Label
        Me.optMktLot = New System.Windows.Forms.RadioButton
        Me.optTLQty = New System.Windows.Forms.RadioButton
        Me.pnlDefLimitPr = New System.Windows.Forms.Panel
        Me.optMktPr = New System.Windows.Forms.RadioButton
        Me.optBestBOPr = New System.Windows.Forms.RadioButton
        Me.pnlDefProdType = New System.Windows.Forms.Panel
        Me.optStopLoss = New System.Windows.Forms.RadioButton
        Me.optDelivery = New System.Windows.Forms.RadioButton
        Me.optIntraDay = New System.Windows.Forms.RadioButton
        Me.pnlDefOrdType = New System.Windows.Forms.Panel
        Me.optAtMkt = New System.Windows.Forms.RadioButton
        Me.optAtLimit = New System.Windows.Forms.RadioButton
        Me.lblDefOrdQty = New System.Windows.Forms.Label
        Me.lblDefLimitPr = New System.Windows.Forms.Label
        Me.lblMktProt = New System.Windows.Forms.Label
        Me.lblConf = New System.Windows.Forms.Label
        Me.lblDefProdType = New System.Windows.Forms.Label
        Me.lblDefOrdType = New System.Windows.Forms.Label
        Me.tpgConf = New System.Windows.Forms.TabPage
        Me.pnlOrdConfClr = New System.Windows.Forms.Panel
        Me.optOrdConfNormal = New System.Windows.Forms.RadioButton
        Me.optOrdConfGR = New System.Windows.Forms.RadioButton
        Me.chkShowAlertonTrdConf = New System.Windows.Forms.CheckBox
        Me.chkBeep = New System.Windows.Forms.CheckBox
        Me.chkOrdErr = New System.Windows.Forms.CheckBox
        Me.chkStopLoss = New System.Windows.Forms.CheckBox
        Me.chkSent2Exch = New System.Windows.Forms.CheckBox
        Me.chkTrdConf = New System.Windows.Forms.CheckBox
        Me.chkRjctdByRMS = New System.Windows.Forms.CheckBox
        Me.chkConfByExch = New System.Windows.Forms.CheckBox
        Me.chkPassedByRMS = New System.Windows.Forms.CheckBox
        Me.chkRecdByBroker = New System.Windows.Forms.CheckBox
        Me.chkSupressConfMsgs = New System.Windows.Forms.CheckBox
        Me.chkSent2Broker = New System.Windows.Forms.CheckBox
        Me.lblOrdConfClr = New System.Windows.Forms.Label
        Me.lblShow = New System.Windows.Forms.Label
        Me.tpgIndices = New System.Windows.Forms.TabPage
        Me.lblIndicesBkClr = New System.Windows.Forms.Label
        Me.txtIndicesBkClr = New System.Windows.Forms.TextBox
        Me.btnIndicesBkClr = New System.Windows.Forms.Button
        Me.txtIndicesFont = New System.Windows.Forms.TextBox
        Me.lblIndicesColor = New System.Windows.Forms.Label
        Me.lblIndicesUpColor = New System.Windows.Forms.Label
        Me.lblIndicesDnColor = New System.Windows.Forms.Label
        Me.txtIndicesColor = New System.Windows.Forms.TextBox
        Me.txtIndicesUpColor = New System.Windows.Forms.TextBox
        Me.txtIndicesDnColor = New System.Windows.Forms.TextBox
        Me.btnIndicesDnColor = New System.Windows.Forms.Button
        Me.btnIndicesColor = New System.Windows.Forms.Button
        Me.btnIndicesUpColor = New System.Windows.Forms.Button
        Me.btnIndicesFont = New System.Windows.Forms.Button
        Me.lblIndicesFont = New System.Windows.Forms.Label
        Me.tpgRep = New System.Windows.Forms.TabPage
        Me.lblPClr = New System.Windows.Forms.Label
        Me.txtLClr = New System.Windows.Forms.TextBox
        Me.txtPClr = New System.Windows.Forms.TextBox
        Me.btnLClr = New System.Windows.Forms.Button
        Me.btnPClr = New System.Windows.Forms.Button
        Me.pnlDispLogic = New System.Windows.Forms.Panel
        Me.optDispOne = New System.Windows.Forms.RadioButton
        Me.optDispAll = New System.Windows.Forms.RadioButton
        Me.lblDispLogic = New System.Windows.Forms.Label
        Me.pnlFetchLogic = New System.Windows.Forms.Panel
        Me.chkMyOrdersOnly = New System.Windows.Forms.CheckBox
        Me.optFetchOne = New System.Windows.Forms.RadioButton
        Me.optFetchAll = New System.Windows.Forms.RadioButton
        Me.lblFetchLogic = New System.Windows.Forms.Label
        Me.chkPLColor = New System.Windows.Forms.CheckBox
        Me.chkNPShowWithBOD = New System.Windows.Forms.CheckBox
        Me.lblOnEsc = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optFocusMW = New System.Windows.Forms.RadioButton
        Me.optCloseOrdWnd = New System.Windows.Forms.RadioButton
        Me.lblPLInNP = New System.Windows.Forms.Label
        Me.pnlPLInNP = New System.Windows.Forms.Panel
        Me.optPLWtAvg = New System.Windows.Forms.RadioButton
        Me.optPLFIFO = New System.Windows.Forms.RadioButton
        Me.lblLClr = New System.Windows.Forms.Label
        Me.tpgOther = New System.Windows.Forms.TabPage
        Me.chkAddOptOnCtlEnt = New System.Windows.Forms.CheckBox
        Me.grpMktDepth = New System.Windows.Forms.GroupBox
        Me.chkInclPosn = New System.Windows.Forms.CheckBox
        Me.chkInclBkdPL = New System.Windows.Forms.CheckBox
        Me.grpAutoReconnect = New System.Windows.Forms.GroupBox
        Me.chkAutoReconnectRC = New System.Windows.Forms.CheckBox
        Me.chkAutoReconnectCS = New System.Windows.Forms.CheckBox
        Me.chkAutoReconnectBC = New System.Windows.Forms.CheckBox
        Me.chkinclStrikeinTurnOver = New System.Windows.Forms.CheckBox
        Me.chkSymbolStyle = New System.Windows.Forms.CheckBox
        Me.chkPopHOMsgs = New System.Windows.Forms.CheckBox
        Me.xtbAmtFormat = New xtb.xtb(Me.components)
        Me.xtbIdleTime = New xtb.xtb(Me.components)
        Me.pnlTrdVal = New System.Windows.Forms.Panel
        Me.optTrdValRs = New System.Windows.Forms.RadioButton
        Me.optTrdValThous = New System.Windows.Forms.RadioButton
        Me.optTrdValLakhs = New System.Windows.Forms.RadioButton
        Me.optTrdValCrores = New System.Windows.Forms.RadioButton
        Me.pnlMktDepth = New System.Windows.Forms.Panel
        Me.cmbMktDepthKey = New System.Windows.Forms.ComboBox
        Me.optMktDepthKey = New System.Windows.Forms.RadioButton
        Me.optMktDepthDblClick = New System.Windows.Forms.RadioButton
        Me.optMktDepthClick = New System.Windows.Forms.RadioButton
        Me.lblIdleTime = New System.Windows.Forms.Label
        Me.lblAmtFormat = New System.Windows.Forms.Label
        Me.lblTrdVal = New System.Windows.Forms.Label
        Me.lblMktDepth = New System.Windows.Forms.Label
        Me.pnlChart = New System.Windows.Forms.Panel
        Me.cmbChartKey = New System.Windows.Forms.ComboBox
        Me.optChartKey = New System.Windows.Forms.RadioButton
        Me.optChartDblClick = New System.Windows.Forms.RadioButton
        Me.optChartClick = New System.Windows.Forms.RadioButton
        Me.lblChart = New System.Windows.Forms.Label
        Me.tpgQtyPref = New System.Windows.Forms.TabPage
        Me.cfgQtyPref = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tpgAdmin = New System.Windows.Forms.TabPage
        Me.optPwdSendSMSEMAIL = New System.Windows.Forms.RadioButton
        Me.optPwdSendManual = New System.Windows.Forms.RadioButton
        Me.optPwdSendSMS = New System.Windows.Forms.RadioButton
        Me.optPwdSendEmail = New System.Windows.Forms.RadioButton
        Me.lblPwdSendOption = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpgOrdRelated.SuspendLayout()
        Me.pnlDefOrdQty.SuspendLayout()
        Me.pnlDefLimitPr.SuspendLayout()
        Me.pnlDefProdType.SuspendLayout()
        Me.pnlDefOrdType.SuspendLayout()
        Me.tpgConf.SuspendLayout()
        Me.pnlOrdConfClr.SuspendLayout()
        Me.tpgIndices.SuspendLayout()
        Me.tpgRep.SuspendLayout()
        Me.pnlDispLogic.SuspendLayout()
        Me.pnlFetchLogic.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlPLInNP.SuspendLayout()
        Me.tpgOther.SuspendLayout()
        Me.grpMktDepth.SuspendLayout()
        Me.grpAutoReconnect.SuspendLayout()
        Me.pnlTrdVal.SuspendLayout()
        Me.pnlMktDepth.SuspendLayout()
        Me.pnlChart.SuspendLayout()
        Me.tpgQtyPref.SuspendLayout()
        CType(Me.cfgQtyPref, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgAdmin.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnClose)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Controls.Add(Me.btnApply)
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 325)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(446, 27)
        Me.pnlButtons.TabIndex = 1
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.Color.Blue
        Me.btnClose.Location = New System.Drawing.Point(455, 36)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 21)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = False
        Me.btnClose.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(368, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnApply
        '
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(217, 2)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 0
        Me.btnApply.Text = "&Apply"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(293, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpgOrdRelated)
        Me.TabControl1.Controls.Add(Me.tpgConf)
        Me.TabControl1.Controls.Add(Me.tpgIndices)
        Me.TabControl1.Controls.Add(Me.tpgRep)
        Me.TabControl1.Controls.Add(Me.tpgOther)
        Me.TabControl1.Controls.Add(Me.tpgQtyPref)
        Me.TabControl1.Controls.Add(Me.tpgAdmin)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(446, 325)
        Me.TabControl1.TabIndex = 0
        '
        'tpgOrdRelated
        '
        Me.tpgOrdRelated.BackColor = System.Drawing.Color.Azure
        Me.tpgOrdRelated.Controls.Add(Me.chkStatusAsPend)
        Me.tpgOrdRelated.Controls.Add(Me.chkCancel)
        Me.tpgOrdRelated.Controls.Add(Me.chkModify)
        Me.tpgOrdRelated.Controls.Add(Me.chkPlaceMkt)
        Me.tpgOrdRelated.Controls.Add(Me.chkPlaceLimit)
        Me.tpgOrdRelated.Controls.Add(Me.chkRemClCd)
        Me.tpgOrdRelated.Controls.Add(Me.xtbMktProt)
        Me.tpgOrdRelated.Controls.Add(Me.xtbClCdPrefix)
        Me.tpgOrdRelated.Controls.Add(Me.lblClCdPrefix)
        Me.tpgOrdRelated.Controls.Add(Me.pnlDefOrdQty)
        Me.tpgOrdRelated.Controls.Add(Me.pnlDefLimitPr)
        Me.tpgOrdRelated.Controls.Add(Me.pnlDefProdType)
        Me.tpgOrdRelated.Controls.Add(Me.pnlDefOrdType)
        Me.tpgOrdRelated.Controls.Add(Me.lblDefOrdQty)
        Me.tpgOrdRelated.Controls.Add(Me.lblDefLimitPr)
        Me.tpgOrdRelated.Controls.Add(Me.lblMktProt)
        Me.tpgOrdRelated.Controls.Add(Me.lblConf)
        Me.tpgOrdRelated.Controls.Add(Me.lblDefProdType)
        Me.tpgOrdRelated.Controls.Add(Me.lblDefOrdType)
        Me.tpgOrdRelated.Location = New System.Drawing.Point(4, 22)
        Me.tpgOrdRelated.Name = "tpgOrdRelated"
        Me.tpgOrdRelated.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgOrdRelated.Size = New System.Drawing.Size(438, 299)
        Me.tpgOrdRelated.TabIndex = 0
        Me.tpgOrdRelated.Text = "Order Related"
        Me.tpgOrdRelated.UseVisualStyleBackColor = True
        '
        'chkStatusAsPend
        '
        Me.chkStatusAsPend.AutoSize = True
        Me.chkStatusAsPend.Location = New System.Drawing.Point(28, 276)
        Me.chkStatusAsPend.Name = "chkStatusAsPend"
        Me.chkStatusAsPend.Size = New System.Drawing.Size(355, 17)
        Me.chkStatusAsPend.TabIndex = 13
        Me.chkStatusAsPend.Text = "Display Status of Placed, Modified, Partly Traded Orders as 'Pending'"
        Me.chkStatusAsPend.UseVisualStyleBackColor = True
        '
        'chkCancel
        '
        Me.chkCancel.AutoSize = True
        Me.chkCancel.Location = New System.Drawing.Point(272, 219)
        Me.chkCancel.Name = "chkCancel"
        Me.chkCancel.Size = New System.Drawing.Size(89, 17)
        Me.chkCancel.TabIndex = 2
        Me.chkCancel.Text = "Cancel Order"
        Me.chkCancel.UseVisualStyleBackColor = True
        '
        'chkModify
        '
        Me.chkModify.AutoSize = True
        Me.chkModify.Location = New System.Drawing.Point(133, 220)
        Me.chkModify.Name = "chkModify"
        Me.chkModify.Size = New System.Drawing.Size(89, 17)
        Me.chkModify.TabIndex = 2
        Me.chkModify.Text = "Modify Order"
        Me.chkModify.UseVisualStyleBackColor = True
        '
        'chkPlaceMkt
        '
        Me.chkPlaceMkt.AutoSize = True
        Me.chkPlaceMkt.Location = New System.Drawing.Point(272, 199)
        Me.chkPlaceMkt.Name = "chkPlaceMkt"
        Me.chkPlaceMkt.Size = New System.Drawing.Size(118, 17)
        Me.chkPlaceMkt.TabIndex = 2
        Me.chkPlaceMkt.Text = "Place Market Order"
        Me.chkPlaceMkt.UseVisualStyleBackColor = True
        '
        'chkPlaceLimit
        '
        Me.chkPlaceLimit.AutoSize = True
        Me.chkPlaceLimit.Location = New System.Drawing.Point(133, 200)
        Me.chkPlaceLimit.Name = "chkPlaceLimit"
        Me.chkPlaceLimit.Size = New System.Drawing.Size(106, 17)
        Me.chkPlaceLimit.TabIndex = 2
        Me.chkPlaceLimit.Text = "Place Limit Order"
        Me.chkPlaceLimit.UseVisualStyleBackColor = True
        '
        'chkRemClCd
        '
        Me.chkRemClCd.AutoSize = True
        Me.chkRemClCd.Location = New System.Drawing.Point(227, 11)
        Me.chkRemClCd.Name = "chkRemClCd"
        Me.chkRemClCd.Size = New System.Drawing.Size(135, 17)
        Me.chkRemClCd.TabIndex = 2
        Me.chkRemClCd.Text = "Remember Client Code"
        Me.chkRemClCd.UseVisualStyleBackColor = True
        '
        'xtbMktProt
        '
        Me.xtbMktProt.Alignment = 0
        Me.xtbMktProt.AllowDefaultDate = True
        Me.xtbMktProt.AllowNegative = False
        Me.xtbMktProt.AllowSpaces = False
        Me.xtbMktProt.AllowSplChars = False
        Me.xtbMktProt.Appearance = 0
        Me.xtbMktProt.AssocCtl = ""
        Me.xtbMktProt.AutoCorrectDates = True
        Me.xtbMktProt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMktProt.BorderStyle1 = 1
        Me.xtbMktProt.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbMktProt.DataType = xtb.xtb.eDataType.Percentage
        Me.xtbMktProt.DateMask = "dd/mm/yyyy"
        Me.xtbMktProt.DecimalPlaces = CType(2, Short)
        Me.xtbMktProt.DefaultText = ""
        Me.xtbMktProt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMktProt.Editable = True
        Me.xtbMktProt.FieldName = "MktProt"
        Me.xtbMktProt.ForeColor = System.Drawing.Color.Black
        Me.xtbMktProt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMktProt.InlineLabel = ""
        Me.xtbMktProt.Location = New System.Drawing.Point(145, 248)
        Me.xtbMktProt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMktProt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMktProt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMktProt.MaintainState = True
        Me.xtbMktProt.MaxLength = 5
        Me.xtbMktProt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMktProt.Name = "xtbMktProt"
        Me.xtbMktProt.Persist = False
        Me.xtbMktProt.RangeMax = 99.99R
        Me.xtbMktProt.RangeMin = 0.0!
        Me.xtbMktProt.Required = True
        Me.xtbMktProt.SaveData = True
        Me.xtbMktProt.Size = New System.Drawing.Size(49, 21)
        Me.xtbMktProt.TabIndex = 12
        Me.xtbMktProt.TabOnReturnKey = True
        Me.xtbMktProt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbMktProt.ValidData = True
        Me.xtbMktProt.ValidKeys = ""
        Me.xtbMktProt.ValidKeysData = Nothing
        '
        'xtbClCdPrefix
        '
        Me.xtbClCdPrefix.Alignment = 0
        Me.xtbClCdPrefix.AllowDefaultDate = True
        Me.xtbClCdPrefix.AllowNegative = False
        Me.xtbClCdPrefix.AllowSpaces = False
        Me.xtbClCdPrefix.AllowSplChars = False
        Me.xtbClCdPrefix.Appearance = 0
        Me.xtbClCdPrefix.AssocCtl = ""
        Me.xtbClCdPrefix.AutoCorrectDates = True
        Me.xtbClCdPrefix.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbClCdPrefix.BorderStyle1 = 1
        Me.xtbClCdPrefix.CaseType = xtb.xtb.eCaseType.Lower
        Me.xtbClCdPrefix.DataType = xtb.xtb.eDataType.Alphanumeric
        Me.xtbClCdPrefix.DateMask = "dd/mm/yyyy"
        Me.xtbClCdPrefix.DecimalPlaces = CType(0, Short)
        Me.xtbClCdPrefix.DefaultText = ""
        Me.xtbClCdPrefix.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbClCdPrefix.Editable = True
        Me.xtbClCdPrefix.FieldName = "ClCdPrefix"
        Me.xtbClCdPrefix.ForeColor = System.Drawing.Color.Black
        Me.xtbClCdPrefix.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClCdPrefix.InlineLabel = ""
        Me.xtbClCdPrefix.Location = New System.Drawing.Point(131, 9)
        Me.xtbClCdPrefix.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbClCdPrefix.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClCdPrefix.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClCdPrefix.MaintainState = True
        Me.xtbClCdPrefix.MaxLength = 7
        Me.xtbClCdPrefix.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbClCdPrefix.Name = "xtbClCdPrefix"
        Me.xtbClCdPrefix.Persist = False
        Me.xtbClCdPrefix.RangeMax = 0.0!
        Me.xtbClCdPrefix.RangeMin = 0.0!
        Me.xtbClCdPrefix.Required = False
        Me.xtbClCdPrefix.SaveData = True
        Me.xtbClCdPrefix.Size = New System.Drawing.Size(49, 21)
        Me.xtbClCdPrefix.TabIndex = 1
        Me.xtbClCdPrefix.TabOnReturnKey = True
        Me.xtbClCdPrefix.ValidData = True
        Me.xtbClCdPrefix.ValidKeys = ""
        Me.xtbClCdPrefix.ValidKeysData = Nothing
        '
        'lblClCdPrefix
        '
        Me.lblClCdPrefix.AutoSize = True
        Me.lblClCdPrefix.Location = New System.Drawing.Point(25, 12)
        Me.lblClCdPrefix.Name = "lblClCdPrefix"
        Me.lblClCdPrefix.Size = New System.Drawing.Size(93, 13)
        Me.lblClCdPrefix.TabIndex = 0
        Me.lblClCdPrefix.Text = "Client Code Prefix"
        '
        'pnlDefOrdQty
        '
        Me.pnlDefOrdQty.Controls.Add(Me.xtbFNODefQty)
        Me.pnlDefOrdQty.Controls.Add(Me.lblFNODefQty)
        Me.pnlDefOrdQty.Controls.Add(Me.optUDFQty)
        Me.pnlDefOrdQty.Controls.Add(Me.xtbBSEDefQty)
        Me.pnlDefOrdQty.Controls.Add(Me.xtbNSEDefQty)
        Me.pnlDefOrdQty.Controls.Add(Me.lblNSEDefQty)
        Me.pnlDefOrdQty.Controls.Add(Me.lblBSEDefQty)
        Me.pnlDefOrdQty.Controls.Add(Me.optMktLot)
        Me.pnlDefOrdQty.Controls.Add(Me.optTLQty)
        Me.pnlDefOrdQty.Location = New System.Drawing.Point(131, 84)
        Me.pnlDefOrdQty.Name = "pnlDefOrdQty"
        Me.pnlDefOrdQty.Size = New System.Drawing.Size(281, 79)
        Me.pnlDefOrdQty.TabIndex = 8
        '
        'xtbFNODefQty
        '
        Me.xtbFNODefQty.Alignment = 0
        Me.xtbFNODefQty.AllowDefaultDate = True
        Me.xtbFNODefQty.AllowNegative = False
        Me.xtbFNODefQty.AllowSpaces = False
        Me.xtbFNODefQty.AllowSplChars = False
        Me.xtbFNODefQty.Appearance = 0
        Me.xtbFNODefQty.AssocCtl = ""
        Me.xtbFNODefQty.AutoCorrectDates = True
        Me.xtbFNODefQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbFNODefQty.BorderStyle1 = 1
        Me.xtbFNODefQty.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbFNODefQty.DataType = xtb.xtb.eDataType.Numeric
        Me.xtbFNODefQty.DateMask = "dd/mm/yyyy"
        Me.xtbFNODefQty.DecimalPlaces = CType(0, Short)
        Me.xtbFNODefQty.DefaultText = ""
        Me.xtbFNODefQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbFNODefQty.Editable = True
        Me.xtbFNODefQty.FieldName = "FNODefQty"
        Me.xtbFNODefQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbFNODefQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbFNODefQty.InlineLabel = ""
        Me.xtbFNODefQty.Location = New System.Drawing.Point(141, 54)
        Me.xtbFNODefQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbFNODefQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbFNODefQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbFNODefQty.MaintainState = True
        Me.xtbFNODefQty.MaxLength = 7
        Me.xtbFNODefQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbFNODefQty.Name = "xtbFNODefQty"
        Me.xtbFNODefQty.Persist = False
        Me.xtbFNODefQty.RangeMax = 999999.0!
        Me.xtbFNODefQty.RangeMin = 0.0!
        Me.xtbFNODefQty.Required = True
        Me.xtbFNODefQty.SaveData = True
        Me.xtbFNODefQty.Size = New System.Drawing.Size(49, 21)
        Me.xtbFNODefQty.TabIndex = 6
        Me.xtbFNODefQty.TabOnReturnKey = True
        Me.xtbFNODefQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbFNODefQty.ValidData = False
        Me.xtbFNODefQty.ValidKeys = ""
        Me.xtbFNODefQty.ValidKeysData = Nothing
        '
        'lblFNODefQty
        '
        Me.lblFNODefQty.AutoSize = True
        Me.lblFNODefQty.Location = New System.Drawing.Point(35, 57)
        Me.lblFNODefQty.Name = "lblFNODefQty"
        Me.lblFNODefQty.Size = New System.Drawing.Size(100, 13)
        Me.lblFNODefQty.TabIndex = 5
        Me.lblFNODefQty.Text = "Derivatives (in lots)"
        '
        'optUDFQty
        '
        Me.optUDFQty.AutoSize = True
        Me.optUDFQty.Location = New System.Drawing.Point(3, 27)
        Me.optUDFQty.Name = "optUDFQty"
        Me.optUDFQty.Size = New System.Drawing.Size(115, 17)
        Me.optUDFQty.TabIndex = 0
        Me.optUDFQty.Text = "User Defined Qty :"
        Me.optUDFQty.UseVisualStyleBackColor = True
        '
        'xtbBSEDefQty
        '
        Me.xtbBSEDefQty.Alignment = 0
        Me.xtbBSEDefQty.AllowDefaultDate = True
        Me.xtbBSEDefQty.AllowNegative = False
        Me.xtbBSEDefQty.AllowSpaces = False
        Me.xtbBSEDefQty.AllowSplChars = False
        Me.xtbBSEDefQty.Appearance = 0
        Me.xtbBSEDefQty.AssocCtl = ""
        Me.xtbBSEDefQty.AutoCorrectDates = True
        Me.xtbBSEDefQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBSEDefQty.BorderStyle1 = 1
        Me.xtbBSEDefQty.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbBSEDefQty.DataType = xtb.xtb.eDataType.Numeric
        Me.xtbBSEDefQty.DateMask = "dd/mm/yyyy"
        Me.xtbBSEDefQty.DecimalPlaces = CType(0, Short)
        Me.xtbBSEDefQty.DefaultText = ""
        Me.xtbBSEDefQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBSEDefQty.Editable = True
        Me.xtbBSEDefQty.FieldName = "BSEDefQty"
        Me.xtbBSEDefQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbBSEDefQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBSEDefQty.InlineLabel = ""
        Me.xtbBSEDefQty.Location = New System.Drawing.Point(141, 27)
        Me.xtbBSEDefQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBSEDefQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBSEDefQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBSEDefQty.MaintainState = True
        Me.xtbBSEDefQty.MaxLength = 7
        Me.xtbBSEDefQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBSEDefQty.Name = "xtbBSEDefQty"
        Me.xtbBSEDefQty.Persist = False
        Me.xtbBSEDefQty.RangeMax = 999999.0!
        Me.xtbBSEDefQty.RangeMin = 0.0!
        Me.xtbBSEDefQty.Required = True
        Me.xtbBSEDefQty.SaveData = True
        Me.xtbBSEDefQty.Size = New System.Drawing.Size(49, 21)
        Me.xtbBSEDefQty.TabIndex = 2
        Me.xtbBSEDefQty.TabOnReturnKey = True
        Me.xtbBSEDefQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBSEDefQty.ValidData = False
        Me.xtbBSEDefQty.ValidKeys = ""
        Me.xtbBSEDefQty.ValidKeysData = Nothing
        '
        'xtbNSEDefQty
        '
        Me.xtbNSEDefQty.Alignment = 0
        Me.xtbNSEDefQty.AllowDefaultDate = True
        Me.xtbNSEDefQty.AllowNegative = False
        Me.xtbNSEDefQty.AllowSpaces = False
        Me.xtbNSEDefQty.AllowSplChars = False
        Me.xtbNSEDefQty.Appearance = 0
        Me.xtbNSEDefQty.AssocCtl = ""
        Me.xtbNSEDefQty.AutoCorrectDates = True
        Me.xtbNSEDefQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbNSEDefQty.BorderStyle1 = 1
        Me.xtbNSEDefQty.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbNSEDefQty.DataType = xtb.xtb.eDataType.Numeric
        Me.xtbNSEDefQty.DateMask = "dd/mm/yyyy"
        Me.xtbNSEDefQty.DecimalPlaces = CType(0, Short)
        Me.xtbNSEDefQty.DefaultText = ""
        Me.xtbNSEDefQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbNSEDefQty.Editable = True
        Me.xtbNSEDefQty.FieldName = "NSEDefQty"
        Me.xtbNSEDefQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbNSEDefQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbNSEDefQty.InlineLabel = ""
        Me.xtbNSEDefQty.Location = New System.Drawing.Point(221, 27)
        Me.xtbNSEDefQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbNSEDefQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbNSEDefQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbNSEDefQty.MaintainState = True
        Me.xtbNSEDefQty.MaxLength = 7
        Me.xtbNSEDefQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbNSEDefQty.Name = "xtbNSEDefQty"
        Me.xtbNSEDefQty.Persist = False
        Me.xtbNSEDefQty.RangeMax = 999999.0!
        Me.xtbNSEDefQty.RangeMin = 0.0!
        Me.xtbNSEDefQty.Required = True
        Me.xtbNSEDefQty.SaveData = True
        Me.xtbNSEDefQty.Size = New System.Drawing.Size(49, 21)
        Me.xtbNSEDefQty.TabIndex = 4
        Me.xtbNSEDefQty.TabOnReturnKey = True
        Me.xtbNSEDefQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbNSEDefQty.ValidData = False
        Me.xtbNSEDefQty.ValidKeys = ""
        Me.xtbNSEDefQty.ValidKeysData = Nothing
        '
        'lblNSEDefQty
        '
        Me.lblNSEDefQty.AutoSize = True
        Me.lblNSEDefQty.Location = New System.Drawing.Point(196, 30)
        Me.lblNSEDefQty.Name = "lblNSEDefQty"
        Me.lblNSEDefQty.Size = New System.Drawing.Size(26, 13)
        Me.lblNSEDefQty.TabIndex = 3
        Me.lblNSEDefQty.Text = "NSE"
        '
        'lblBSEDefQty
        '
        Me.lblBSEDefQty.AutoSize = True
        Me.lblBSEDefQty.Location = New System.Drawing.Point(116, 30)
        Me.lblBSEDefQty.Name = "lblBSEDefQty"
        Me.lblBSEDefQty.Size = New System.Drawing.Size(25, 13)
        Me.lblBSEDefQty.TabIndex = 1
        Me.lblBSEDefQty.Text = "BSE"
        '
        'optMktLot
        '
        Me.optMktLot.AutoSize = True
        Me.optMktLot.Checked = True
        Me.optMktLot.Location = New System.Drawing.Point(141, 3)
        Me.optMktLot.Name = "optMktLot"
        Me.optMktLot.Size = New System.Drawing.Size(121, 17)
        Me.optMktLot.TabIndex = 1
        Me.optMktLot.TabStop = True
        Me.optMktLot.Text = "Market Lot Quantity"
        Me.optMktLot.UseVisualStyleBackColor = True
        '
        'optTLQty
        '
        Me.optTLQty.AutoSize = True
        Me.optTLQty.Location = New System.Drawing.Point(3, 3)
        Me.optTLQty.Name = "optTLQty"
        Me.optTLQty.Size = New System.Drawing.Size(128, 17)
        Me.optTLQty.TabIndex = 0
        Me.optTLQty.Text = "Quantity at Touchline"
        Me.optTLQty.UseVisualStyleBackColor = True
        '
        'pnlDefLimitPr
        '
        Me.pnlDefLimitPr.Controls.Add(Me.optMktPr)
        Me.pnlDefLimitPr.Controls.Add(Me.optBestBOPr)
        Me.pnlDefLimitPr.Location = New System.Drawing.Point(131, 59)
        Me.pnlDefLimitPr.Name = "pnlDefLimitPr"
        Me.pnlDefLimitPr.Size = New System.Drawing.Size(281, 22)
        Me.pnlDefLimitPr.TabIndex = 6
        '
        'optMktPr
        '
        Me.optMktPr.AutoSize = True
        Me.optMktPr.Location = New System.Drawing.Point(141, 3)
        Me.optMktPr.Name = "optMktPr"
        Me.optMktPr.Size = New System.Drawing.Size(84, 17)
        Me.optMktPr.TabIndex = 1
        Me.optMktPr.TabStop = True
        Me.optMktPr.Text = "Market Price"
        Me.optMktPr.UseVisualStyleBackColor = True
        '
        'optBestBOPr
        '
        Me.optBestBOPr.AutoSize = True
        Me.optBestBOPr.Checked = True
        Me.optBestBOPr.Location = New System.Drawing.Point(3, 3)
        Me.optBestBOPr.Name = "optBestBOPr"
        Me.optBestBOPr.Size = New System.Drawing.Size(119, 17)
        Me.optBestBOPr.TabIndex = 0
        Me.optBestBOPr.TabStop = True
        Me.optBestBOPr.Text = "Best Bid/Offer Price"
        Me.optBestBOPr.UseVisualStyleBackColor = True
        '
        'pnlDefProdType
        '
        Me.pnlDefProdType.Controls.Add(Me.optStopLoss)
        Me.pnlDefProdType.Controls.Add(Me.optDelivery)
        Me.pnlDefProdType.Controls.Add(Me.optIntraDay)
        Me.pnlDefProdType.Location = New System.Drawing.Point(131, 166)
        Me.pnlDefProdType.Name = "pnlDefProdType"
        Me.pnlDefProdType.Size = New System.Drawing.Size(281, 22)
        Me.pnlDefProdType.TabIndex = 10
        '
        'optStopLoss
        '
        Me.optStopLoss.AutoSize = True
        Me.optStopLoss.Enabled = False
        Me.optStopLoss.Location = New System.Drawing.Point(151, 3)
        Me.optStopLoss.Name = "optStopLoss"
        Me.optStopLoss.Size = New System.Drawing.Size(71, 17)
        Me.optStopLoss.TabIndex = 2
        Me.optStopLoss.TabStop = True
        Me.optStopLoss.Text = "Stop Loss"
        Me.optStopLoss.UseVisualStyleBackColor = True
        '
        'optDelivery
        '
        Me.optDelivery.AutoSize = True
        Me.optDelivery.Location = New System.Drawing.Point(81, 3)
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
        Me.optIntraDay.Checked = True
        Me.optIntraDay.Location = New System.Drawing.Point(3, 3)
        Me.optIntraDay.Name = "optIntraDay"
        Me.optIntraDay.Size = New System.Drawing.Size(67, 17)
        Me.optIntraDay.TabIndex = 0
        Me.optIntraDay.TabStop = True
        Me.optIntraDay.Text = "Intraday"
        Me.optIntraDay.UseVisualStyleBackColor = True
        '
        'pnlDefOrdType
        '
        Me.pnlDefOrdType.Controls.Add(Me.optAtMkt)
        Me.pnlDefOrdType.Controls.Add(Me.optAtLimit)
        Me.pnlDefOrdType.Location = New System.Drawing.Point(131, 35)
        Me.pnlDefOrdType.Name = "pnlDefOrdType"
        Me.pnlDefOrdType.Size = New System.Drawing.Size(281, 22)
        Me.pnlDefOrdType.TabIndex = 4
        '
        'optAtMkt
        '
        Me.optAtMkt.AutoSize = True
        Me.optAtMkt.Location = New System.Drawing.Point(141, 3)
        Me.optAtMkt.Name = "optAtMkt"
        Me.optAtMkt.Size = New System.Drawing.Size(89, 17)
        Me.optAtMkt.TabIndex = 1
        Me.optAtMkt.TabStop = True
        Me.optAtMkt.Text = "Market Order"
        Me.optAtMkt.UseVisualStyleBackColor = True
        '
        'optAtLimit
        '
        Me.optAtLimit.AutoSize = True
        Me.optAtLimit.Checked = True
        Me.optAtLimit.Location = New System.Drawing.Point(3, 3)
        Me.optAtLimit.Name = "optAtLimit"
        Me.optAtLimit.Size = New System.Drawing.Size(77, 17)
        Me.optAtLimit.TabIndex = 0
        Me.optAtLimit.TabStop = True
        Me.optAtLimit.Text = "Limit Order"
        Me.optAtLimit.UseVisualStyleBackColor = True
        '
        'lblDefOrdQty
        '
        Me.lblDefOrdQty.AutoSize = True
        Me.lblDefOrdQty.Location = New System.Drawing.Point(25, 89)
        Me.lblDefOrdQty.Name = "lblDefOrdQty"
        Me.lblDefOrdQty.Size = New System.Drawing.Size(94, 13)
        Me.lblDefOrdQty.TabIndex = 7
        Me.lblDefOrdQty.Text = "Default Order Qty"
        '
        'lblDefLimitPr
        '
        Me.lblDefLimitPr.AutoSize = True
        Me.lblDefLimitPr.Location = New System.Drawing.Point(25, 63)
        Me.lblDefLimitPr.Name = "lblDefLimitPr"
        Me.lblDefLimitPr.Size = New System.Drawing.Size(92, 13)
        Me.lblDefLimitPr.TabIndex = 5
        Me.lblDefLimitPr.Text = "Default Limit Price"
        '
        'lblMktProt
        '
        Me.lblMktProt.AutoSize = True
        Me.lblMktProt.Location = New System.Drawing.Point(25, 251)
        Me.lblMktProt.Name = "lblMktProt"
        Me.lblMktProt.Size = New System.Drawing.Size(114, 13)
        Me.lblMktProt.TabIndex = 11
        Me.lblMktProt.Text = "Market Protection (%)"
        '
        'lblConf
        '
        Me.lblConf.Location = New System.Drawing.Point(25, 201)
        Me.lblConf.Name = "lblConf"
        Me.lblConf.Size = New System.Drawing.Size(102, 32)
        Me.lblConf.TabIndex = 9
        Me.lblConf.Text = "Prompt for Confirmation on"
        '
        'lblDefProdType
        '
        Me.lblDefProdType.AutoSize = True
        Me.lblDefProdType.Location = New System.Drawing.Point(25, 171)
        Me.lblDefProdType.Name = "lblDefProdType"
        Me.lblDefProdType.Size = New System.Drawing.Size(109, 13)
        Me.lblDefProdType.TabIndex = 9
        Me.lblDefProdType.Text = "Default Product Type"
        '
        'lblDefOrdType
        '
        Me.lblDefOrdType.AutoSize = True
        Me.lblDefOrdType.Location = New System.Drawing.Point(25, 40)
        Me.lblDefOrdType.Name = "lblDefOrdType"
        Me.lblDefOrdType.Size = New System.Drawing.Size(100, 13)
        Me.lblDefOrdType.TabIndex = 3
        Me.lblDefOrdType.Text = "Default Order Type"
        '
        'tpgConf
        '
        Me.tpgConf.BackColor = System.Drawing.Color.Azure
        Me.tpgConf.Controls.Add(Me.pnlOrdConfClr)
        Me.tpgConf.Controls.Add(Me.chkShowAlertonTrdConf)
        Me.tpgConf.Controls.Add(Me.chkBeep)
        Me.tpgConf.Controls.Add(Me.chkOrdErr)
        Me.tpgConf.Controls.Add(Me.chkStopLoss)
        Me.tpgConf.Controls.Add(Me.chkSent2Exch)
        Me.tpgConf.Controls.Add(Me.chkTrdConf)
        Me.tpgConf.Controls.Add(Me.chkRjctdByRMS)
        Me.tpgConf.Controls.Add(Me.chkConfByExch)
        Me.tpgConf.Controls.Add(Me.chkPassedByRMS)
        Me.tpgConf.Controls.Add(Me.chkRecdByBroker)
        Me.tpgConf.Controls.Add(Me.chkSupressConfMsgs)
        Me.tpgConf.Controls.Add(Me.chkSent2Broker)
        Me.tpgConf.Controls.Add(Me.lblOrdConfClr)
        Me.tpgConf.Controls.Add(Me.lblShow)
        Me.tpgConf.Location = New System.Drawing.Point(4, 22)
        Me.tpgConf.Name = "tpgConf"
        Me.tpgConf.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgConf.Size = New System.Drawing.Size(438, 299)
        Me.tpgConf.TabIndex = 2
        Me.tpgConf.Text = "Confirmation Messages"
        Me.tpgConf.UseVisualStyleBackColor = True
        '
        'pnlOrdConfClr
        '
        Me.pnlOrdConfClr.Controls.Add(Me.optOrdConfNormal)
        Me.pnlOrdConfClr.Controls.Add(Me.optOrdConfGR)
        Me.pnlOrdConfClr.Location = New System.Drawing.Point(192, 210)
        Me.pnlOrdConfClr.Name = "pnlOrdConfClr"
        Me.pnlOrdConfClr.Size = New System.Drawing.Size(192, 22)
        Me.pnlOrdConfClr.TabIndex = 16
        '
        'optOrdConfNormal
        '
        Me.optOrdConfNormal.AutoSize = True
        Me.optOrdConfNormal.Location = New System.Drawing.Point(100, 3)
        Me.optOrdConfNormal.Name = "optOrdConfNormal"
        Me.optOrdConfNormal.Size = New System.Drawing.Size(58, 17)
        Me.optOrdConfNormal.TabIndex = 1
        Me.optOrdConfNormal.TabStop = True
        Me.optOrdConfNormal.Text = "Normal"
        Me.optOrdConfNormal.UseVisualStyleBackColor = True
        '
        'optOrdConfGR
        '
        Me.optOrdConfGR.AutoSize = True
        Me.optOrdConfGR.Checked = True
        Me.optOrdConfGR.Cursor = System.Windows.Forms.Cursors.Default
        Me.optOrdConfGR.Location = New System.Drawing.Point(3, 3)
        Me.optOrdConfGR.Name = "optOrdConfGR"
        Me.optOrdConfGR.Size = New System.Drawing.Size(77, 17)
        Me.optOrdConfGR.TabIndex = 0
        Me.optOrdConfGR.TabStop = True
        Me.optOrdConfGR.Text = "Green/Red"
        Me.optOrdConfGR.UseVisualStyleBackColor = True
        '
        'chkShowAlertonTrdConf
        '
        Me.chkShowAlertonTrdConf.AutoSize = True
        Me.chkShowAlertonTrdConf.Location = New System.Drawing.Point(11, 187)
        Me.chkShowAlertonTrdConf.Name = "chkShowAlertonTrdConf"
        Me.chkShowAlertonTrdConf.Size = New System.Drawing.Size(183, 17)
        Me.chkShowAlertonTrdConf.TabIndex = 11
        Me.chkShowAlertonTrdConf.Text = "Show alert on Trade Confimation"
        Me.chkShowAlertonTrdConf.UseVisualStyleBackColor = True
        '
        'chkBeep
        '
        Me.chkBeep.AutoSize = True
        Me.chkBeep.Location = New System.Drawing.Point(224, 248)
        Me.chkBeep.Name = "chkBeep"
        Me.chkBeep.Size = New System.Drawing.Size(189, 17)
        Me.chkBeep.TabIndex = 12
        Me.chkBeep.Text = "Play Beep sound on Confirmations"
        Me.chkBeep.UseVisualStyleBackColor = True
        '
        'chkOrdErr
        '
        Me.chkOrdErr.AutoSize = True
        Me.chkOrdErr.Checked = True
        Me.chkOrdErr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOrdErr.Enabled = False
        Me.chkOrdErr.Location = New System.Drawing.Point(39, 128)
        Me.chkOrdErr.Name = "chkOrdErr"
        Me.chkOrdErr.Size = New System.Drawing.Size(86, 17)
        Me.chkOrdErr.TabIndex = 9
        Me.chkOrdErr.Text = "Order Errors"
        Me.chkOrdErr.UseVisualStyleBackColor = True
        '
        'chkStopLoss
        '
        Me.chkStopLoss.AutoSize = True
        Me.chkStopLoss.Checked = True
        Me.chkStopLoss.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStopLoss.Enabled = False
        Me.chkStopLoss.Location = New System.Drawing.Point(224, 105)
        Me.chkStopLoss.Name = "chkStopLoss"
        Me.chkStopLoss.Size = New System.Drawing.Size(121, 17)
        Me.chkStopLoss.TabIndex = 8
        Me.chkStopLoss.Text = "Stop Loss Triggered"
        Me.chkStopLoss.UseVisualStyleBackColor = True
        '
        'chkSent2Exch
        '
        Me.chkSent2Exch.AutoSize = True
        Me.chkSent2Exch.Location = New System.Drawing.Point(39, 82)
        Me.chkSent2Exch.Name = "chkSent2Exch"
        Me.chkSent2Exch.Size = New System.Drawing.Size(142, 17)
        Me.chkSent2Exch.TabIndex = 5
        Me.chkSent2Exch.Text = "Order Sent to Exchange"
        Me.chkSent2Exch.UseVisualStyleBackColor = True
        '
        'chkTrdConf
        '
        Me.chkTrdConf.AutoSize = True
        Me.chkTrdConf.Checked = True
        Me.chkTrdConf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTrdConf.Enabled = False
        Me.chkTrdConf.Location = New System.Drawing.Point(39, 105)
        Me.chkTrdConf.Name = "chkTrdConf"
        Me.chkTrdConf.Size = New System.Drawing.Size(171, 17)
        Me.chkTrdConf.TabIndex = 7
        Me.chkTrdConf.Text = "Trade Confirmed by Exchange"
        Me.chkTrdConf.UseVisualStyleBackColor = True
        '
        'chkRjctdByRMS
        '
        Me.chkRjctdByRMS.AutoSize = True
        Me.chkRjctdByRMS.Checked = True
        Me.chkRjctdByRMS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRjctdByRMS.Enabled = False
        Me.chkRjctdByRMS.Location = New System.Drawing.Point(224, 59)
        Me.chkRjctdByRMS.Name = "chkRjctdByRMS"
        Me.chkRjctdByRMS.Size = New System.Drawing.Size(139, 17)
        Me.chkRjctdByRMS.TabIndex = 4
        Me.chkRjctdByRMS.Text = "Order Rejected by RMS"
        Me.chkRjctdByRMS.UseVisualStyleBackColor = True
        '
        'chkConfByExch
        '
        Me.chkConfByExch.AutoSize = True
        Me.chkConfByExch.Checked = True
        Me.chkConfByExch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConfByExch.Enabled = False
        Me.chkConfByExch.Location = New System.Drawing.Point(224, 82)
        Me.chkConfByExch.Name = "chkConfByExch"
        Me.chkConfByExch.Size = New System.Drawing.Size(171, 17)
        Me.chkConfByExch.TabIndex = 6
        Me.chkConfByExch.Text = "Order Confirmed by Exchange"
        Me.chkConfByExch.UseVisualStyleBackColor = True
        '
        'chkPassedByRMS
        '
        Me.chkPassedByRMS.AutoSize = True
        Me.chkPassedByRMS.Location = New System.Drawing.Point(39, 59)
        Me.chkPassedByRMS.Name = "chkPassedByRMS"
        Me.chkPassedByRMS.Size = New System.Drawing.Size(130, 17)
        Me.chkPassedByRMS.TabIndex = 3
        Me.chkPassedByRMS.Text = "Order Passed by RMS"
        Me.chkPassedByRMS.UseVisualStyleBackColor = True
        '
        'chkRecdByBroker
        '
        Me.chkRecdByBroker.AutoSize = True
        Me.chkRecdByBroker.Location = New System.Drawing.Point(224, 36)
        Me.chkRecdByBroker.Name = "chkRecdByBroker"
        Me.chkRecdByBroker.Size = New System.Drawing.Size(150, 17)
        Me.chkRecdByBroker.TabIndex = 2
        Me.chkRecdByBroker.Text = "Order Received by Broker"
        Me.chkRecdByBroker.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkRecdByBroker.UseVisualStyleBackColor = True
        '
        'chkSupressConfMsgs
        '
        Me.chkSupressConfMsgs.AutoSize = True
        Me.chkSupressConfMsgs.Location = New System.Drawing.Point(11, 160)
        Me.chkSupressConfMsgs.Name = "chkSupressConfMsgs"
        Me.chkSupressConfMsgs.Size = New System.Drawing.Size(319, 17)
        Me.chkSupressConfMsgs.TabIndex = 10
        Me.chkSupressConfMsgs.Text = "Supress confirmations messages for Orders not placed by me" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkSupressConfMsgs.UseVisualStyleBackColor = True
        Me.chkSupressConfMsgs.Visible = False
        '
        'chkSent2Broker
        '
        Me.chkSent2Broker.AutoSize = True
        Me.chkSent2Broker.Location = New System.Drawing.Point(39, 36)
        Me.chkSent2Broker.Name = "chkSent2Broker"
        Me.chkSent2Broker.Size = New System.Drawing.Size(126, 17)
        Me.chkSent2Broker.TabIndex = 1
        Me.chkSent2Broker.Text = "Order Sent to Broker"
        Me.chkSent2Broker.UseVisualStyleBackColor = True
        '
        'lblOrdConfClr
        '
        Me.lblOrdConfClr.AutoSize = True
        Me.lblOrdConfClr.Location = New System.Drawing.Point(8, 216)
        Me.lblOrdConfClr.Name = "lblOrdConfClr"
        Me.lblOrdConfClr.Size = New System.Drawing.Size(178, 13)
        Me.lblOrdConfClr.TabIndex = 0
        Me.lblOrdConfClr.Text = "Order Confirmation messages color "
        '
        'lblShow
        '
        Me.lblShow.AutoSize = True
        Me.lblShow.Location = New System.Drawing.Point(8, 13)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.Size = New System.Drawing.Size(192, 13)
        Me.lblShow.TabIndex = 0
        Me.lblShow.Text = "Show following Confirmation messages"
        '
        'tpgIndices
        '
        Me.tpgIndices.BackColor = System.Drawing.Color.Azure
        Me.tpgIndices.Controls.Add(Me.lblIndicesBkClr)
        Me.tpgIndices.Controls.Add(Me.txtIndicesBkClr)
        Me.tpgIndices.Controls.Add(Me.btnIndicesBkClr)
        Me.tpgIndices.Controls.Add(Me.txtIndicesFont)
        Me.tpgIndices.Controls.Add(Me.lblIndicesColor)
        Me.tpgIndices.Controls.Add(Me.lblIndicesUpColor)
        Me.tpgIndices.Controls.Add(Me.lblIndicesDnColor)
        Me.tpgIndices.Controls.Add(Me.txtIndicesColor)
        Me.tpgIndices.Controls.Add(Me.txtIndicesUpColor)
        Me.tpgIndices.Controls.Add(Me.txtIndicesDnColor)
        Me.tpgIndices.Controls.Add(Me.btnIndicesDnColor)
        Me.tpgIndices.Controls.Add(Me.btnIndicesColor)
        Me.tpgIndices.Controls.Add(Me.btnIndicesUpColor)
        Me.tpgIndices.Controls.Add(Me.btnIndicesFont)
        Me.tpgIndices.Controls.Add(Me.lblIndicesFont)
        Me.tpgIndices.Location = New System.Drawing.Point(4, 22)
        Me.tpgIndices.Name = "tpgIndices"
        Me.tpgIndices.Size = New System.Drawing.Size(438, 299)
        Me.tpgIndices.TabIndex = 3
        Me.tpgIndices.Text = "Indices"
        Me.tpgIndices.UseVisualStyleBackColor = True
        '
        'lblIndicesBkClr
        '
        Me.lblIndicesBkClr.AutoSize = True
        Me.lblIndicesBkClr.Location = New System.Drawing.Point(84, 111)
        Me.lblIndicesBkClr.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIndicesBkClr.Name = "lblIndicesBkClr"
        Me.lblIndicesBkClr.Size = New System.Drawing.Size(57, 13)
        Me.lblIndicesBkClr.TabIndex = 6
        Me.lblIndicesBkClr.Text = "Back Color"
        '
        'txtIndicesBkClr
        '
        Me.txtIndicesBkClr.BackColor = System.Drawing.Color.Azure
        Me.txtIndicesBkClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIndicesBkClr.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtIndicesBkClr.Location = New System.Drawing.Point(150, 109)
        Me.txtIndicesBkClr.Margin = New System.Windows.Forms.Padding(0)
        Me.txtIndicesBkClr.Multiline = True
        Me.txtIndicesBkClr.Name = "txtIndicesBkClr"
        Me.txtIndicesBkClr.ReadOnly = True
        Me.txtIndicesBkClr.Size = New System.Drawing.Size(95, 17)
        Me.txtIndicesBkClr.TabIndex = 7
        '
        'btnIndicesBkClr
        '
        Me.btnIndicesBkClr.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnIndicesBkClr.Image = CType(resources.GetObject("btnIndicesBkClr.Image"), System.Drawing.Image)
        Me.btnIndicesBkClr.Location = New System.Drawing.Point(259, 107)
        Me.btnIndicesBkClr.Margin = New System.Windows.Forms.Padding(0)
        Me.btnIndicesBkClr.Name = "btnIndicesBkClr"
        Me.btnIndicesBkClr.Size = New System.Drawing.Size(26, 20)
        Me.btnIndicesBkClr.TabIndex = 8
        Me.btnIndicesBkClr.Text = "..."
        Me.btnIndicesBkClr.UseVisualStyleBackColor = False
        '
        'txtIndicesFont
        '
        Me.txtIndicesFont.BackColor = System.Drawing.Color.White
        Me.txtIndicesFont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIndicesFont.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtIndicesFont.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtIndicesFont.Location = New System.Drawing.Point(150, 42)
        Me.txtIndicesFont.Margin = New System.Windows.Forms.Padding(0)
        Me.txtIndicesFont.Multiline = True
        Me.txtIndicesFont.Name = "txtIndicesFont"
        Me.txtIndicesFont.ReadOnly = True
        Me.txtIndicesFont.Size = New System.Drawing.Size(95, 17)
        Me.txtIndicesFont.TabIndex = 1
        Me.txtIndicesFont.Text = "Arial, 11pt"
        '
        'lblIndicesColor
        '
        Me.lblIndicesColor.AutoSize = True
        Me.lblIndicesColor.Location = New System.Drawing.Point(84, 78)
        Me.lblIndicesColor.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIndicesColor.Name = "lblIndicesColor"
        Me.lblIndicesColor.Size = New System.Drawing.Size(57, 13)
        Me.lblIndicesColor.TabIndex = 3
        Me.lblIndicesColor.Text = "Text Color"
        '
        'lblIndicesUpColor
        '
        Me.lblIndicesUpColor.AutoSize = True
        Me.lblIndicesUpColor.Location = New System.Drawing.Point(84, 145)
        Me.lblIndicesUpColor.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIndicesUpColor.Name = "lblIndicesUpColor"
        Me.lblIndicesUpColor.Size = New System.Drawing.Size(48, 13)
        Me.lblIndicesUpColor.TabIndex = 9
        Me.lblIndicesUpColor.Text = "Up Color"
        '
        'lblIndicesDnColor
        '
        Me.lblIndicesDnColor.AutoSize = True
        Me.lblIndicesDnColor.Location = New System.Drawing.Point(84, 178)
        Me.lblIndicesDnColor.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIndicesDnColor.Name = "lblIndicesDnColor"
        Me.lblIndicesDnColor.Size = New System.Drawing.Size(62, 13)
        Me.lblIndicesDnColor.TabIndex = 12
        Me.lblIndicesDnColor.Text = "Down Color"
        '
        'txtIndicesColor
        '
        Me.txtIndicesColor.BackColor = System.Drawing.Color.Blue
        Me.txtIndicesColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIndicesColor.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtIndicesColor.Location = New System.Drawing.Point(150, 76)
        Me.txtIndicesColor.Margin = New System.Windows.Forms.Padding(0)
        Me.txtIndicesColor.Multiline = True
        Me.txtIndicesColor.Name = "txtIndicesColor"
        Me.txtIndicesColor.ReadOnly = True
        Me.txtIndicesColor.Size = New System.Drawing.Size(95, 17)
        Me.txtIndicesColor.TabIndex = 4
        '
        'txtIndicesUpColor
        '
        Me.txtIndicesUpColor.BackColor = System.Drawing.Color.Blue
        Me.txtIndicesUpColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIndicesUpColor.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtIndicesUpColor.Location = New System.Drawing.Point(150, 143)
        Me.txtIndicesUpColor.Margin = New System.Windows.Forms.Padding(0)
        Me.txtIndicesUpColor.Multiline = True
        Me.txtIndicesUpColor.Name = "txtIndicesUpColor"
        Me.txtIndicesUpColor.ReadOnly = True
        Me.txtIndicesUpColor.Size = New System.Drawing.Size(95, 17)
        Me.txtIndicesUpColor.TabIndex = 10
        '
        'txtIndicesDnColor
        '
        Me.txtIndicesDnColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(69, Byte), Integer))
        Me.txtIndicesDnColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIndicesDnColor.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtIndicesDnColor.Location = New System.Drawing.Point(150, 176)
        Me.txtIndicesDnColor.Margin = New System.Windows.Forms.Padding(0)
        Me.txtIndicesDnColor.Multiline = True
        Me.txtIndicesDnColor.Name = "txtIndicesDnColor"
        Me.txtIndicesDnColor.ReadOnly = True
        Me.txtIndicesDnColor.Size = New System.Drawing.Size(95, 17)
        Me.txtIndicesDnColor.TabIndex = 13
        '
        'btnIndicesDnColor
        '
        Me.btnIndicesDnColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnIndicesDnColor.Image = CType(resources.GetObject("btnIndicesDnColor.Image"), System.Drawing.Image)
        Me.btnIndicesDnColor.Location = New System.Drawing.Point(259, 174)
        Me.btnIndicesDnColor.Margin = New System.Windows.Forms.Padding(0)
        Me.btnIndicesDnColor.Name = "btnIndicesDnColor"
        Me.btnIndicesDnColor.Size = New System.Drawing.Size(26, 20)
        Me.btnIndicesDnColor.TabIndex = 14
        Me.btnIndicesDnColor.UseVisualStyleBackColor = False
        '
        'btnIndicesColor
        '
        Me.btnIndicesColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnIndicesColor.Image = CType(resources.GetObject("btnIndicesColor.Image"), System.Drawing.Image)
        Me.btnIndicesColor.Location = New System.Drawing.Point(259, 74)
        Me.btnIndicesColor.Margin = New System.Windows.Forms.Padding(0)
        Me.btnIndicesColor.Name = "btnIndicesColor"
        Me.btnIndicesColor.Size = New System.Drawing.Size(26, 20)
        Me.btnIndicesColor.TabIndex = 5
        Me.btnIndicesColor.Text = "..."
        Me.btnIndicesColor.UseVisualStyleBackColor = False
        '
        'btnIndicesUpColor
        '
        Me.btnIndicesUpColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnIndicesUpColor.Image = CType(resources.GetObject("btnIndicesUpColor.Image"), System.Drawing.Image)
        Me.btnIndicesUpColor.Location = New System.Drawing.Point(259, 141)
        Me.btnIndicesUpColor.Margin = New System.Windows.Forms.Padding(0)
        Me.btnIndicesUpColor.Name = "btnIndicesUpColor"
        Me.btnIndicesUpColor.Size = New System.Drawing.Size(26, 20)
        Me.btnIndicesUpColor.TabIndex = 11
        Me.btnIndicesUpColor.Text = "..."
        Me.btnIndicesUpColor.UseVisualStyleBackColor = False
        '
        'btnIndicesFont
        '
        Me.btnIndicesFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnIndicesFont.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIndicesFont.Location = New System.Drawing.Point(259, 40)
        Me.btnIndicesFont.Margin = New System.Windows.Forms.Padding(0)
        Me.btnIndicesFont.Name = "btnIndicesFont"
        Me.btnIndicesFont.Size = New System.Drawing.Size(26, 20)
        Me.btnIndicesFont.TabIndex = 2
        Me.btnIndicesFont.Text = "ab"
        Me.btnIndicesFont.UseVisualStyleBackColor = False
        '
        'lblIndicesFont
        '
        Me.lblIndicesFont.AutoSize = True
        Me.lblIndicesFont.Location = New System.Drawing.Point(84, 44)
        Me.lblIndicesFont.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIndicesFont.Name = "lblIndicesFont"
        Me.lblIndicesFont.Size = New System.Drawing.Size(29, 13)
        Me.lblIndicesFont.TabIndex = 0
        Me.lblIndicesFont.Text = "Font"
        '
        'tpgRep
        '
        Me.tpgRep.Controls.Add(Me.lblPClr)
        Me.tpgRep.Controls.Add(Me.txtLClr)
        Me.tpgRep.Controls.Add(Me.txtPClr)
        Me.tpgRep.Controls.Add(Me.btnLClr)
        Me.tpgRep.Controls.Add(Me.btnPClr)
        Me.tpgRep.Controls.Add(Me.pnlDispLogic)
        Me.tpgRep.Controls.Add(Me.pnlFetchLogic)
        Me.tpgRep.Controls.Add(Me.chkPLColor)
        Me.tpgRep.Controls.Add(Me.chkNPShowWithBOD)
        Me.tpgRep.Controls.Add(Me.lblOnEsc)
        Me.tpgRep.Controls.Add(Me.Panel1)
        Me.tpgRep.Controls.Add(Me.lblPLInNP)
        Me.tpgRep.Controls.Add(Me.pnlPLInNP)
        Me.tpgRep.Controls.Add(Me.lblLClr)
        Me.tpgRep.Location = New System.Drawing.Point(4, 22)
        Me.tpgRep.Name = "tpgRep"
        Me.tpgRep.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgRep.Size = New System.Drawing.Size(438, 299)
        Me.tpgRep.TabIndex = 5
        Me.tpgRep.Text = "Reports"
        Me.tpgRep.UseVisualStyleBackColor = True
        '
        'lblPClr
        '
        Me.lblPClr.AutoSize = True
        Me.lblPClr.Location = New System.Drawing.Point(20, 108)
        Me.lblPClr.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPClr.Name = "lblPClr"
        Me.lblPClr.Size = New System.Drawing.Size(61, 13)
        Me.lblPClr.TabIndex = 6
        Me.lblPClr.Text = "Profit Color"
        '
        'txtLClr
        '
        Me.txtLClr.BackColor = System.Drawing.Color.Red
        Me.txtLClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLClr.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtLClr.Location = New System.Drawing.Point(206, 106)
        Me.txtLClr.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLClr.Multiline = True
        Me.txtLClr.Name = "txtLClr"
        Me.txtLClr.ReadOnly = True
        Me.txtLClr.Size = New System.Drawing.Size(17, 17)
        Me.txtLClr.TabIndex = 10
        '
        'txtPClr
        '
        Me.txtPClr.BackColor = System.Drawing.Color.Blue
        Me.txtPClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPClr.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtPClr.Location = New System.Drawing.Point(81, 106)
        Me.txtPClr.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPClr.Multiline = True
        Me.txtPClr.Name = "txtPClr"
        Me.txtPClr.ReadOnly = True
        Me.txtPClr.Size = New System.Drawing.Size(17, 17)
        Me.txtPClr.TabIndex = 7
        '
        'btnLClr
        '
        Me.btnLClr.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnLClr.Image = CType(resources.GetObject("btnLClr.Image"), System.Drawing.Image)
        Me.btnLClr.Location = New System.Drawing.Point(225, 104)
        Me.btnLClr.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLClr.Name = "btnLClr"
        Me.btnLClr.Size = New System.Drawing.Size(26, 21)
        Me.btnLClr.TabIndex = 11
        Me.btnLClr.Text = "..."
        Me.btnLClr.UseVisualStyleBackColor = False
        '
        'btnPClr
        '
        Me.btnPClr.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPClr.Image = CType(resources.GetObject("btnPClr.Image"), System.Drawing.Image)
        Me.btnPClr.Location = New System.Drawing.Point(100, 104)
        Me.btnPClr.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPClr.Name = "btnPClr"
        Me.btnPClr.Size = New System.Drawing.Size(26, 21)
        Me.btnPClr.TabIndex = 8
        Me.btnPClr.Text = "..."
        Me.btnPClr.UseVisualStyleBackColor = False
        '
        'pnlDispLogic
        '
        Me.pnlDispLogic.Controls.Add(Me.optDispOne)
        Me.pnlDispLogic.Controls.Add(Me.optDispAll)
        Me.pnlDispLogic.Controls.Add(Me.lblDispLogic)
        Me.pnlDispLogic.Location = New System.Drawing.Point(11, 141)
        Me.pnlDispLogic.Name = "pnlDispLogic"
        Me.pnlDispLogic.Size = New System.Drawing.Size(277, 61)
        Me.pnlDispLogic.TabIndex = 12
        '
        'optDispOne
        '
        Me.optDispOne.AutoSize = True
        Me.optDispOne.Location = New System.Drawing.Point(13, 39)
        Me.optDispOne.Name = "optDispOne"
        Me.optDispOne.Size = New System.Drawing.Size(262, 17)
        Me.optDispOne.TabIndex = 2
        Me.optDispOne.TabStop = True
        Me.optDispOne.Text = "Display records for currently selected ClientCode "
        Me.optDispOne.UseVisualStyleBackColor = True
        '
        'optDispAll
        '
        Me.optDispAll.AutoSize = True
        Me.optDispAll.Location = New System.Drawing.Point(13, 21)
        Me.optDispAll.Name = "optDispAll"
        Me.optDispAll.Size = New System.Drawing.Size(225, 17)
        Me.optDispAll.TabIndex = 1
        Me.optDispAll.TabStop = True
        Me.optDispAll.Text = "Display records for all Clients under my ID"
        Me.optDispAll.UseVisualStyleBackColor = True
        '
        'lblDispLogic
        '
        Me.lblDispLogic.AccessibleDescription = ""
        Me.lblDispLogic.AutoSize = True
        Me.lblDispLogic.Location = New System.Drawing.Point(7, 6)
        Me.lblDispLogic.Name = "lblDispLogic"
        Me.lblDispLogic.Size = New System.Drawing.Size(246, 13)
        Me.lblDispLogic.TabIndex = 0
        Me.lblDispLogic.Text = "On Opening Order Book/ Trade Book/ Net Position"
        '
        'pnlFetchLogic
        '
        Me.pnlFetchLogic.Controls.Add(Me.chkMyOrdersOnly)
        Me.pnlFetchLogic.Controls.Add(Me.optFetchOne)
        Me.pnlFetchLogic.Controls.Add(Me.optFetchAll)
        Me.pnlFetchLogic.Controls.Add(Me.lblFetchLogic)
        Me.pnlFetchLogic.Location = New System.Drawing.Point(11, 213)
        Me.pnlFetchLogic.Name = "pnlFetchLogic"
        Me.pnlFetchLogic.Size = New System.Drawing.Size(414, 60)
        Me.pnlFetchLogic.TabIndex = 13
        Me.pnlFetchLogic.Visible = False
        '
        'chkMyOrdersOnly
        '
        Me.chkMyOrdersOnly.Location = New System.Drawing.Point(256, 21)
        Me.chkMyOrdersOnly.Name = "chkMyOrdersOnly"
        Me.chkMyOrdersOnly.Size = New System.Drawing.Size(123, 32)
        Me.chkMyOrdersOnly.TabIndex = 3
        Me.chkMyOrdersOnly.Text = "Display Orders placed by me only"
        Me.chkMyOrdersOnly.UseVisualStyleBackColor = True
        '
        'optFetchOne
        '
        Me.optFetchOne.AutoSize = True
        Me.optFetchOne.Location = New System.Drawing.Point(13, 39)
        Me.optFetchOne.Name = "optFetchOne"
        Me.optFetchOne.Size = New System.Drawing.Size(227, 17)
        Me.optFetchOne.TabIndex = 2
        Me.optFetchOne.TabStop = True
        Me.optFetchOne.Text = "Fetch records only for specific ClientCode "
        Me.optFetchOne.UseVisualStyleBackColor = True
        '
        'optFetchAll
        '
        Me.optFetchAll.AutoSize = True
        Me.optFetchAll.Location = New System.Drawing.Point(13, 21)
        Me.optFetchAll.Name = "optFetchAll"
        Me.optFetchAll.Size = New System.Drawing.Size(218, 17)
        Me.optFetchAll.TabIndex = 1
        Me.optFetchAll.TabStop = True
        Me.optFetchAll.Text = "Fetch records for all Clients under my ID"
        Me.optFetchAll.UseVisualStyleBackColor = True
        '
        'lblFetchLogic
        '
        Me.lblFetchLogic.AccessibleDescription = ""
        Me.lblFetchLogic.AutoSize = True
        Me.lblFetchLogic.Location = New System.Drawing.Point(7, 6)
        Me.lblFetchLogic.Name = "lblFetchLogic"
        Me.lblFetchLogic.Size = New System.Drawing.Size(205, 13)
        Me.lblFetchLogic.TabIndex = 0
        Me.lblFetchLogic.Text = "For Order Book/ Trade Book/ Net Position"
        '
        'chkPLColor
        '
        Me.chkPLColor.AutoSize = True
        Me.chkPLColor.Checked = True
        Me.chkPLColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPLColor.Location = New System.Drawing.Point(21, 86)
        Me.chkPLColor.Name = "chkPLColor"
        Me.chkPLColor.Size = New System.Drawing.Size(191, 17)
        Me.chkPLColor.TabIndex = 5
        Me.chkPLColor.Text = "Show Profit/ Loss in different color"
        Me.chkPLColor.UseVisualStyleBackColor = True
        '
        'chkNPShowWithBOD
        '
        Me.chkNPShowWithBOD.AutoSize = True
        Me.chkNPShowWithBOD.Checked = True
        Me.chkNPShowWithBOD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNPShowWithBOD.Location = New System.Drawing.Point(21, 16)
        Me.chkNPShowWithBOD.Name = "chkNPShowWithBOD"
        Me.chkNPShowWithBOD.Size = New System.Drawing.Size(195, 17)
        Me.chkNPShowWithBOD.TabIndex = 0
        Me.chkNPShowWithBOD.Text = "Always Show NetPosition With BOD"
        Me.chkNPShowWithBOD.UseVisualStyleBackColor = True
        '
        'lblOnEsc
        '
        Me.lblOnEsc.AccessibleDescription = ""
        Me.lblOnEsc.AutoSize = True
        Me.lblOnEsc.Location = New System.Drawing.Point(261, 17)
        Me.lblOnEsc.Name = "lblOnEsc"
        Me.lblOnEsc.Size = New System.Drawing.Size(79, 13)
        Me.lblOnEsc.TabIndex = 3
        Me.lblOnEsc.Text = "On Escape Key"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optFocusMW)
        Me.Panel1.Controls.Add(Me.optCloseOrdWnd)
        Me.Panel1.Location = New System.Drawing.Point(264, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(161, 43)
        Me.Panel1.TabIndex = 4
        '
        'optFocusMW
        '
        Me.optFocusMW.AutoSize = True
        Me.optFocusMW.Location = New System.Drawing.Point(3, 22)
        Me.optFocusMW.Name = "optFocusMW"
        Me.optFocusMW.Size = New System.Drawing.Size(155, 17)
        Me.optFocusMW.TabIndex = 1
        Me.optFocusMW.TabStop = True
        Me.optFocusMW.Text = "Set Focus to Market Watch"
        Me.optFocusMW.UseVisualStyleBackColor = True
        '
        'optCloseOrdWnd
        '
        Me.optCloseOrdWnd.AutoSize = True
        Me.optCloseOrdWnd.Checked = True
        Me.optCloseOrdWnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCloseOrdWnd.Location = New System.Drawing.Point(3, 3)
        Me.optCloseOrdWnd.Name = "optCloseOrdWnd"
        Me.optCloseOrdWnd.Size = New System.Drawing.Size(123, 17)
        Me.optCloseOrdWnd.TabIndex = 0
        Me.optCloseOrdWnd.TabStop = True
        Me.optCloseOrdWnd.Text = "Close Order Window"
        Me.optCloseOrdWnd.UseVisualStyleBackColor = True
        '
        'lblPLInNP
        '
        Me.lblPLInNP.AccessibleDescription = ""
        Me.lblPLInNP.AutoSize = True
        Me.lblPLInNP.Location = New System.Drawing.Point(18, 36)
        Me.lblPLInNP.Name = "lblPLInNP"
        Me.lblPLInNP.Size = New System.Drawing.Size(173, 13)
        Me.lblPLInNP.TabIndex = 1
        Me.lblPLInNP.Text = "Compute Profit/Loss in NetPosn on"
        '
        'pnlPLInNP
        '
        Me.pnlPLInNP.Controls.Add(Me.optPLWtAvg)
        Me.pnlPLInNP.Controls.Add(Me.optPLFIFO)
        Me.pnlPLInNP.Location = New System.Drawing.Point(24, 49)
        Me.pnlPLInNP.Name = "pnlPLInNP"
        Me.pnlPLInNP.Size = New System.Drawing.Size(192, 22)
        Me.pnlPLInNP.TabIndex = 2
        Me.pnlPLInNP.Visible = False
        '
        'optPLWtAvg
        '
        Me.optPLWtAvg.AutoSize = True
        Me.optPLWtAvg.Location = New System.Drawing.Point(100, 3)
        Me.optPLWtAvg.Name = "optPLWtAvg"
        Me.optPLWtAvg.Size = New System.Drawing.Size(88, 17)
        Me.optPLWtAvg.TabIndex = 1
        Me.optPLWtAvg.TabStop = True
        Me.optPLWtAvg.Text = "Wt Avg Basis"
        Me.optPLWtAvg.UseVisualStyleBackColor = True
        '
        'optPLFIFO
        '
        Me.optPLFIFO.AutoSize = True
        Me.optPLFIFO.Checked = True
        Me.optPLFIFO.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPLFIFO.Location = New System.Drawing.Point(3, 3)
        Me.optPLFIFO.Name = "optPLFIFO"
        Me.optPLFIFO.Size = New System.Drawing.Size(76, 17)
        Me.optPLFIFO.TabIndex = 0
        Me.optPLFIFO.TabStop = True
        Me.optPLFIFO.Text = "FIFO Basis"
        Me.optPLFIFO.UseVisualStyleBackColor = True
        '
        'lblLClr
        '
        Me.lblLClr.AutoSize = True
        Me.lblLClr.Location = New System.Drawing.Point(151, 108)
        Me.lblLClr.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLClr.Name = "lblLClr"
        Me.lblLClr.Size = New System.Drawing.Size(56, 13)
        Me.lblLClr.TabIndex = 9
        Me.lblLClr.Text = "Loss Color"
        '
        'tpgOther
        '
        Me.tpgOther.BackColor = System.Drawing.Color.Azure
        Me.tpgOther.Controls.Add(Me.chkAddOptOnCtlEnt)
        Me.tpgOther.Controls.Add(Me.grpMktDepth)
        Me.tpgOther.Controls.Add(Me.grpAutoReconnect)
        Me.tpgOther.Controls.Add(Me.chkinclStrikeinTurnOver)
        Me.tpgOther.Controls.Add(Me.chkSymbolStyle)
        Me.tpgOther.Controls.Add(Me.chkPopHOMsgs)
        Me.tpgOther.Controls.Add(Me.xtbAmtFormat)
        Me.tpgOther.Controls.Add(Me.xtbIdleTime)
        Me.tpgOther.Controls.Add(Me.pnlTrdVal)
        Me.tpgOther.Controls.Add(Me.pnlMktDepth)
        Me.tpgOther.Controls.Add(Me.lblIdleTime)
        Me.tpgOther.Controls.Add(Me.lblAmtFormat)
        Me.tpgOther.Controls.Add(Me.lblTrdVal)
        Me.tpgOther.Controls.Add(Me.lblMktDepth)
        Me.tpgOther.Controls.Add(Me.pnlChart)
        Me.tpgOther.Controls.Add(Me.lblChart)
        Me.tpgOther.Location = New System.Drawing.Point(4, 22)
        Me.tpgOther.Name = "tpgOther"
        Me.tpgOther.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgOther.Size = New System.Drawing.Size(438, 299)
        Me.tpgOther.TabIndex = 1
        Me.tpgOther.Text = "Other"
        Me.tpgOther.UseVisualStyleBackColor = True
        '
        'chkAddOptOnCtlEnt
        '
        Me.chkAddOptOnCtlEnt.AutoSize = True
        Me.chkAddOptOnCtlEnt.Location = New System.Drawing.Point(11, 146)
        Me.chkAddOptOnCtlEnt.Name = "chkAddOptOnCtlEnt"
        Me.chkAddOptOnCtlEnt.Size = New System.Drawing.Size(302, 17)
        Me.chkAddOptOnCtlEnt.TabIndex = 17
        Me.chkAddOptOnCtlEnt.Text = "In MarketWatch on Ctl+Enter include all Option Contracts"
        Me.chkAddOptOnCtlEnt.UseVisualStyleBackColor = True
        '
        'grpMktDepth
        '
        Me.grpMktDepth.Controls.Add(Me.chkInclPosn)
        Me.grpMktDepth.Controls.Add(Me.chkInclBkdPL)
        Me.grpMktDepth.Location = New System.Drawing.Point(11, 197)
        Me.grpMktDepth.Name = "grpMktDepth"
        Me.grpMktDepth.Size = New System.Drawing.Size(417, 46)
        Me.grpMktDepth.TabIndex = 13
        Me.grpMktDepth.TabStop = False
        Me.grpMktDepth.Text = "for MTM in Market Depth"
        '
        'chkInclPosn
        '
        Me.chkInclPosn.AutoSize = True
        Me.chkInclPosn.Location = New System.Drawing.Point(15, 20)
        Me.chkInclPosn.Name = "chkInclPosn"
        Me.chkInclPosn.Size = New System.Drawing.Size(171, 17)
        Me.chkInclPosn.TabIndex = 0
        Me.chkInclPosn.Text = "Include Previous day Positions"
        Me.chkInclPosn.UseVisualStyleBackColor = True
        '
        'chkInclBkdPL
        '
        Me.chkInclBkdPL.AutoSize = True
        Me.chkInclBkdPL.Location = New System.Drawing.Point(225, 20)
        Me.chkInclBkdPL.Name = "chkInclBkdPL"
        Me.chkInclBkdPL.Size = New System.Drawing.Size(113, 17)
        Me.chkInclBkdPL.TabIndex = 1
        Me.chkInclBkdPL.Text = "Include Booked PL"
        Me.chkInclBkdPL.UseVisualStyleBackColor = True
        '
        'grpAutoReconnect
        '
        Me.grpAutoReconnect.Controls.Add(Me.chkAutoReconnectRC)
        Me.grpAutoReconnect.Controls.Add(Me.chkAutoReconnectCS)
        Me.grpAutoReconnect.Controls.Add(Me.chkAutoReconnectBC)
        Me.grpAutoReconnect.Location = New System.Drawing.Point(11, 248)
        Me.grpAutoReconnect.Name = "grpAutoReconnect"
        Me.grpAutoReconnect.Size = New System.Drawing.Size(417, 42)
        Me.grpAutoReconnect.TabIndex = 16
        Me.grpAutoReconnect.TabStop = False
        Me.grpAutoReconnect.Text = "Auto Reconnect"
        '
        'chkAutoReconnectRC
        '
        Me.chkAutoReconnectRC.AutoSize = True
        Me.chkAutoReconnectRC.Location = New System.Drawing.Point(15, 17)
        Me.chkAutoReconnectRC.Name = "chkAutoReconnectRC"
        Me.chkAutoReconnectRC.Size = New System.Drawing.Size(114, 17)
        Me.chkAutoReconnectRC.TabIndex = 0
        Me.chkAutoReconnectRC.Text = "Interactive Server"
        Me.chkAutoReconnectRC.UseVisualStyleBackColor = True
        '
        'chkAutoReconnectCS
        '
        Me.chkAutoReconnectCS.AutoSize = True
        Me.chkAutoReconnectCS.Location = New System.Drawing.Point(266, 17)
        Me.chkAutoReconnectCS.Name = "chkAutoReconnectCS"
        Me.chkAutoReconnectCS.Size = New System.Drawing.Size(88, 17)
        Me.chkAutoReconnectCS.TabIndex = 2
        Me.chkAutoReconnectCS.Text = "Chart Server"
        Me.chkAutoReconnectCS.UseVisualStyleBackColor = True
        Me.chkAutoReconnectCS.Visible = False
        '
        'chkAutoReconnectBC
        '
        Me.chkAutoReconnectBC.AutoSize = True
        Me.chkAutoReconnectBC.Location = New System.Drawing.Point(138, 17)
        Me.chkAutoReconnectBC.Name = "chkAutoReconnectBC"
        Me.chkAutoReconnectBC.Size = New System.Drawing.Size(109, 17)
        Me.chkAutoReconnectBC.TabIndex = 1
        Me.chkAutoReconnectBC.Text = "Broadcast Server"
        Me.chkAutoReconnectBC.UseVisualStyleBackColor = True
        '
        'chkinclStrikeinTurnOver
        '
        Me.chkinclStrikeinTurnOver.AutoSize = True
        Me.chkinclStrikeinTurnOver.Location = New System.Drawing.Point(11, 173)
        Me.chkinclStrikeinTurnOver.Name = "chkinclStrikeinTurnOver"
        Me.chkinclStrikeinTurnOver.Size = New System.Drawing.Size(175, 17)
        Me.chkinclStrikeinTurnOver.TabIndex = 11
        Me.chkinclStrikeinTurnOver.Text = "Include Strike Price in Turnover"
        Me.chkinclStrikeinTurnOver.UseVisualStyleBackColor = True
        '
        'chkSymbolStyle
        '
        Me.chkSymbolStyle.AutoSize = True
        Me.chkSymbolStyle.Checked = True
        Me.chkSymbolStyle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSymbolStyle.Location = New System.Drawing.Point(11, 98)
        Me.chkSymbolStyle.Name = "chkSymbolStyle"
        Me.chkSymbolStyle.Size = New System.Drawing.Size(342, 17)
        Me.chkSymbolStyle.TabIndex = 6
        Me.chkSymbolStyle.Text = "Change Backcolor of Symbol for Inc/Dec over Previous Close Price"
        Me.chkSymbolStyle.UseVisualStyleBackColor = True
        '
        'chkPopHOMsgs
        '
        Me.chkPopHOMsgs.AutoSize = True
        Me.chkPopHOMsgs.Checked = True
        Me.chkPopHOMsgs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPopHOMsgs.Location = New System.Drawing.Point(236, 173)
        Me.chkPopHOMsgs.Name = "chkPopHOMsgs"
        Me.chkPopHOMsgs.Size = New System.Drawing.Size(184, 17)
        Me.chkPopHOMsgs.TabIndex = 12
        Me.chkPopHOMsgs.Text = "Show HO Msgs in Popup Msg Box"
        Me.chkPopHOMsgs.UseVisualStyleBackColor = True
        '
        'xtbAmtFormat
        '
        Me.xtbAmtFormat.Alignment = 0
        Me.xtbAmtFormat.AllowDefaultDate = True
        Me.xtbAmtFormat.AllowNegative = False
        Me.xtbAmtFormat.AllowSpaces = False
        Me.xtbAmtFormat.AllowSplChars = False
        Me.xtbAmtFormat.Appearance = 0
        Me.xtbAmtFormat.AssocCtl = ""
        Me.xtbAmtFormat.AutoCorrectDates = True
        Me.xtbAmtFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAmtFormat.BorderStyle1 = 1
        Me.xtbAmtFormat.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbAmtFormat.DataType = xtb.xtb.eDataType.Alphanumeric
        Me.xtbAmtFormat.DateMask = "dd/mm/yyyy"
        Me.xtbAmtFormat.DecimalPlaces = CType(0, Short)
        Me.xtbAmtFormat.DefaultText = ""
        Me.xtbAmtFormat.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAmtFormat.Editable = True
        Me.xtbAmtFormat.FieldName = "AmtFormat"
        Me.xtbAmtFormat.ForeColor = System.Drawing.Color.Black
        Me.xtbAmtFormat.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAmtFormat.InlineLabel = ""
        Me.xtbAmtFormat.Location = New System.Drawing.Point(95, 119)
        Me.xtbAmtFormat.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAmtFormat.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAmtFormat.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAmtFormat.MaintainState = True
        Me.xtbAmtFormat.MaxLength = 7
        Me.xtbAmtFormat.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAmtFormat.Name = "xtbAmtFormat"
        Me.xtbAmtFormat.Persist = False
        Me.xtbAmtFormat.RangeMax = 999999.0!
        Me.xtbAmtFormat.RangeMin = 1.0!
        Me.xtbAmtFormat.Required = True
        Me.xtbAmtFormat.SaveData = True
        Me.xtbAmtFormat.Size = New System.Drawing.Size(91, 21)
        Me.xtbAmtFormat.TabIndex = 8
        Me.xtbAmtFormat.TabOnReturnKey = True
        Me.xtbAmtFormat.Text = "#.00"
        Me.xtbAmtFormat.ValidData = True
        Me.xtbAmtFormat.ValidKeys = ""
        Me.xtbAmtFormat.ValidKeysData = Nothing
        '
        'xtbIdleTime
        '
        Me.xtbIdleTime.Alignment = 0
        Me.xtbIdleTime.AllowDefaultDate = True
        Me.xtbIdleTime.AllowNegative = False
        Me.xtbIdleTime.AllowSpaces = False
        Me.xtbIdleTime.AllowSplChars = False
        Me.xtbIdleTime.Appearance = 0
        Me.xtbIdleTime.AssocCtl = ""
        Me.xtbIdleTime.AutoCorrectDates = True
        Me.xtbIdleTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbIdleTime.BorderStyle1 = 1
        Me.xtbIdleTime.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbIdleTime.DataType = xtb.xtb.eDataType.Numeric
        Me.xtbIdleTime.DateMask = "dd/mm/yyyy"
        Me.xtbIdleTime.DecimalPlaces = CType(0, Short)
        Me.xtbIdleTime.DefaultText = ""
        Me.xtbIdleTime.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbIdleTime.Editable = True
        Me.xtbIdleTime.FieldName = "IdleTime"
        Me.xtbIdleTime.ForeColor = System.Drawing.Color.Black
        Me.xtbIdleTime.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbIdleTime.InlineLabel = ""
        Me.xtbIdleTime.Location = New System.Drawing.Point(379, 119)
        Me.xtbIdleTime.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbIdleTime.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbIdleTime.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbIdleTime.MaintainState = True
        Me.xtbIdleTime.MaxLength = 3
        Me.xtbIdleTime.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbIdleTime.Name = "xtbIdleTime"
        Me.xtbIdleTime.Persist = False
        Me.xtbIdleTime.RangeMax = 999.0!
        Me.xtbIdleTime.RangeMin = -1.0!
        Me.xtbIdleTime.Required = True
        Me.xtbIdleTime.SaveData = True
        Me.xtbIdleTime.Size = New System.Drawing.Size(49, 21)
        Me.xtbIdleTime.TabIndex = 10
        Me.xtbIdleTime.TabOnReturnKey = True
        Me.xtbIdleTime.Text = "60"
        Me.xtbIdleTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbIdleTime.ValidData = False
        Me.xtbIdleTime.ValidKeys = ""
        Me.xtbIdleTime.ValidKeysData = Nothing
        '
        'pnlTrdVal
        '
        Me.pnlTrdVal.Controls.Add(Me.optTrdValRs)
        Me.pnlTrdVal.Controls.Add(Me.optTrdValThous)
        Me.pnlTrdVal.Controls.Add(Me.optTrdValLakhs)
        Me.pnlTrdVal.Controls.Add(Me.optTrdValCrores)
        Me.pnlTrdVal.Location = New System.Drawing.Point(169, 66)
        Me.pnlTrdVal.Name = "pnlTrdVal"
        Me.pnlTrdVal.Size = New System.Drawing.Size(259, 22)
        Me.pnlTrdVal.TabIndex = 5
        '
        'optTrdValRs
        '
        Me.optTrdValRs.AutoSize = True
        Me.optTrdValRs.Location = New System.Drawing.Point(199, 2)
        Me.optTrdValRs.Name = "optTrdValRs"
        Me.optTrdValRs.Size = New System.Drawing.Size(61, 17)
        Me.optTrdValRs.TabIndex = 2
        Me.optTrdValRs.TabStop = True
        Me.optTrdValRs.Text = "Rupees"
        Me.optTrdValRs.UseVisualStyleBackColor = True
        '
        'optTrdValThous
        '
        Me.optTrdValThous.AutoSize = True
        Me.optTrdValThous.Location = New System.Drawing.Point(120, 3)
        Me.optTrdValThous.Name = "optTrdValThous"
        Me.optTrdValThous.Size = New System.Drawing.Size(77, 17)
        Me.optTrdValThous.TabIndex = 2
        Me.optTrdValThous.TabStop = True
        Me.optTrdValThous.Text = "Thousands"
        Me.optTrdValThous.UseVisualStyleBackColor = True
        '
        'optTrdValLakhs
        '
        Me.optTrdValLakhs.AutoSize = True
        Me.optTrdValLakhs.Location = New System.Drawing.Point(63, 3)
        Me.optTrdValLakhs.Name = "optTrdValLakhs"
        Me.optTrdValLakhs.Size = New System.Drawing.Size(52, 17)
        Me.optTrdValLakhs.TabIndex = 1
        Me.optTrdValLakhs.TabStop = True
        Me.optTrdValLakhs.Text = "Lakhs"
        Me.optTrdValLakhs.UseVisualStyleBackColor = True
        '
        'optTrdValCrores
        '
        Me.optTrdValCrores.AutoSize = True
        Me.optTrdValCrores.Checked = True
        Me.optTrdValCrores.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTrdValCrores.Location = New System.Drawing.Point(3, 3)
        Me.optTrdValCrores.Name = "optTrdValCrores"
        Me.optTrdValCrores.Size = New System.Drawing.Size(57, 17)
        Me.optTrdValCrores.TabIndex = 0
        Me.optTrdValCrores.TabStop = True
        Me.optTrdValCrores.Text = "Crores"
        Me.optTrdValCrores.UseVisualStyleBackColor = True
        '
        'pnlMktDepth
        '
        Me.pnlMktDepth.Controls.Add(Me.cmbMktDepthKey)
        Me.pnlMktDepth.Controls.Add(Me.optMktDepthKey)
        Me.pnlMktDepth.Controls.Add(Me.optMktDepthDblClick)
        Me.pnlMktDepth.Controls.Add(Me.optMktDepthClick)
        Me.pnlMktDepth.Location = New System.Drawing.Point(169, 36)
        Me.pnlMktDepth.Name = "pnlMktDepth"
        Me.pnlMktDepth.Size = New System.Drawing.Size(259, 26)
        Me.pnlMktDepth.TabIndex = 3
        '
        'cmbMktDepthKey
        '
        Me.cmbMktDepthKey.FormattingEnabled = True
        Me.cmbMktDepthKey.Location = New System.Drawing.Point(192, 2)
        Me.cmbMktDepthKey.Name = "cmbMktDepthKey"
        Me.cmbMktDepthKey.Size = New System.Drawing.Size(61, 21)
        Me.cmbMktDepthKey.TabIndex = 3
        '
        'optMktDepthKey
        '
        Me.optMktDepthKey.AutoSize = True
        Me.optMktDepthKey.Checked = True
        Me.optMktDepthKey.Location = New System.Drawing.Point(148, 3)
        Me.optMktDepthKey.Name = "optMktDepthKey"
        Me.optMktDepthKey.Size = New System.Drawing.Size(43, 17)
        Me.optMktDepthKey.TabIndex = 2
        Me.optMktDepthKey.TabStop = True
        Me.optMktDepthKey.Text = "Key"
        Me.optMktDepthKey.UseVisualStyleBackColor = True
        '
        'optMktDepthDblClick
        '
        Me.optMktDepthDblClick.AutoSize = True
        Me.optMktDepthDblClick.Location = New System.Drawing.Point(81, 3)
        Me.optMktDepthDblClick.Name = "optMktDepthDblClick"
        Me.optMktDepthDblClick.Size = New System.Drawing.Size(61, 17)
        Me.optMktDepthDblClick.TabIndex = 1
        Me.optMktDepthDblClick.TabStop = True
        Me.optMktDepthDblClick.Text = "DblClick"
        Me.optMktDepthDblClick.UseVisualStyleBackColor = True
        '
        'optMktDepthClick
        '
        Me.optMktDepthClick.AutoSize = True
        Me.optMktDepthClick.Location = New System.Drawing.Point(3, 3)
        Me.optMktDepthClick.Name = "optMktDepthClick"
        Me.optMktDepthClick.Size = New System.Drawing.Size(74, 17)
        Me.optMktDepthClick.TabIndex = 0
        Me.optMktDepthClick.TabStop = True
        Me.optMktDepthClick.Text = "SingleClick"
        Me.optMktDepthClick.UseVisualStyleBackColor = True
        '
        'lblIdleTime
        '
        Me.lblIdleTime.AutoSize = True
        Me.lblIdleTime.Location = New System.Drawing.Point(233, 122)
        Me.lblIdleTime.Name = "lblIdleTime"
        Me.lblIdleTime.Size = New System.Drawing.Size(145, 13)
        Me.lblIdleTime.TabIndex = 9
        Me.lblIdleTime.Text = "If Idle, Lock Terminal in (min)"
        '
        'lblAmtFormat
        '
        Me.lblAmtFormat.AccessibleDescription = ""
        Me.lblAmtFormat.AutoSize = True
        Me.lblAmtFormat.Location = New System.Drawing.Point(8, 122)
        Me.lblAmtFormat.Name = "lblAmtFormat"
        Me.lblAmtFormat.Size = New System.Drawing.Size(81, 13)
        Me.lblAmtFormat.TabIndex = 7
        Me.lblAmtFormat.Text = "Amount Format"
        '
        'lblTrdVal
        '
        Me.lblTrdVal.AccessibleDescription = ""
        Me.lblTrdVal.AutoSize = True
        Me.lblTrdVal.Location = New System.Drawing.Point(8, 74)
        Me.lblTrdVal.Name = "lblTrdVal"
        Me.lblTrdVal.Size = New System.Drawing.Size(125, 13)
        Me.lblTrdVal.TabIndex = 4
        Me.lblTrdVal.Text = "Show Traded Value in Rs"
        '
        'lblMktDepth
        '
        Me.lblMktDepth.AutoSize = True
        Me.lblMktDepth.Location = New System.Drawing.Point(8, 44)
        Me.lblMktDepth.Name = "lblMktDepth"
        Me.lblMktDepth.Size = New System.Drawing.Size(118, 13)
        Me.lblMktDepth.TabIndex = 2
        Me.lblMktDepth.Text = "Open Market Depth On"
        '
        'pnlChart
        '
        Me.pnlChart.Controls.Add(Me.cmbChartKey)
        Me.pnlChart.Controls.Add(Me.optChartKey)
        Me.pnlChart.Controls.Add(Me.optChartDblClick)
        Me.pnlChart.Controls.Add(Me.optChartClick)
        Me.pnlChart.Location = New System.Drawing.Point(169, 6)
        Me.pnlChart.Name = "pnlChart"
        Me.pnlChart.Size = New System.Drawing.Size(259, 26)
        Me.pnlChart.TabIndex = 1
        '
        'cmbChartKey
        '
        Me.cmbChartKey.FormattingEnabled = True
        Me.cmbChartKey.Location = New System.Drawing.Point(192, 2)
        Me.cmbChartKey.Name = "cmbChartKey"
        Me.cmbChartKey.Size = New System.Drawing.Size(61, 21)
        Me.cmbChartKey.TabIndex = 3
        '
        'optChartKey
        '
        Me.optChartKey.AutoSize = True
        Me.optChartKey.Location = New System.Drawing.Point(148, 3)
        Me.optChartKey.Name = "optChartKey"
        Me.optChartKey.Size = New System.Drawing.Size(43, 17)
        Me.optChartKey.TabIndex = 2
        Me.optChartKey.TabStop = True
        Me.optChartKey.Text = "Key"
        Me.optChartKey.UseVisualStyleBackColor = True
        '
        'optChartDblClick
        '
        Me.optChartDblClick.AutoSize = True
        Me.optChartDblClick.Checked = True
        Me.optChartDblClick.Location = New System.Drawing.Point(81, 3)
        Me.optChartDblClick.Name = "optChartDblClick"
        Me.optChartDblClick.Size = New System.Drawing.Size(61, 17)
        Me.optChartDblClick.TabIndex = 1
        Me.optChartDblClick.TabStop = True
        Me.optChartDblClick.Text = "DblClick"
        Me.optChartDblClick.UseVisualStyleBackColor = True
        '
        'optChartClick
        '
        Me.optChartClick.AutoSize = True
        Me.optChartClick.Location = New System.Drawing.Point(3, 3)
        Me.optChartClick.Name = "optChartClick"
        Me.optChartClick.Size = New System.Drawing.Size(74, 17)
        Me.optChartClick.TabIndex = 0
        Me.optChartClick.TabStop = True
        Me.optChartClick.Text = "SingleClick"
        Me.optChartClick.UseVisualStyleBackColor = True
        '
        'lblChart
        '
        Me.lblChart.AutoSize = True
        Me.lblChart.Location = New System.Drawing.Point(8, 14)
        Me.lblChart.Name = "lblChart"
        Me.lblChart.Size = New System.Drawing.Size(121, 13)
        Me.lblChart.TabIndex = 0
        Me.lblChart.Text = "Open Chart Window On"
        '
        'tpgQtyPref
        '
        Me.tpgQtyPref.Controls.Add(Me.cfgQtyPref)
        Me.tpgQtyPref.Location = New System.Drawing.Point(4, 22)
        Me.tpgQtyPref.Name = "tpgQtyPref"
        Me.tpgQtyPref.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgQtyPref.Size = New System.Drawing.Size(438, 299)
        Me.tpgQtyPref.TabIndex = 6
        Me.tpgQtyPref.Text = "Quantity Pref"
        Me.tpgQtyPref.UseVisualStyleBackColor = True
        '
        'cfgQtyPref
        '
        Me.cfgQtyPref.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cfgQtyPref.ColumnInfo = "3,1,0,0,0,90,Columns:0{Width:13;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:180;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:75;DataType:System.Boo" & _
            "lean;ImageAlign:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.cfgQtyPref.Location = New System.Drawing.Point(80, 20)
        Me.cfgQtyPref.Name = "cfgQtyPref"
        Me.cfgQtyPref.Rows.Count = 6
        Me.cfgQtyPref.Rows.DefaultSize = 18
        Me.cfgQtyPref.Size = New System.Drawing.Size(272, 231)
        Me.cfgQtyPref.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgQtyPref.Styles"))
        Me.cfgQtyPref.TabIndex = 11
        Me.cfgQtyPref.Tag = "MasterDownload"
        '
        'tpgAdmin
        '
        Me.tpgAdmin.Controls.Add(Me.optPwdSendSMSEMAIL)
        Me.tpgAdmin.Controls.Add(Me.optPwdSendManual)
        Me.tpgAdmin.Controls.Add(Me.optPwdSendSMS)
        Me.tpgAdmin.Controls.Add(Me.optPwdSendEmail)
        Me.tpgAdmin.Controls.Add(Me.lblPwdSendOption)
        Me.tpgAdmin.Location = New System.Drawing.Point(4, 22)
        Me.tpgAdmin.Name = "tpgAdmin"
        Me.tpgAdmin.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgAdmin.Size = New System.Drawing.Size(438, 299)
        Me.tpgAdmin.TabIndex = 4
        Me.tpgAdmin.Text = "Admin"
        Me.tpgAdmin.UseVisualStyleBackColor = True
        '
        'optPwdSendSMSEMAIL
        '
        Me.optPwdSendSMSEMAIL.AutoSize = True
        Me.optPwdSendSMSEMAIL.Location = New System.Drawing.Point(147, 30)
        Me.optPwdSendSMSEMAIL.Name = "optPwdSendSMSEMAIL"
        Me.optPwdSendSMSEMAIL.Size = New System.Drawing.Size(97, 17)
        Me.optPwdSendSMSEMAIL.TabIndex = 3
        Me.optPwdSendSMSEMAIL.TabStop = True
        Me.optPwdSendSMSEMAIL.Text = "By SMS && Email"
        Me.optPwdSendSMSEMAIL.UseVisualStyleBackColor = True
        '
        'optPwdSendManual
        '
        Me.optPwdSendManual.AutoSize = True
        Me.optPwdSendManual.Location = New System.Drawing.Point(250, 30)
        Me.optPwdSendManual.Name = "optPwdSendManual"
        Me.optPwdSendManual.Size = New System.Drawing.Size(67, 17)
        Me.optPwdSendManual.TabIndex = 4
        Me.optPwdSendManual.TabStop = True
        Me.optPwdSendManual.Text = "Manually"
        Me.optPwdSendManual.UseVisualStyleBackColor = True
        '
        'optPwdSendSMS
        '
        Me.optPwdSendSMS.AutoSize = True
        Me.optPwdSendSMS.Location = New System.Drawing.Point(82, 29)
        Me.optPwdSendSMS.Name = "optPwdSendSMS"
        Me.optPwdSendSMS.Size = New System.Drawing.Size(60, 17)
        Me.optPwdSendSMS.TabIndex = 2
        Me.optPwdSendSMS.TabStop = True
        Me.optPwdSendSMS.Text = "By SMS"
        Me.optPwdSendSMS.UseVisualStyleBackColor = True
        '
        'optPwdSendEmail
        '
        Me.optPwdSendEmail.AutoSize = True
        Me.optPwdSendEmail.Location = New System.Drawing.Point(11, 29)
        Me.optPwdSendEmail.Name = "optPwdSendEmail"
        Me.optPwdSendEmail.Size = New System.Drawing.Size(64, 17)
        Me.optPwdSendEmail.TabIndex = 1
        Me.optPwdSendEmail.TabStop = True
        Me.optPwdSendEmail.Text = "By Email"
        Me.optPwdSendEmail.UseVisualStyleBackColor = True
        '
        'lblPwdSendOption
        '
        Me.lblPwdSendOption.AutoSize = True
        Me.lblPwdSendOption.Location = New System.Drawing.Point(8, 13)
        Me.lblPwdSendOption.Name = "lblPwdSendOption"
        Me.lblPwdSendOption.Size = New System.Drawing.Size(185, 13)
        Me.lblPwdSendOption.TabIndex = 0
        Me.lblPwdSendOption.Text = "Send New Password to Client/ Dealer"
        '
        'frmPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(446, 352)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPreferences"
        Me.Text = "Preferences"
        Me.pnlButtons.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpgOrdRelated.ResumeLayout(False)
        Me.tpgOrdRelated.PerformLayout()
        Me.pnlDefOrdQty.ResumeLayout(False)
        Me.pnlDefOrdQty.PerformLayout()
        Me.pnlDefLimitPr.ResumeLayout(False)
        Me.pnlDefLimitPr.PerformLayout()
        Me.pnlDefProdType.ResumeLayout(False)
        Me.pnlDefProdType.PerformLayout()
        Me.pnlDefOrdType.ResumeLayout(False)
        Me.pnlDefOrdType.PerformLayout()
        Me.tpgConf.ResumeLayout(False)
        Me.tpgConf.PerformLayout()
        Me.pnlOrdConfClr.ResumeLayout(False)
        Me.pnlOrdConfClr.PerformLayout()
        Me.tpgIndices.ResumeLayout(False)
        Me.tpgIndices.PerformLayout()
        Me.tpgRep.ResumeLayout(False)
        Me.tpgRep.PerformLayout()
        Me.pnlDispLogic.ResumeLayout(False)
        Me.pnlDispLogic.PerformLayout()
        Me.pnlFetchLogic.ResumeLayout(False)
        Me.pnlFetchLogic.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlPLInNP.ResumeLayout(False)
        Me.pnlPLInNP.PerformLayout()
        Me.tpgOther.ResumeLayout(False)
        Me.tpgOther.PerformLayout()
        Me.grpMktDepth.ResumeLayout(False)
        Me.grpMktDepth.PerformLayout()
        Me.grpAutoReconnect.ResumeLayout(False)
        Me.grpAutoReconnect.PerformLayout()
        Me.pnlTrdVal.ResumeLayout(False)
        Me.pnlTrdVal.PerformLayout()
        Me.pnlMktDepth.ResumeLayout(False)
        Me.pnlMktDepth.PerformLayout()
        Me.pnlChart.ResumeLayout(False)
        Me.pnlChart.PerformLayout()
        Me.tpgQtyPref.ResumeLayout(False)
        CType(Me.cfgQtyPref, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgAdmin.ResumeLayout(False)
        Me.tpgAdmin.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
