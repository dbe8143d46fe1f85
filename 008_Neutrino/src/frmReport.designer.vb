Partial Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReport))
        Me.tvwClients = New System.Windows.Forms.TreeView
        Me.cmsClients = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAllClients = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuActiveClients = New System.Windows.Forms.ToolStripMenuItem
        Me.Splitter0 = New System.Windows.Forms.Splitter
        Me.pnlControls = New System.Windows.Forms.Panel
        Me.btnChgProd = New System.Windows.Forms.Button
        Me.lblCount = New System.Windows.Forms.Label
        Me.pnlTrdDet = New System.Windows.Forms.Panel
        Me.lblTradDet = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnRefetch = New System.Windows.Forms.Button
        Me.lblOrderStatus = New System.Windows.Forms.Label
        Me.lblExch = New System.Windows.Forms.Label
        Me.cmbOrderStatus = New System.Windows.Forms.ComboBox
        Me.cmbExch = New System.Windows.Forms.ComboBox
        Me.xtbClientCode = New xtb.xtb(Me.components)
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.chkAllOrders = New System.Windows.Forms.CheckBox
        Me.chkAllTrades = New System.Windows.Forms.CheckBox
        Me.pnlTrdBtns = New System.Windows.Forms.Panel
        Me.btnTrdModf = New System.Windows.Forms.Button
        Me.pnlOrdersButtons = New System.Windows.Forms.Panel
        Me.btnCancelAll = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnModify = New System.Windows.Forms.Button
        Me.pnlNetPosnButtons = New System.Windows.Forms.Panel
        Me.chkIntradayOnly = New System.Windows.Forms.CheckBox
        Me.btnExercise = New System.Windows.Forms.Button
        Me.btnSquareOff = New System.Windows.Forms.Button
        Me.cfgNetPosn = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmsFilter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FilterOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.cfgTrades = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.cfgOrders = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cfgExerBook = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlFilt = New System.Windows.Forms.Panel
        Me.ccbSegment = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.tmeTo = New DevExpress.XtraEditors.TimeEdit
        Me.tmeFrom = New DevExpress.XtraEditors.TimeEdit
        Me.lblClient = New System.Windows.Forms.Label
        Me.lblSegment = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmbInstSymbol = New System.Windows.Forms.ComboBox
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.lblInstSymbol = New System.Windows.Forms.Label
        Me.xtbDealerCode = New xtb.xtb(Me.components)
        Me.lblDealerCode = New System.Windows.Forms.Label
        Me.xtbExcOrderID = New xtb.xtb(Me.components)
        Me.lblExcOrderID = New System.Windows.Forms.Label
        Me.lblClientCode1 = New System.Windows.Forms.Label
        Me.lblBuySell = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblProdType = New System.Windows.Forms.Label
        Me.txtClientCode = New xtb.xtb(Me.components)
        Me.cmbBuySell = New System.Windows.Forms.ComboBox
        Me.cmbProdType = New System.Windows.Forms.ComboBox
        Me.cmbClientCode = New System.Windows.Forms.ComboBox
        Me.pnlMsgNP = New System.Windows.Forms.Panel
        Me.lblMsgNP = New System.Windows.Forms.Label
        Me.pnlMsgTB = New System.Windows.Forms.Panel
        Me.lblMsgTB = New System.Windows.Forms.Label
        Me.pnlMsgOB = New System.Windows.Forms.Panel
        Me.lblMsgSPDOB = New System.Windows.Forms.Label
        Me.lblMsgOB = New System.Windows.Forms.Label
        Me.cfgSpdOrders = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmsOptions_NP = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuSqOff = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuChgProd_NP = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsOptions_T = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuChgProd_T = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsOptions_O = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuModify = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuCancel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuChgProd_O = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsClients.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.pnlTrdDet.SuspendLayout()
        Me.pnlTrdBtns.SuspendLayout()
        Me.pnlOrdersButtons.SuspendLayout()
        Me.pnlNetPosnButtons.SuspendLayout()
        CType(Me.cfgNetPosn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsFilter.SuspendLayout()
        CType(Me.cfgTrades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cfgOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cfgExerBook, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFilt.SuspendLayout()
        CType(Me.ccbSegment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmeTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmeFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMsgNP.SuspendLayout()
        Me.pnlMsgTB.SuspendLayout()
        Me.pnlMsgOB.SuspendLayout()
        CType(Me.cfgSpdOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsOptions_NP.SuspendLayout()
        Me.cmsOptions_T.SuspendLayout()
        Me.cmsOptions_O.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvwClients
        '
        Me.tvwClients.ContextMenuStrip = Me.cmsClients
        Me.tvwClients.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvwClients.Location = New System.Drawing.Point(0, 0)
        Me.tvwClients.Name = "tvwClients"
        Me.tvwClients.Size = New System.Drawing.Size(121, 475)
        Me.tvwClients.TabIndex = 0
        Me.tvwClients.Visible = False
        '
        'cmsClients
        '
        Me.cmsClients.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAllClients, Me.cmnuActiveClients})
        Me.cmsClients.Name = "cmsClients"
        Me.cmsClients.Size = New System.Drawing.Size(147, 48)
        '
        'cmnuAllClients
        '
        Me.cmnuAllClients.Name = "cmnuAllClients"
        Me.cmnuAllClients.Size = New System.Drawing.Size(146, 22)
        Me.cmnuAllClients.Text = "&All Clients"
        '
        'cmnuActiveClients
        '
        Me.cmnuActiveClients.Name = "cmnuActiveClients"
        Me.cmnuActiveClients.Size = New System.Drawing.Size(146, 22)
        Me.cmnuActiveClients.Text = "Active &Clients"
        '
        'Splitter0
        '
        Me.Splitter0.Location = New System.Drawing.Point(121, 0)
        Me.Splitter0.Name = "Splitter0"
        Me.Splitter0.Size = New System.Drawing.Size(3, 475)
        Me.Splitter0.TabIndex = 12
        Me.Splitter0.TabStop = False
        '
        'pnlControls
        '
        Me.pnlControls.Controls.Add(Me.btnChgProd)
        Me.pnlControls.Controls.Add(Me.lblCount)
        Me.pnlControls.Controls.Add(Me.pnlTrdDet)
        Me.pnlControls.Controls.Add(Me.btnClose)
        Me.pnlControls.Controls.Add(Me.btnRefetch)
        Me.pnlControls.Controls.Add(Me.lblOrderStatus)
        Me.pnlControls.Controls.Add(Me.lblExch)
        Me.pnlControls.Controls.Add(Me.cmbOrderStatus)
        Me.pnlControls.Controls.Add(Me.cmbExch)
        Me.pnlControls.Controls.Add(Me.xtbClientCode)
        Me.pnlControls.Controls.Add(Me.lblClientCode)
        Me.pnlControls.Controls.Add(Me.chkAllOrders)
        Me.pnlControls.Controls.Add(Me.chkAllTrades)
        Me.pnlControls.Controls.Add(Me.pnlTrdBtns)
        Me.pnlControls.Controls.Add(Me.pnlOrdersButtons)
        Me.pnlControls.Controls.Add(Me.pnlNetPosnButtons)
        Me.pnlControls.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlControls.Location = New System.Drawing.Point(124, 428)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(982, 47)
        Me.pnlControls.TabIndex = 11
        '
        'btnChgProd
        '
        Me.btnChgProd.Location = New System.Drawing.Point(297, 20)
        Me.btnChgProd.Name = "btnChgProd"
        Me.btnChgProd.Size = New System.Drawing.Size(81, 23)
        Me.btnChgProd.TabIndex = 3
        Me.btnChgProd.Text = "Change &Prod"
        Me.btnChgProd.UseVisualStyleBackColor = False
        Me.btnChgProd.Visible = False
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(906, 28)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(38, 13)
        Me.lblCount.TabIndex = 7
        Me.lblCount.Text = "Label1"
        '
        'pnlTrdDet
        '
        Me.pnlTrdDet.Controls.Add(Me.lblTradDet)
        Me.pnlTrdDet.Location = New System.Drawing.Point(3, 2)
        Me.pnlTrdDet.Name = "pnlTrdDet"
        Me.pnlTrdDet.Size = New System.Drawing.Size(746, 18)
        Me.pnlTrdDet.TabIndex = 12
        '
        'lblTradDet
        '
        Me.lblTradDet.AutoSize = True
        Me.lblTradDet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTradDet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTradDet.ForeColor = System.Drawing.Color.White
        Me.lblTradDet.Location = New System.Drawing.Point(0, 0)
        Me.lblTradDet.Name = "lblTradDet"
        Me.lblTradDet.Size = New System.Drawing.Size(0, 13)
        Me.lblTradDet.TabIndex = 6
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(394, 61)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "HiddenClose"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnRefetch
        '
        Me.btnRefetch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefetch.Location = New System.Drawing.Point(3, 20)
        Me.btnRefetch.Name = "btnRefetch"
        Me.btnRefetch.Size = New System.Drawing.Size(75, 23)
        Me.btnRefetch.TabIndex = 0
        Me.btnRefetch.Text = "Refetch"
        Me.btnRefetch.UseVisualStyleBackColor = False
        '
        'lblOrderStatus
        '
        Me.lblOrderStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOrderStatus.AutoSize = True
        Me.lblOrderStatus.Location = New System.Drawing.Point(701, 7)
        Me.lblOrderStatus.Name = "lblOrderStatus"
        Me.lblOrderStatus.Size = New System.Drawing.Size(69, 13)
        Me.lblOrderStatus.TabIndex = 5
        Me.lblOrderStatus.Text = "Order Status"
        Me.lblOrderStatus.Visible = False
        '
        'lblExch
        '
        Me.lblExch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExch.AutoSize = True
        Me.lblExch.Location = New System.Drawing.Point(788, 7)
        Me.lblExch.Name = "lblExch"
        Me.lblExch.Size = New System.Drawing.Size(54, 13)
        Me.lblExch.TabIndex = 7
        Me.lblExch.Text = "Exchange"
        Me.lblExch.Visible = False
        '
        'cmbOrderStatus
        '
        Me.cmbOrderStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOrderStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbOrderStatus.FormattingEnabled = True
        Me.cmbOrderStatus.Location = New System.Drawing.Point(704, 22)
        Me.cmbOrderStatus.Name = "cmbOrderStatus"
        Me.cmbOrderStatus.Size = New System.Drawing.Size(83, 21)
        Me.cmbOrderStatus.TabIndex = 6
        Me.cmbOrderStatus.Visible = False
        '
        'cmbExch
        '
        Me.cmbExch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbExch.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbExch.FormattingEnabled = True
        Me.cmbExch.Location = New System.Drawing.Point(791, 22)
        Me.cmbExch.Name = "cmbExch"
        Me.cmbExch.Size = New System.Drawing.Size(83, 21)
        Me.cmbExch.TabIndex = 8
        Me.cmbExch.Visible = False
        '
        'xtbClientCode
        '
        Me.xtbClientCode.Alignment = xtb.xtb.eAlignment.Left
        Me.xtbClientCode.AllowDefaultDate = True
        Me.xtbClientCode.AllowNegative = False
        Me.xtbClientCode.AllowSpaces = True
        Me.xtbClientCode.AllowSplChars = False
        Me.xtbClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.xtbClientCode.Appearance = xtb.xtb.eAppearance.Standard
        Me.xtbClientCode.AssocCtl = ""
        Me.xtbClientCode.AutoCorrectDates = True
        Me.xtbClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbClientCode.BorderStyle1 = xtb.xtb.eBorderStyle.FixedSingle
        Me.xtbClientCode.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbClientCode.DataType = xtb.xtb.eDataType.AlphaNumeric
        Me.xtbClientCode.DateMask = "dd/mm/yyyy"
        Me.xtbClientCode.DecimalPlaces = CType(2, Short)
        Me.xtbClientCode.DefaultText = ""
        Me.xtbClientCode.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbClientCode.Editable = True
        Me.xtbClientCode.FieldName = ""
        Me.xtbClientCode.ForeColor = System.Drawing.Color.Gray
        Me.xtbClientCode.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.InlineLabel = ""
        Me.xtbClientCode.Location = New System.Drawing.Point(383, 22)
        Me.xtbClientCode.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbClientCode.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.MaintainState = True
        Me.xtbClientCode.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbClientCode.Name = "xtbClientCode"
        Me.xtbClientCode.Persist = False
        Me.xtbClientCode.RangeMax = 0
        Me.xtbClientCode.RangeMin = 0
        Me.xtbClientCode.Required = True
        Me.xtbClientCode.SaveData = True
        Me.xtbClientCode.Size = New System.Drawing.Size(86, 21)
        Me.xtbClientCode.TabIndex = 4
        Me.xtbClientCode.TabOnReturnKey = True
        Me.xtbClientCode.ValidData = False
        Me.xtbClientCode.ValidKeys = ""
        Me.xtbClientCode.ValidKeysData = Nothing
        Me.xtbClientCode.Visible = False
        '
        'lblClientCode
        '
        Me.lblClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.Location = New System.Drawing.Point(380, 7)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(62, 13)
        Me.lblClientCode.TabIndex = 3
        Me.lblClientCode.Text = "Client Code"
        Me.lblClientCode.Visible = False
        '
        'chkAllOrders
        '
        Me.chkAllOrders.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAllOrders.AutoSize = True
        Me.chkAllOrders.Location = New System.Drawing.Point(880, 29)
        Me.chkAllOrders.Name = "chkAllOrders"
        Me.chkAllOrders.Size = New System.Drawing.Size(102, 17)
        Me.chkAllOrders.TabIndex = 10
        Me.chkAllOrders.Text = "Show All Orders"
        Me.chkAllOrders.UseVisualStyleBackColor = True
        '
        'chkAllTrades
        '
        Me.chkAllTrades.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAllTrades.AutoSize = True
        Me.chkAllTrades.Location = New System.Drawing.Point(880, 11)
        Me.chkAllTrades.Name = "chkAllTrades"
        Me.chkAllTrades.Size = New System.Drawing.Size(102, 17)
        Me.chkAllTrades.TabIndex = 9
        Me.chkAllTrades.Text = "Show All Trades"
        Me.chkAllTrades.UseVisualStyleBackColor = True
        '
        'pnlTrdBtns
        '
        Me.pnlTrdBtns.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlTrdBtns.Controls.Add(Me.btnTrdModf)
        Me.pnlTrdBtns.Location = New System.Drawing.Point(76, 8)
        Me.pnlTrdBtns.Name = "pnlTrdBtns"
        Me.pnlTrdBtns.Size = New System.Drawing.Size(109, 35)
        Me.pnlTrdBtns.TabIndex = 1
        '
        'btnTrdModf
        '
        Me.btnTrdModf.Location = New System.Drawing.Point(3, 12)
        Me.btnTrdModf.Name = "btnTrdModf"
        Me.btnTrdModf.Size = New System.Drawing.Size(105, 23)
        Me.btnTrdModf.TabIndex = 0
        Me.btnTrdModf.Text = "Trade Modification"
        Me.btnTrdModf.UseVisualStyleBackColor = False
        '
        'pnlOrdersButtons
        '
        Me.pnlOrdersButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlOrdersButtons.Controls.Add(Me.btnCancelAll)
        Me.pnlOrdersButtons.Controls.Add(Me.btnCancel)
        Me.pnlOrdersButtons.Controls.Add(Me.btnModify)
        Me.pnlOrdersButtons.Location = New System.Drawing.Point(76, 10)
        Me.pnlOrdersButtons.Name = "pnlOrdersButtons"
        Me.pnlOrdersButtons.Size = New System.Drawing.Size(224, 35)
        Me.pnlOrdersButtons.TabIndex = 1
        '
        'btnCancelAll
        '
        Me.btnCancelAll.Location = New System.Drawing.Point(149, 10)
        Me.btnCancelAll.Name = "btnCancelAll"
        Me.btnCancelAll.Size = New System.Drawing.Size(73, 23)
        Me.btnCancelAll.TabIndex = 2
        Me.btnCancelAll.Text = "Cancel &All"
        Me.btnCancelAll.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(77, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnModify
        '
        Me.btnModify.Location = New System.Drawing.Point(5, 10)
        Me.btnModify.Name = "btnModify"
        Me.btnModify.Size = New System.Drawing.Size(73, 23)
        Me.btnModify.TabIndex = 0
        Me.btnModify.Text = "&Modify"
        Me.btnModify.UseVisualStyleBackColor = False
        '
        'pnlNetPosnButtons
        '
        Me.pnlNetPosnButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlNetPosnButtons.Controls.Add(Me.chkIntradayOnly)
        Me.pnlNetPosnButtons.Controls.Add(Me.btnExercise)
        Me.pnlNetPosnButtons.Controls.Add(Me.btnSquareOff)
        Me.pnlNetPosnButtons.Location = New System.Drawing.Point(76, 10)
        Me.pnlNetPosnButtons.Name = "pnlNetPosnButtons"
        Me.pnlNetPosnButtons.Size = New System.Drawing.Size(246, 35)
        Me.pnlNetPosnButtons.TabIndex = 2
        '
        'chkIntradayOnly
        '
        Me.chkIntradayOnly.AutoSize = True
        Me.chkIntradayOnly.Location = New System.Drawing.Point(160, 14)
        Me.chkIntradayOnly.Name = "chkIntradayOnly"
        Me.chkIntradayOnly.Size = New System.Drawing.Size(99, 17)
        Me.chkIntradayOnly.TabIndex = 2
        Me.chkIntradayOnly.Text = "&Today's Trades"
        Me.chkIntradayOnly.UseVisualStyleBackColor = True
        '
        'btnExercise
        '
        Me.btnExercise.Location = New System.Drawing.Point(76, 10)
        Me.btnExercise.Name = "btnExercise"
        Me.btnExercise.Size = New System.Drawing.Size(85, 23)
        Me.btnExercise.TabIndex = 1
        Me.btnExercise.Text = "&Exercise"
        Me.btnExercise.UseVisualStyleBackColor = False
        '
        'btnSquareOff
        '
        Me.btnSquareOff.Location = New System.Drawing.Point(2, 10)
        Me.btnSquareOff.Name = "btnSquareOff"
        Me.btnSquareOff.Size = New System.Drawing.Size(75, 23)
        Me.btnSquareOff.TabIndex = 0
        Me.btnSquareOff.Text = "&Square Off"
        Me.btnSquareOff.UseVisualStyleBackColor = False
        '
        'cfgNetPosn
        '
        Me.cfgNetPosn.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgNetPosn.ContextMenuStrip = Me.cmsFilter
        Me.cfgNetPosn.Dock = System.Windows.Forms.DockStyle.Top
        Me.cfgNetPosn.Location = New System.Drawing.Point(124, 44)
        Me.cfgNetPosn.Name = "cfgNetPosn"
        Me.cfgNetPosn.Rows.Count = 1
        Me.cfgNetPosn.Rows.DefaultSize = 18
        Me.cfgNetPosn.Size = New System.Drawing.Size(982, 96)
        Me.cfgNetPosn.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgNetPosn.Styles"))
        Me.cfgNetPosn.TabIndex = 5
        Me.cfgNetPosn.Tag = "NetPosn"
        '
        'cmsFilter
        '
        Me.cmsFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilterOnToolStripMenuItem})
        Me.cmsFilter.Name = "cmsFilter"
        Me.cmsFilter.Size = New System.Drawing.Size(121, 26)
        '
        'FilterOnToolStripMenuItem
        '
        Me.FilterOnToolStripMenuItem.Name = "FilterOnToolStripMenuItem"
        Me.FilterOnToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.FilterOnToolStripMenuItem.Text = "Filter on "
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(124, 140)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(982, 3)
        Me.Splitter1.TabIndex = 6
        Me.Splitter1.TabStop = False
        '
        'cfgTrades
        '
        Me.cfgTrades.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgTrades.Dock = System.Windows.Forms.DockStyle.Top
        Me.cfgTrades.Location = New System.Drawing.Point(124, 143)
        Me.cfgTrades.Name = "cfgTrades"
        Me.cfgTrades.Rows.Count = 1
        Me.cfgTrades.Rows.DefaultSize = 18
        Me.cfgTrades.Size = New System.Drawing.Size(982, 107)
        Me.cfgTrades.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgTrades.Styles"))
        Me.cfgTrades.TabIndex = 7
        Me.cfgTrades.Tag = "Trades"
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(124, 250)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(982, 3)
        Me.Splitter2.TabIndex = 8
        Me.Splitter2.TabStop = False
        '
        'cfgOrders
        '
        Me.cfgOrders.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgOrders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgOrders.Location = New System.Drawing.Point(124, 253)
        Me.cfgOrders.Name = "cfgOrders"
        Me.cfgOrders.Rows.Count = 1
        Me.cfgOrders.Rows.DefaultSize = 18
        Me.cfgOrders.Size = New System.Drawing.Size(982, 175)
        Me.cfgOrders.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgOrders.Styles"))
        Me.cfgOrders.TabIndex = 9
        Me.cfgOrders.Tag = "Orders"
        '
        'cfgExerBook
        '
        Me.cfgExerBook.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgExerBook.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgExerBook.Location = New System.Drawing.Point(124, 253)
        Me.cfgExerBook.Name = "cfgExerBook"
        Me.cfgExerBook.Rows.Count = 1
        Me.cfgExerBook.Rows.DefaultSize = 18
        Me.cfgExerBook.Size = New System.Drawing.Size(982, 175)
        Me.cfgExerBook.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgExerBook.Styles"))
        Me.cfgExerBook.TabIndex = 10
        Me.cfgExerBook.Tag = "Orders"
        Me.cfgExerBook.Visible = False
        '
        'pnlFilt
        '
        Me.pnlFilt.Controls.Add(Me.ccbSegment)
        Me.pnlFilt.Controls.Add(Me.tmeTo)
        Me.pnlFilt.Controls.Add(Me.tmeFrom)
        Me.pnlFilt.Controls.Add(Me.lblClient)
        Me.pnlFilt.Controls.Add(Me.lblSegment)
        Me.pnlFilt.Controls.Add(Me.lblStatus)
        Me.pnlFilt.Controls.Add(Me.cmbInstSymbol)
        Me.pnlFilt.Controls.Add(Me.cmbStatus)
        Me.pnlFilt.Controls.Add(Me.lblInstSymbol)
        Me.pnlFilt.Controls.Add(Me.xtbDealerCode)
        Me.pnlFilt.Controls.Add(Me.lblDealerCode)
        Me.pnlFilt.Controls.Add(Me.xtbExcOrderID)
        Me.pnlFilt.Controls.Add(Me.lblExcOrderID)
        Me.pnlFilt.Controls.Add(Me.lblClientCode1)
        Me.pnlFilt.Controls.Add(Me.lblBuySell)
        Me.pnlFilt.Controls.Add(Me.lblTime)
        Me.pnlFilt.Controls.Add(Me.lblProdType)
        Me.pnlFilt.Controls.Add(Me.txtClientCode)
        Me.pnlFilt.Controls.Add(Me.cmbBuySell)
        Me.pnlFilt.Controls.Add(Me.cmbProdType)
        Me.pnlFilt.Controls.Add(Me.cmbClientCode)
        Me.pnlFilt.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFilt.Location = New System.Drawing.Point(124, 0)
        Me.pnlFilt.Name = "pnlFilt"
        Me.pnlFilt.Size = New System.Drawing.Size(982, 44)
        Me.pnlFilt.TabIndex = 3
        '
        'ccbSegment
        '
        Me.ccbSegment.Location = New System.Drawing.Point(8, 19)
        Me.ccbSegment.Name = "ccbSegment"
        Me.ccbSegment.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ccbSegment.Properties.Appearance.Options.UseBackColor = True
        Me.ccbSegment.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ccbSegment.Size = New System.Drawing.Size(82, 20)
        Me.ccbSegment.TabIndex = 1
        '
        'tmeTo
        '
        Me.tmeTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tmeTo.EditValue = New Date(2016, 11, 18, 23, 59, 59, 0)
        Me.tmeTo.Location = New System.Drawing.Point(783, 19)
        Me.tmeTo.Name = "tmeTo"
        Me.tmeTo.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tmeTo.Properties.Appearance.Options.UseBackColor = True
        Me.tmeTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.tmeTo.Properties.DisplayFormat.FormatString = "HH:mm:ss"
        Me.tmeTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmeTo.Properties.Mask.EditMask = "HH:mm:ss"
        Me.tmeTo.Size = New System.Drawing.Size(67, 20)
        Me.tmeTo.TabIndex = 14
        '
        'tmeFrom
        '
        Me.tmeFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tmeFrom.EditValue = New Date(2016, 11, 18, 0, 0, 0, 0)
        Me.tmeFrom.Location = New System.Drawing.Point(714, 19)
        Me.tmeFrom.Name = "tmeFrom"
        Me.tmeFrom.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tmeFrom.Properties.Appearance.Options.UseBackColor = True
        Me.tmeFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.tmeFrom.Properties.DisplayFormat.FormatString = "HH:mm:ss"
        Me.tmeFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmeFrom.Properties.Mask.EditMask = "HH:mm:ss"
        Me.tmeFrom.Size = New System.Drawing.Size(67, 20)
        Me.tmeFrom.TabIndex = 13
        '
        'lblClient
        '
        Me.lblClient.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.ForeColor = System.Drawing.Color.White
        Me.lblClient.Location = New System.Drawing.Point(179, 3)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(82, 39)
        Me.lblClient.TabIndex = 22
        Me.lblClient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSegment
        '
        Me.lblSegment.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSegment.AutoSize = True
        Me.lblSegment.Location = New System.Drawing.Point(5, 3)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(49, 13)
        Me.lblSegment.TabIndex = 0
        Me.lblSegment.Text = cSegment
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(273, 3)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(38, 13)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Text = cStatus
        '
        'cmbInstSymbol
        '
        Me.cmbInstSymbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbInstSymbol.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbInstSymbol.FormattingEnabled = True
        Me.cmbInstSymbol.Location = New System.Drawing.Point(354, 19)
        Me.cmbInstSymbol.Name = "cmbInstSymbol"
        Me.cmbInstSymbol.Size = New System.Drawing.Size(189, 21)
        Me.cmbInstSymbol.TabIndex = 7
        '
        'cmbStatus
        '
        Me.cmbStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Location = New System.Drawing.Point(270, 19)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(83, 21)
        Me.cmbStatus.TabIndex = 5
        '
        'lblInstSymbol
        '
        Me.lblInstSymbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblInstSymbol.AutoSize = True
        Me.lblInstSymbol.Location = New System.Drawing.Point(356, 3)
        Me.lblInstSymbol.Name = "lblInstSymbol"
        Me.lblInstSymbol.Size = New System.Drawing.Size(79, 13)
        Me.lblInstSymbol.TabIndex = 6
        Me.lblInstSymbol.Text = "Scrip/ Contract"
        '
        'xtbDealerCode
        '
        Me.xtbDealerCode.Alignment = xtb.xtb.eAlignment.Left
        Me.xtbDealerCode.AllowDefaultDate = True
        Me.xtbDealerCode.AllowNegative = False
        Me.xtbDealerCode.AllowSpaces = True
        Me.xtbDealerCode.AllowSplChars = False
        Me.xtbDealerCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.xtbDealerCode.Appearance = xtb.xtb.eAppearance.Standard
        Me.xtbDealerCode.AssocCtl = ""
        Me.xtbDealerCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.xtbDealerCode.AutoCorrectDates = True
        Me.xtbDealerCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDealerCode.BorderStyle1 = xtb.xtb.eBorderStyle.FixedSingle
        Me.xtbDealerCode.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbDealerCode.DataType = xtb.xtb.eDataType.AlphaNumeric
        Me.xtbDealerCode.DateMask = "dd/mm/yyyy"
        Me.xtbDealerCode.DecimalPlaces = CType(2, Short)
        Me.xtbDealerCode.DefaultText = ""
        Me.xtbDealerCode.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDealerCode.Editable = True
        Me.xtbDealerCode.FieldName = ""
        Me.xtbDealerCode.ForeColor = System.Drawing.Color.Gray
        Me.xtbDealerCode.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDealerCode.InlineLabel = ""
        Me.xtbDealerCode.Location = New System.Drawing.Point(880, 17)
        Me.xtbDealerCode.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDealerCode.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDealerCode.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDealerCode.MaintainState = True
        Me.xtbDealerCode.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDealerCode.Name = "xtbDealerCode"
        Me.xtbDealerCode.Persist = False
        Me.xtbDealerCode.RangeMax = 0
        Me.xtbDealerCode.RangeMin = 0
        Me.xtbDealerCode.Required = False
        Me.xtbDealerCode.SaveData = True
        Me.xtbDealerCode.Size = New System.Drawing.Size(86, 21)
        Me.xtbDealerCode.TabIndex = 18
        Me.xtbDealerCode.TabOnReturnKey = True
        Me.xtbDealerCode.ValidData = True
        Me.xtbDealerCode.ValidKeys = ""
        Me.xtbDealerCode.ValidKeysData = Nothing
        Me.xtbDealerCode.Visible = False
        '
        'lblDealerCode
        '
        Me.lblDealerCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDealerCode.AutoSize = True
        Me.lblDealerCode.Location = New System.Drawing.Point(871, 1)
        Me.lblDealerCode.Name = "lblDealerCode"
        Me.lblDealerCode.Size = New System.Drawing.Size(66, 13)
        Me.lblDealerCode.TabIndex = 17
        Me.lblDealerCode.Text = "Dealer Code"
        Me.lblDealerCode.Visible = False
        '
        'xtbExcOrderID
        '
        Me.xtbExcOrderID.Alignment = xtb.xtb.eAlignment.Left
        Me.xtbExcOrderID.AllowDefaultDate = True
        Me.xtbExcOrderID.AllowNegative = False
        Me.xtbExcOrderID.AllowSpaces = True
        Me.xtbExcOrderID.AllowSplChars = False
        Me.xtbExcOrderID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.xtbExcOrderID.Appearance = xtb.xtb.eAppearance.Standard
        Me.xtbExcOrderID.AssocCtl = ""
        Me.xtbExcOrderID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.xtbExcOrderID.AutoCorrectDates = True
        Me.xtbExcOrderID.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbExcOrderID.BorderStyle1 = xtb.xtb.eBorderStyle.FixedSingle
        Me.xtbExcOrderID.CaseType = xtb.xtb.eCaseType.Upper
        Me.xtbExcOrderID.DataType = xtb.xtb.eDataType.AlphaNumeric
        Me.xtbExcOrderID.DateMask = "dd/mm/yyyy"
        Me.xtbExcOrderID.DecimalPlaces = CType(2, Short)
        Me.xtbExcOrderID.DefaultText = ""
        Me.xtbExcOrderID.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbExcOrderID.Editable = True
        Me.xtbExcOrderID.FieldName = ""
        Me.xtbExcOrderID.ForeColor = System.Drawing.Color.Gray
        Me.xtbExcOrderID.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExcOrderID.InlineLabel = ""
        Me.xtbExcOrderID.Location = New System.Drawing.Point(862, 17)
        Me.xtbExcOrderID.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbExcOrderID.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExcOrderID.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbExcOrderID.MaintainState = True
        Me.xtbExcOrderID.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbExcOrderID.Name = "xtbExcOrderID"
        Me.xtbExcOrderID.Persist = False
        Me.xtbExcOrderID.RangeMax = 0
        Me.xtbExcOrderID.RangeMin = 0
        Me.xtbExcOrderID.Required = False
        Me.xtbExcOrderID.SaveData = True
        Me.xtbExcOrderID.Size = New System.Drawing.Size(115, 21)
        Me.xtbExcOrderID.TabIndex = 16
        Me.xtbExcOrderID.TabOnReturnKey = True
        Me.xtbExcOrderID.ValidData = True
        Me.xtbExcOrderID.ValidKeys = ""
        Me.xtbExcOrderID.ValidKeysData = Nothing
        Me.xtbExcOrderID.Visible = False
        '
        'lblExcOrderID
        '
        Me.lblExcOrderID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblExcOrderID.AutoSize = True
        Me.lblExcOrderID.Location = New System.Drawing.Point(858, 1)
        Me.lblExcOrderID.Name = "lblExcOrderID"
        Me.lblExcOrderID.Size = New System.Drawing.Size(99, 13)
        Me.lblExcOrderID.TabIndex = 15
        Me.lblExcOrderID.Text = "Exchange Order ID"
        Me.lblExcOrderID.Visible = False
        '
        'lblClientCode1
        '
        Me.lblClientCode1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblClientCode1.AutoSize = True
        Me.lblClientCode1.Location = New System.Drawing.Point(88, 3)
        Me.lblClientCode1.Name = "lblClientCode1"
        Me.lblClientCode1.Size = New System.Drawing.Size(62, 13)
        Me.lblClientCode1.TabIndex = 2
        Me.lblClientCode1.Text = "Client Code"
        '
        'lblBuySell
        '
        Me.lblBuySell.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBuySell.AutoSize = True
        Me.lblBuySell.Location = New System.Drawing.Point(546, 3)
        Me.lblBuySell.Name = "lblBuySell"
        Me.lblBuySell.Size = New System.Drawing.Size(41, 13)
        Me.lblBuySell.TabIndex = 8
        Me.lblBuySell.Text = cBuySell
        '
        'lblTime
        '
        Me.lblTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(711, 3)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(81, 13)
        Me.lblTime.TabIndex = 11
        Me.lblTime.Text = "Time From && To"
        '
        'lblProdType
        '
        Me.lblProdType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblProdType.AutoSize = True
        Me.lblProdType.Location = New System.Drawing.Point(623, 3)
        Me.lblProdType.Name = "lblProdType"
        Me.lblProdType.Size = New System.Drawing.Size(71, 13)
        Me.lblProdType.TabIndex = 10
        Me.lblProdType.Text = "Product Type"
        '
        'txtClientCode
        '
        Me.txtClientCode.Alignment = xtb.xtb.eAlignment.Left
        Me.txtClientCode.AllowDefaultDate = True
        Me.txtClientCode.AllowNegative = False
        Me.txtClientCode.AllowSpaces = False
        Me.txtClientCode.AllowSplChars = False
        Me.txtClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtClientCode.Appearance = xtb.xtb.eAppearance.Standard
        Me.txtClientCode.AssocCtl = ""
        Me.txtClientCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtClientCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtClientCode.AutoCorrectDates = True
        Me.txtClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.txtClientCode.BorderStyle1 = xtb.xtb.eBorderStyle.FixedSingle
        Me.txtClientCode.CaseType = xtb.xtb.eCaseType.Upper
        Me.txtClientCode.DataType = xtb.xtb.eDataType.Custom
        Me.txtClientCode.DateMask = "dd/mm/yyyy"
        Me.txtClientCode.DecimalPlaces = CType(2, Short)
        Me.txtClientCode.DefaultText = ""
        Me.txtClientCode.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.txtClientCode.Editable = True
        Me.txtClientCode.FieldName = cClientCode
        Me.txtClientCode.ForeColor = System.Drawing.Color.Black
        Me.txtClientCode.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtClientCode.InlineLabel = ""
        Me.txtClientCode.Location = New System.Drawing.Point(91, 19)
        Me.txtClientCode.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.txtClientCode.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtClientCode.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtClientCode.MaintainState = True
        Me.txtClientCode.MaxLength = 12
        Me.txtClientCode.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.txtClientCode.Name = "txtClientCode"
        Me.txtClientCode.Persist = False
        Me.txtClientCode.RangeMax = 0
        Me.txtClientCode.RangeMin = 0
        Me.txtClientCode.Required = False
        Me.txtClientCode.SaveData = True
        Me.txtClientCode.Size = New System.Drawing.Size(84, 21)
        Me.txtClientCode.TabIndex = 3
        Me.txtClientCode.TabOnReturnKey = True
        Me.txtClientCode.ValidData = True
        Me.txtClientCode.ValidKeys = ""
        Me.txtClientCode.ValidKeysData = Nothing
        '
        'cmbBuySell
        '
        Me.cmbBuySell.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbBuySell.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbBuySell.FormattingEnabled = True
        Me.cmbBuySell.Location = New System.Drawing.Point(545, 19)
        Me.cmbBuySell.Name = "cmbBuySell"
        Me.cmbBuySell.Size = New System.Drawing.Size(73, 21)
        Me.cmbBuySell.TabIndex = 9
        '
        'cmbProdType
        '
        Me.cmbProdType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbProdType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbProdType.FormattingEnabled = True
        Me.cmbProdType.Location = New System.Drawing.Point(622, 19)
        Me.cmbProdType.Name = "cmbProdType"
        Me.cmbProdType.Size = New System.Drawing.Size(83, 21)
        Me.cmbProdType.TabIndex = 11
        '
        'cmbClientCode
        '
        Me.cmbClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbClientCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbClientCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbClientCode.FormattingEnabled = True
        Me.cmbClientCode.Location = New System.Drawing.Point(91, 18)
        Me.cmbClientCode.Name = "cmbClientCode"
        Me.cmbClientCode.Size = New System.Drawing.Size(83, 21)
        Me.cmbClientCode.Sorted = True
        Me.cmbClientCode.TabIndex = 3
        '
        'pnlMsgNP
        '
        Me.pnlMsgNP.Controls.Add(Me.lblMsgNP)
        Me.pnlMsgNP.Location = New System.Drawing.Point(384, 99)
        Me.pnlMsgNP.Name = "pnlMsgNP"
        Me.pnlMsgNP.Size = New System.Drawing.Size(238, 21)
        Me.pnlMsgNP.TabIndex = 13
        Me.pnlMsgNP.Visible = False
        '
        'lblMsgNP
        '
        Me.lblMsgNP.Location = New System.Drawing.Point(3, 4)
        Me.lblMsgNP.Name = "lblMsgNP"
        Me.lblMsgNP.Size = New System.Drawing.Size(232, 13)
        Me.lblMsgNP.TabIndex = 0
        '
        'pnlMsgTB
        '
        Me.pnlMsgTB.Controls.Add(Me.lblMsgTB)
        Me.pnlMsgTB.Location = New System.Drawing.Point(384, 204)
        Me.pnlMsgTB.Name = "pnlMsgTB"
        Me.pnlMsgTB.Size = New System.Drawing.Size(238, 21)
        Me.pnlMsgTB.TabIndex = 14
        Me.pnlMsgTB.Visible = False
        '
        'lblMsgTB
        '
        Me.lblMsgTB.Location = New System.Drawing.Point(3, 4)
        Me.lblMsgTB.Name = "lblMsgTB"
        Me.lblMsgTB.Size = New System.Drawing.Size(232, 13)
        Me.lblMsgTB.TabIndex = 1
        '
        'pnlMsgOB
        '
        Me.pnlMsgOB.Controls.Add(Me.lblMsgSPDOB)
        Me.pnlMsgOB.Controls.Add(Me.lblMsgOB)
        Me.pnlMsgOB.Location = New System.Drawing.Point(384, 320)
        Me.pnlMsgOB.Name = "pnlMsgOB"
        Me.pnlMsgOB.Size = New System.Drawing.Size(238, 21)
        Me.pnlMsgOB.TabIndex = 15
        Me.pnlMsgOB.Visible = False
        '
        'lblMsgSPDOB
        '
        Me.lblMsgSPDOB.Location = New System.Drawing.Point(-38, 8)
        Me.lblMsgSPDOB.Name = "lblMsgSPDOB"
        Me.lblMsgSPDOB.Size = New System.Drawing.Size(232, 13)
        Me.lblMsgSPDOB.TabIndex = 18
        '
        'lblMsgOB
        '
        Me.lblMsgOB.Location = New System.Drawing.Point(3, 4)
        Me.lblMsgOB.Name = "lblMsgOB"
        Me.lblMsgOB.Size = New System.Drawing.Size(232, 13)
        Me.lblMsgOB.TabIndex = 1
        '
        'cfgSpdOrders
        '
        Me.cfgSpdOrders.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgSpdOrders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgSpdOrders.Location = New System.Drawing.Point(124, 253)
        Me.cfgSpdOrders.Name = "cfgSpdOrders"
        Me.cfgSpdOrders.Rows.Count = 1
        Me.cfgSpdOrders.Rows.DefaultSize = 18
        Me.cfgSpdOrders.Size = New System.Drawing.Size(982, 175)
        Me.cfgSpdOrders.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgSpdOrders.Styles"))
        Me.cfgSpdOrders.TabIndex = 17
        Me.cfgSpdOrders.Tag = "Orders"
        Me.cfgSpdOrders.Visible = False
        '
        'cmsOptions_NP
        '
        Me.cmsOptions_NP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSqOff, Me.ToolStripSeparator2, Me.cmnuChgProd_NP})
        Me.cmsOptions_NP.Name = "cmsFilter"
        Me.cmsOptions_NP.Size = New System.Drawing.Size(161, 54)
        '
        'cmnuSqOff
        '
        Me.cmnuSqOff.Name = "cmnuSqOff"
        Me.cmnuSqOff.Size = New System.Drawing.Size(160, 22)
        Me.cmnuSqOff.Text = "SquareOff"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(157, 6)
        '
        'cmnuChgProd_NP
        '
        Me.cmnuChgProd_NP.Name = "cmnuChgProd_NP"
        Me.cmnuChgProd_NP.Size = New System.Drawing.Size(160, 22)
        Me.cmnuChgProd_NP.Text = "Change Product"
        '
        'cmsOptions_T
        '
        Me.cmsOptions_T.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuChgProd_T})
        Me.cmsOptions_T.Name = "cmsFilter"
        Me.cmsOptions_T.Size = New System.Drawing.Size(161, 26)
        '
        'cmnuChgProd_T
        '
        Me.cmnuChgProd_T.Name = "cmnuChgProd_T"
        Me.cmnuChgProd_T.Size = New System.Drawing.Size(160, 22)
        Me.cmnuChgProd_T.Text = "Change Product"
        '
        'cmsOptions_O
        '
        Me.cmsOptions_O.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuModify, Me.cmnuCancel, Me.ToolStripSeparator1, Me.cmnuChgProd_O})
        Me.cmsOptions_O.Name = "cmsFilter"
        Me.cmsOptions_O.Size = New System.Drawing.Size(161, 76)
        '
        'cmnuModify
        '
        Me.cmnuModify.Name = "cmnuModify"
        Me.cmnuModify.Size = New System.Drawing.Size(160, 22)
        Me.cmnuModify.Text = "Modify"
        '
        'cmnuCancel
        '
        Me.cmnuCancel.Name = "cmnuCancel"
        Me.cmnuCancel.Size = New System.Drawing.Size(160, 22)
        Me.cmnuCancel.Text = "Cancel"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(157, 6)
        '
        'cmnuChgProd_O
        '
        Me.cmnuChgProd_O.Name = "cmnuChgProd_O"
        Me.cmnuChgProd_O.Size = New System.Drawing.Size(160, 22)
        Me.cmnuChgProd_O.Text = "Change Product"
        '
        'frmReport
        '
        Me.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.Appearance.Options.UseFont = True
        Me.Appearance.Options.UseForeColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(1106, 475)
        Me.Controls.Add(Me.cfgSpdOrders)
        Me.Controls.Add(Me.pnlMsgOB)
        Me.Controls.Add(Me.pnlMsgTB)
        Me.Controls.Add(Me.pnlMsgNP)
        Me.Controls.Add(Me.cfgExerBook)
        Me.Controls.Add(Me.cfgOrders)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.cfgTrades)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.cfgNetPosn)
        Me.Controls.Add(Me.pnlFilt)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.Splitter0)
        Me.Controls.Add(Me.tvwClients)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 200)
        Me.Name = "frmReport"
        Me.Text = "Net Position, Trade & Order Report"
        Me.cmsClients.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.pnlTrdDet.ResumeLayout(False)
        Me.pnlTrdDet.PerformLayout()
        Me.pnlTrdBtns.ResumeLayout(False)
        Me.pnlOrdersButtons.ResumeLayout(False)
        Me.pnlNetPosnButtons.ResumeLayout(False)
        Me.pnlNetPosnButtons.PerformLayout()
        CType(Me.cfgNetPosn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsFilter.ResumeLayout(False)
        CType(Me.cfgTrades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cfgOrders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cfgExerBook, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFilt.ResumeLayout(False)
        Me.pnlFilt.PerformLayout()
        CType(Me.ccbSegment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmeTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmeFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMsgNP.ResumeLayout(False)
        Me.pnlMsgTB.ResumeLayout(False)
        Me.pnlMsgOB.ResumeLayout(False)
        CType(Me.cfgSpdOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsOptions_NP.ResumeLayout(False)
        Me.cmsOptions_T.ResumeLayout(False)
        Me.cmsOptions_O.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
