<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMarketAlert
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMarketAlert))
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblPrice = New System.Windows.Forms.Label
        Me.lblVolume = New System.Windows.Forms.Label
        Me.btnAddAlert = New System.Windows.Forms.Button
        Me.btnDeleteAlert = New System.Windows.Forms.Button
        Me.xtbMessage = New xtb.xtb(Me.components)
        Me.xtbPrice = New xtb.xtb(Me.components)
        Me.xtbVolume = New xtb.xtb(Me.components)
        Me.lblImage = New System.Windows.Forms.Label
        Me.cboAlertImage = New System.Windows.Forms.ComboBox
        Me.lblAlertSound = New System.Windows.Forms.Label
        Me.cboAlertSound = New System.Windows.Forms.ComboBox
        Me.chkDisableAllAlert = New System.Windows.Forms.CheckBox
        Me.cmbPriceCond = New System.Windows.Forms.ComboBox
        Me.cmbVolCond = New System.Windows.Forms.ComboBox
        Me.cmbCond = New System.Windows.Forms.ComboBox
        Me.cfgMarketAlert = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblScrip = New System.Windows.Forms.Label
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.xtbQuantity = New xtb.xtb(Me.components)
        Me.chkPopup = New System.Windows.Forms.CheckBox
        Me.chkBeep = New System.Windows.Forms.CheckBox
        Me.chkOnlyOnce = New System.Windows.Forms.CheckBox
        Me.chkOrder = New System.Windows.Forms.CheckBox
        Me.pnlDisable = New System.Windows.Forms.Panel
        Me.pnlAlert = New System.Windows.Forms.Panel
        Me.lblAlertNo = New System.Windows.Forms.Label
        Me.btnSelScrip = New System.Windows.Forms.Button
        CType(Me.cfgMarketAlert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDisable.SuspendLayout()
        Me.pnlAlert.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Enabled = False
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(0, 33)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(75, 13)
        Me.lblMessage.TabIndex = 7
        Me.lblMessage.Text = "Alert Message"
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.Location = New System.Drawing.Point(0, 8)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(30, 13)
        Me.lblPrice.TabIndex = 0
        Me.lblPrice.Text = "Price"
        '
        'lblVolume
        '
        Me.lblVolume.AutoSize = True
        Me.lblVolume.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVolume.Location = New System.Drawing.Point(241, 8)
        Me.lblVolume.Name = "lblVolume"
        Me.lblVolume.Size = New System.Drawing.Size(41, 13)
        Me.lblVolume.TabIndex = 4
        Me.lblVolume.Text = "Volume"
        '
        'btnAddAlert
        '
        Me.btnAddAlert.Location = New System.Drawing.Point(366, 80)
        Me.btnAddAlert.Name = "btnAddAlert"
        Me.btnAddAlert.Size = New System.Drawing.Size(72, 21)
        Me.btnAddAlert.TabIndex = 14
        Me.btnAddAlert.Text = "&Add"
        Me.btnAddAlert.UseVisualStyleBackColor = False
        '
        'btnDeleteAlert
        '
        Me.btnDeleteAlert.Location = New System.Drawing.Point(437, 80)
        Me.btnDeleteAlert.Name = "btnDeleteAlert"
        Me.btnDeleteAlert.Size = New System.Drawing.Size(72, 21)
        Me.btnDeleteAlert.TabIndex = 15
        Me.btnDeleteAlert.Text = "&Delete"
        Me.btnDeleteAlert.UseVisualStyleBackColor = False
        '
        'xtbMessage
        '
        Me.xtbMessage.Alignment = 0
        Me.xtbMessage.AllowNegative = False
        Me.xtbMessage.AllowSpaces = True
        Me.xtbMessage.AllowSplChars = False
        Me.xtbMessage.Appearance = 0
        Me.xtbMessage.AssocCtl = ""
        Me.xtbMessage.AutoCorrectDates = True
        Me.xtbMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMessage.BorderStyle1 = 1
        Me.xtbMessage.CaseType = xtb.xtb.eCaseType.None
        Me.xtbMessage.DataType = xtb.xtb.eDataType.Normal
        Me.xtbMessage.DateMask = "dd/mm/yyyy"
        Me.xtbMessage.DecimalPlaces = CType(2, Short)
        Me.xtbMessage.DefaultText = ""
        Me.xtbMessage.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMessage.Editable = True
        Me.xtbMessage.FieldName = ""
        Me.xtbMessage.ForeColor = System.Drawing.Color.Gray
        Me.xtbMessage.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMessage.InlineLabel = ""
        Me.xtbMessage.Location = New System.Drawing.Point(79, 30)
        Me.xtbMessage.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMessage.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMessage.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMessage.MaintainState = True
        Me.xtbMessage.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMessage.Name = "xtbMessage"
        Me.xtbMessage.Persist = False
        Me.xtbMessage.RangeMax = 0
        Me.xtbMessage.RangeMin = 0
        Me.xtbMessage.Required = True
        Me.xtbMessage.SaveData = True
        Me.xtbMessage.Size = New System.Drawing.Size(430, 21)
        Me.xtbMessage.TabIndex = 8
        Me.xtbMessage.TabOnReturnKey = True
        Me.xtbMessage.ValidData = False
        Me.xtbMessage.ValidKeys = ""
        Me.xtbMessage.ValidKeysData = Nothing
        '
        'xtbPrice
        '
        Me.xtbPrice.Alignment = 0
        Me.xtbPrice.AllowNegative = False
        Me.xtbPrice.AllowSpaces = False
        Me.xtbPrice.AllowSplChars = False
        Me.xtbPrice.Appearance = 0
        Me.xtbPrice.AssocCtl = ""
        Me.xtbPrice.AutoCorrectDates = True
        Me.xtbPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPrice.BorderStyle1 = 1
        Me.xtbPrice.CaseType = xtb.xtb.eCaseType.None
        Me.xtbPrice.DataType = xtb.xtb.eDataType.NumWithDecimal
        Me.xtbPrice.DateMask = "dd/mm/yyyy"
        Me.xtbPrice.DecimalPlaces = CType(2, Short)
        Me.xtbPrice.DefaultText = ""
        Me.xtbPrice.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPrice.Editable = True
        Me.xtbPrice.FieldName = ""
        Me.xtbPrice.ForeColor = System.Drawing.Color.Gray
        Me.xtbPrice.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPrice.InlineLabel = ""
        Me.xtbPrice.Location = New System.Drawing.Point(79, 5)
        Me.xtbPrice.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPrice.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPrice.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPrice.MaintainState = True
        Me.xtbPrice.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPrice.Name = "xtbPrice"
        Me.xtbPrice.Persist = False
        Me.xtbPrice.RangeMax = 0
        Me.xtbPrice.RangeMin = 0
        Me.xtbPrice.Required = True
        Me.xtbPrice.SaveData = True
        Me.xtbPrice.Size = New System.Drawing.Size(73, 21)
        Me.xtbPrice.TabIndex = 2
        Me.xtbPrice.TabOnReturnKey = True
        Me.xtbPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbPrice.ValidData = False
        Me.xtbPrice.ValidKeys = ""
        Me.xtbPrice.ValidKeysData = Nothing
        '
        'xtbVolume
        '
        Me.xtbVolume.Alignment = 0
        Me.xtbVolume.AllowNegative = False
        Me.xtbVolume.AllowSpaces = False
        Me.xtbVolume.AllowSplChars = False
        Me.xtbVolume.Appearance = 0
        Me.xtbVolume.AssocCtl = ""
        Me.xtbVolume.AutoCorrectDates = True
        Me.xtbVolume.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbVolume.BorderStyle1 = 1
        Me.xtbVolume.CaseType = xtb.xtb.eCaseType.None
        Me.xtbVolume.DataType = xtb.xtb.eDataType.NumWithDecimal
        Me.xtbVolume.DateMask = "dd/mm/yyyy"
        Me.xtbVolume.DecimalPlaces = CType(0, Short)
        Me.xtbVolume.DefaultText = ""
        Me.xtbVolume.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbVolume.Editable = True
        Me.xtbVolume.FieldName = ""
        Me.xtbVolume.ForeColor = System.Drawing.Color.Gray
        Me.xtbVolume.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbVolume.InlineLabel = ""
        Me.xtbVolume.Location = New System.Drawing.Point(334, 5)
        Me.xtbVolume.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbVolume.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbVolume.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbVolume.MaintainState = True
        Me.xtbVolume.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbVolume.Name = "xtbVolume"
        Me.xtbVolume.Persist = False
        Me.xtbVolume.RangeMax = 0
        Me.xtbVolume.RangeMin = 0
        Me.xtbVolume.Required = True
        Me.xtbVolume.SaveData = True
        Me.xtbVolume.Size = New System.Drawing.Size(74, 21)
        Me.xtbVolume.TabIndex = 6
        Me.xtbVolume.TabOnReturnKey = True
        Me.xtbVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbVolume.ValidData = False
        Me.xtbVolume.ValidKeys = ""
        Me.xtbVolume.ValidKeysData = Nothing
        '
        'lblImage
        '
        Me.lblImage.AutoSize = True
        Me.lblImage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImage.Location = New System.Drawing.Point(44, 301)
        Me.lblImage.Name = "lblImage"
        Me.lblImage.Size = New System.Drawing.Size(70, 13)
        Me.lblImage.TabIndex = 15
        Me.lblImage.Text = "Alert Image :"
        Me.lblImage.Visible = False
        '
        'cboAlertImage
        '
        Me.cboAlertImage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlertImage.FormattingEnabled = True
        Me.cboAlertImage.Location = New System.Drawing.Point(22, 316)
        Me.cboAlertImage.Name = "cboAlertImage"
        Me.cboAlertImage.Size = New System.Drawing.Size(126, 21)
        Me.cboAlertImage.TabIndex = 10
        Me.cboAlertImage.Visible = False
        '
        'lblAlertSound
        '
        Me.lblAlertSound.AutoSize = True
        Me.lblAlertSound.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlertSound.Location = New System.Drawing.Point(204, 301)
        Me.lblAlertSound.Name = "lblAlertSound"
        Me.lblAlertSound.Size = New System.Drawing.Size(70, 13)
        Me.lblAlertSound.TabIndex = 17
        Me.lblAlertSound.Text = "Alert Sound :"
        Me.lblAlertSound.Visible = False
        '
        'cboAlertSound
        '
        Me.cboAlertSound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlertSound.FormattingEnabled = True
        Me.cboAlertSound.Location = New System.Drawing.Point(154, 316)
        Me.cboAlertSound.Name = "cboAlertSound"
        Me.cboAlertSound.Size = New System.Drawing.Size(126, 21)
        Me.cboAlertSound.TabIndex = 11
        Me.cboAlertSound.Visible = False
        '
        'chkDisableAllAlert
        '
        Me.chkDisableAllAlert.AutoSize = True
        Me.chkDisableAllAlert.Enabled = False
        Me.chkDisableAllAlert.ForeColor = System.Drawing.Color.Maroon
        Me.chkDisableAllAlert.Location = New System.Drawing.Point(3, 2)
        Me.chkDisableAllAlert.Name = "chkDisableAllAlert"
        Me.chkDisableAllAlert.Size = New System.Drawing.Size(104, 17)
        Me.chkDisableAllAlert.TabIndex = 0
        Me.chkDisableAllAlert.Text = "Disable all Alerts"
        Me.chkDisableAllAlert.UseVisualStyleBackColor = True
        '
        'cmbPriceCond
        '
        Me.cmbPriceCond.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPriceCond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPriceCond.FormattingEnabled = True
        Me.cmbPriceCond.Items.AddRange(New Object() {"", ">=", "<=", ">", "<", "=", "<>"})
        Me.cmbPriceCond.Location = New System.Drawing.Point(35, 5)
        Me.cmbPriceCond.Name = "cmbPriceCond"
        Me.cmbPriceCond.Size = New System.Drawing.Size(40, 21)
        Me.cmbPriceCond.TabIndex = 1
        '
        'cmbVolCond
        '
        Me.cmbVolCond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVolCond.FormattingEnabled = True
        Me.cmbVolCond.Items.AddRange(New Object() {"", ">=", "<=", ">", "<", "=", "<>"})
        Me.cmbVolCond.Location = New System.Drawing.Point(288, 5)
        Me.cmbVolCond.Name = "cmbVolCond"
        Me.cmbVolCond.Size = New System.Drawing.Size(41, 21)
        Me.cmbVolCond.TabIndex = 5
        '
        'cmbCond
        '
        Me.cmbCond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCond.FormattingEnabled = True
        Me.cmbCond.Items.AddRange(New Object() {"", "AND", "OR"})
        Me.cmbCond.Location = New System.Drawing.Point(180, 5)
        Me.cmbCond.Name = "cmbCond"
        Me.cmbCond.Size = New System.Drawing.Size(44, 21)
        Me.cmbCond.TabIndex = 3
        '
        'cfgMarketAlert
        '
        Me.cfgMarketAlert.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgMarketAlert.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgMarketAlert.Location = New System.Drawing.Point(3, 132)
        Me.cfgMarketAlert.Name = "cfgMarketAlert"
        Me.cfgMarketAlert.Rows.Count = 1
        Me.cfgMarketAlert.Rows.DefaultSize = 18
        Me.cfgMarketAlert.Size = New System.Drawing.Size(506, 169)
        Me.cfgMarketAlert.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgMarketAlert.Styles"))
        Me.cfgMarketAlert.TabIndex = 4
        Me.cfgMarketAlert.Tag = ""
        '
        'lblScrip
        '
        Me.lblScrip.AutoSize = True
        Me.lblScrip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScrip.Location = New System.Drawing.Point(84, 7)
        Me.lblScrip.Name = "lblScrip"
        Me.lblScrip.Size = New System.Drawing.Size(34, 13)
        Me.lblScrip.TabIndex = 2
        Me.lblScrip.Text = "Scrip:"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(365, 80)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(72, 21)
        Me.btnUpdate.TabIndex = 14
        Me.btnUpdate.Text = "&Update"
        Me.btnUpdate.UseVisualStyleBackColor = False
        '
        'xtbQuantity
        '
        Me.xtbQuantity.Alignment = 0
        Me.xtbQuantity.AllowNegative = False
        Me.xtbQuantity.AllowSpaces = True
        Me.xtbQuantity.AllowSplChars = False
        Me.xtbQuantity.Appearance = 0
        Me.xtbQuantity.AssocCtl = ""
        Me.xtbQuantity.AutoCorrectDates = True
        Me.xtbQuantity.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQuantity.BorderStyle1 = 1
        Me.xtbQuantity.CaseType = xtb.xtb.eCaseType.None
        Me.xtbQuantity.DataType = xtb.xtb.eDataType.Normal
        Me.xtbQuantity.DateMask = "dd/mm/yyyy"
        Me.xtbQuantity.DecimalPlaces = CType(2, Short)
        Me.xtbQuantity.DefaultText = ""
        Me.xtbQuantity.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbQuantity.Editable = True
        Me.xtbQuantity.Enabled = False
        Me.xtbQuantity.FieldName = ""
        Me.xtbQuantity.ForeColor = System.Drawing.Color.Gray
        Me.xtbQuantity.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQuantity.InlineLabel = "Quantity"
        Me.xtbQuantity.Location = New System.Drawing.Point(452, 53)
        Me.xtbQuantity.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbQuantity.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQuantity.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQuantity.MaintainState = True
        Me.xtbQuantity.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQuantity.Name = "xtbQuantity"
        Me.xtbQuantity.Persist = False
        Me.xtbQuantity.RangeMax = 0
        Me.xtbQuantity.RangeMin = 0
        Me.xtbQuantity.Required = True
        Me.xtbQuantity.SaveData = True
        Me.xtbQuantity.Size = New System.Drawing.Size(57, 21)
        Me.xtbQuantity.TabIndex = 13
        Me.xtbQuantity.TabOnReturnKey = True
        Me.xtbQuantity.Text = "Quantity"
        Me.xtbQuantity.ValidData = False
        Me.xtbQuantity.ValidKeys = ""
        Me.xtbQuantity.ValidKeysData = Nothing
        '
        'chkPopup
        '
        Me.chkPopup.AutoSize = True
        Me.chkPopup.Location = New System.Drawing.Point(3, 57)
        Me.chkPopup.Name = "chkPopup"
        Me.chkPopup.Size = New System.Drawing.Size(96, 17)
        Me.chkPopup.TabIndex = 9
        Me.chkPopup.Text = "Popup MsgBox"
        Me.chkPopup.UseVisualStyleBackColor = True
        '
        'chkBeep
        '
        Me.chkBeep.AutoSize = True
        Me.chkBeep.Location = New System.Drawing.Point(100, 57)
        Me.chkBeep.Name = "chkBeep"
        Me.chkBeep.Size = New System.Drawing.Size(50, 17)
        Me.chkBeep.TabIndex = 10
        Me.chkBeep.Text = "Beep"
        Me.chkBeep.UseVisualStyleBackColor = True
        '
        'chkOnlyOnce
        '
        Me.chkOnlyOnce.AutoSize = True
        Me.chkOnlyOnce.Location = New System.Drawing.Point(156, 57)
        Me.chkOnlyOnce.Name = "chkOnlyOnce"
        Me.chkOnlyOnce.Size = New System.Drawing.Size(106, 17)
        Me.chkOnlyOnce.TabIndex = 11
        Me.chkOnlyOnce.Text = "Check only Once"
        Me.chkOnlyOnce.UseVisualStyleBackColor = True
        '
        'chkOrder
        '
        Me.chkOrder.AutoSize = True
        Me.chkOrder.Location = New System.Drawing.Point(306, 57)
        Me.chkOrder.Name = "chkOrder"
        Me.chkOrder.Size = New System.Drawing.Size(147, 17)
        Me.chkOrder.TabIndex = 12
        Me.chkOrder.Text = "Open Order Window with"
        Me.chkOrder.UseVisualStyleBackColor = True
        '
        'pnlDisable
        '
        Me.pnlDisable.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.pnlDisable.Controls.Add(Me.chkDisableAllAlert)
        Me.pnlDisable.Location = New System.Drawing.Point(1, 80)
        Me.pnlDisable.Name = "pnlDisable"
        Me.pnlDisable.Size = New System.Drawing.Size(103, 19)
        Me.pnlDisable.TabIndex = 16
        Me.pnlDisable.Visible = False
        '
        'pnlAlert
        '
        Me.pnlAlert.Controls.Add(Me.lblAlertNo)
        Me.pnlAlert.Controls.Add(Me.pnlDisable)
        Me.pnlAlert.Controls.Add(Me.xtbQuantity)
        Me.pnlAlert.Controls.Add(Me.chkOrder)
        Me.pnlAlert.Controls.Add(Me.chkOnlyOnce)
        Me.pnlAlert.Controls.Add(Me.chkBeep)
        Me.pnlAlert.Controls.Add(Me.chkPopup)
        Me.pnlAlert.Controls.Add(Me.cmbCond)
        Me.pnlAlert.Controls.Add(Me.cmbVolCond)
        Me.pnlAlert.Controls.Add(Me.cmbPriceCond)
        Me.pnlAlert.Controls.Add(Me.xtbVolume)
        Me.pnlAlert.Controls.Add(Me.xtbPrice)
        Me.pnlAlert.Controls.Add(Me.xtbMessage)
        Me.pnlAlert.Controls.Add(Me.btnDeleteAlert)
        Me.pnlAlert.Controls.Add(Me.btnUpdate)
        Me.pnlAlert.Controls.Add(Me.btnAddAlert)
        Me.pnlAlert.Controls.Add(Me.lblVolume)
        Me.pnlAlert.Controls.Add(Me.lblPrice)
        Me.pnlAlert.Controls.Add(Me.lblMessage)
        Me.pnlAlert.Location = New System.Drawing.Point(0, 24)
        Me.pnlAlert.Name = "pnlAlert"
        Me.pnlAlert.Size = New System.Drawing.Size(510, 102)
        Me.pnlAlert.TabIndex = 3
        '
        'lblAlertNo
        '
        Me.lblAlertNo.AutoSize = True
        Me.lblAlertNo.Location = New System.Drawing.Point(469, 8)
        Me.lblAlertNo.Name = "lblAlertNo"
        Me.lblAlertNo.Size = New System.Drawing.Size(38, 13)
        Me.lblAlertNo.TabIndex = 17
        Me.lblAlertNo.Text = "Label1"
        Me.lblAlertNo.Visible = False
        '
        'btnSelScrip
        '
        Me.btnSelScrip.Location = New System.Drawing.Point(1, 3)
        Me.btnSelScrip.Name = "btnSelScrip"
        Me.btnSelScrip.Size = New System.Drawing.Size(72, 21)
        Me.btnSelScrip.TabIndex = 14
        Me.btnSelScrip.Text = "&Select Scrip"
        Me.btnSelScrip.UseVisualStyleBackColor = False
        '
        'frmMarketAlert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(511, 304)
        Me.Controls.Add(Me.pnlAlert)
        Me.Controls.Add(Me.cfgMarketAlert)
        Me.Controls.Add(Me.cboAlertSound)
        Me.Controls.Add(Me.lblAlertSound)
        Me.Controls.Add(Me.cboAlertImage)
        Me.Controls.Add(Me.lblImage)
        Me.Controls.Add(Me.lblScrip)
        Me.Controls.Add(Me.btnSelScrip)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(517, 328)
        Me.MinimumSize = New System.Drawing.Size(517, 328)
        Me.Name = "frmMarketAlert"
        Me.Text = "Market Alert :: "
        CType(Me.cfgMarketAlert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDisable.ResumeLayout(False)
        Me.pnlDisable.PerformLayout()
        Me.pnlAlert.ResumeLayout(False)
        Me.pnlAlert.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents lblVolume As System.Windows.Forms.Label
    Friend WithEvents btnAddAlert As System.Windows.Forms.Button
    Friend WithEvents btnDeleteAlert As System.Windows.Forms.Button
    Friend WithEvents iName As System.Windows.Forms.ColumnHeader
    Friend WithEvents xtbMessage As xtb.xtb
    Friend WithEvents xtbPrice As xtb.xtb
    Friend WithEvents xtbVolume As xtb.xtb
    Friend WithEvents lblImage As System.Windows.Forms.Label
    Friend WithEvents cboAlertImage As System.Windows.Forms.ComboBox
    Friend WithEvents lblAlertSound As System.Windows.Forms.Label
    Friend WithEvents cboAlertSound As System.Windows.Forms.ComboBox
    Friend WithEvents chkDisableAllAlert As System.Windows.Forms.CheckBox
    Friend WithEvents cmbPriceCond As System.Windows.Forms.ComboBox
    Friend WithEvents cmbVolCond As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCond As System.Windows.Forms.ComboBox
    Friend WithEvents cfgMarketAlert As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblScrip As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents xtbQuantity As xtb.xtb
    Friend WithEvents chkPopup As System.Windows.Forms.CheckBox
    Friend WithEvents chkBeep As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlyOnce As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrder As System.Windows.Forms.CheckBox
    Friend WithEvents pnlDisable As System.Windows.Forms.Panel
    Friend WithEvents pnlAlert As System.Windows.Forms.Panel
    Friend WithEvents lblAlertNo As System.Windows.Forms.Label
    Friend WithEvents btnSelScrip As System.Windows.Forms.Button
End Class
