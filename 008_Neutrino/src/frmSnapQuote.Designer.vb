<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSnapQuote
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
        Me.lblHandle = New System.Windows.Forms.Label
        Me.pnlCash = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.xtbLastRate = New xtb.xtb(Me.components)
        Me.xtbBestOffRate = New xtb.xtb(Me.components)
        Me.xtbBestOffQty = New xtb.xtb(Me.components)
        Me.lblLastRate = New System.Windows.Forms.Label
        Me.xtbBestBidRate = New xtb.xtb(Me.components)
        Me.lblBestOffRate = New System.Windows.Forms.Label
        Me.xtbBestBidQty = New xtb.xtb(Me.components)
        Me.lblBestBidRate = New System.Windows.Forms.Label
        Me.lblBestOffQty = New System.Windows.Forms.Label
        Me.lblScrip = New System.Windows.Forms.Label
        Me.lblBestBidQty = New System.Windows.Forms.Label
        Me.lblSeries = New System.Windows.Forms.Label
        Me.lblExch = New System.Windows.Forms.Label
        Me.cmbScrip = New System.Windows.Forms.ComboBox
        Me.cmbSeries = New System.Windows.Forms.ComboBox
        Me.cmbExch = New System.Windows.Forms.ComboBox
        Me.pnlFNO = New System.Windows.Forms.Panel
        Me.xtbLastRate1 = New xtb.xtb(Me.components)
        Me.xtbBestOffRate1 = New xtb.xtb(Me.components)
        Me.xtbBestOffQty1 = New xtb.xtb(Me.components)
        Me.lblLastRate1 = New System.Windows.Forms.Label
        Me.xtbBestBidRate1 = New xtb.xtb(Me.components)
        Me.lblBestOffRate1 = New System.Windows.Forms.Label
        Me.xtbBestBidQty1 = New xtb.xtb(Me.components)
        Me.lblBestBidRate1 = New System.Windows.Forms.Label
        Me.lblBestOffQty1 = New System.Windows.Forms.Label
        Me.lblInstType = New System.Windows.Forms.Label
        Me.lblBestBidQty1 = New System.Windows.Forms.Label
        Me.lblStrikePrice = New System.Windows.Forms.Label
        Me.lblExpiry = New System.Windows.Forms.Label
        Me.lblUnderlying = New System.Windows.Forms.Label
        Me.cmbInstType = New System.Windows.Forms.ComboBox
        Me.cmbStrikePrice = New System.Windows.Forms.ComboBox
        Me.cmbExpiry = New System.Windows.Forms.ComboBox
        Me.cmbUnderlying = New System.Windows.Forms.ComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlCash.SuspendLayout()
        Me.pnlFNO.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHandle
        '
        Me.lblHandle.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblHandle.Location = New System.Drawing.Point(1, 1)
        Me.lblHandle.Name = "lblHandle"
        Me.lblHandle.Size = New System.Drawing.Size(9, 44)
        Me.lblHandle.TabIndex = 1
        '
        'pnlCash
        '
        Me.pnlCash.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCash.Controls.Add(Me.btnClose)
        Me.pnlCash.Controls.Add(Me.xtbLastRate)
        Me.pnlCash.Controls.Add(Me.xtbBestOffRate)
        Me.pnlCash.Controls.Add(Me.xtbBestOffQty)
        Me.pnlCash.Controls.Add(Me.lblLastRate)
        Me.pnlCash.Controls.Add(Me.xtbBestBidRate)
        Me.pnlCash.Controls.Add(Me.lblBestOffRate)
        Me.pnlCash.Controls.Add(Me.xtbBestBidQty)
        Me.pnlCash.Controls.Add(Me.lblBestBidRate)
        Me.pnlCash.Controls.Add(Me.lblBestOffQty)
        Me.pnlCash.Controls.Add(Me.lblScrip)
        Me.pnlCash.Controls.Add(Me.lblBestBidQty)
        Me.pnlCash.Controls.Add(Me.lblSeries)
        Me.pnlCash.Controls.Add(Me.lblExch)
        Me.pnlCash.Controls.Add(Me.cmbScrip)
        Me.pnlCash.Controls.Add(Me.cmbSeries)
        Me.pnlCash.Controls.Add(Me.cmbExch)
        Me.pnlCash.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCash.Location = New System.Drawing.Point(0, 0)
        Me.pnlCash.Name = "pnlCash"
        Me.pnlCash.Size = New System.Drawing.Size(741, 46)
        Me.pnlCash.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(744, 48)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        Me.btnClose.Visible = False
        '
        'xtbLastRate
        '
        Me.xtbLastRate.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbLastRate.AllowNegative = False
        Me.xtbLastRate.AllowSpaces = False
        Me.xtbLastRate.AllowSplChars = False
        Me.xtbLastRate.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbLastRate.AssocCtl = ""
        Me.xtbLastRate.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLastRate.BorderStyle1 = 1
        Me.xtbLastRate.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbLastRate.DataType = xtb.xtb.eDataType.Money
        Me.xtbLastRate.DateMask = "dd/mm/yyyy"
        Me.xtbLastRate.DecimalPlaces = CType(2, Short)
        Me.xtbLastRate.DefaultText = ""
        Me.xtbLastRate.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLastRate.Editable = False
        Me.xtbLastRate.FieldName = ""
        Me.xtbLastRate.ForeColor = System.Drawing.Color.Black
        Me.xtbLastRate.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLastRate.InlineLabel = ""
        Me.xtbLastRate.Location = New System.Drawing.Point(531, 19)
        Me.xtbLastRate.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLastRate.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLastRate.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLastRate.MaintainState = True
        Me.xtbLastRate.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLastRate.Name = "xtbLastRate"
        Me.xtbLastRate.Persist = False
        Me.xtbLastRate.RangeMax = 0
        Me.xtbLastRate.RangeMin = 0
        Me.xtbLastRate.Required = False
        Me.xtbLastRate.SaveData = True
        Me.xtbLastRate.Size = New System.Drawing.Size(77, 21)
        Me.xtbLastRate.TabIndex = 15
        Me.xtbLastRate.TabOnReturnKey = True
        Me.xtbLastRate.TabStop = False
        Me.xtbLastRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbLastRate.ValidData = True
        Me.xtbLastRate.ValidKeys = ""
        Me.xtbLastRate.ValidKeysData = Nothing
        '
        'xtbBestOffRate
        '
        Me.xtbBestOffRate.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbBestOffRate.AllowNegative = False
        Me.xtbBestOffRate.AllowSpaces = False
        Me.xtbBestOffRate.AllowSplChars = False
        Me.xtbBestOffRate.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbBestOffRate.AssocCtl = ""
        Me.xtbBestOffRate.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestOffRate.BorderStyle1 = 1
        Me.xtbBestOffRate.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbBestOffRate.DataType = xtb.xtb.eDataType.Money
        Me.xtbBestOffRate.DateMask = "dd/mm/yyyy"
        Me.xtbBestOffRate.DecimalPlaces = CType(2, Short)
        Me.xtbBestOffRate.DefaultText = ""
        Me.xtbBestOffRate.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBestOffRate.Editable = False
        Me.xtbBestOffRate.FieldName = ""
        Me.xtbBestOffRate.ForeColor = System.Drawing.Color.Gray
        Me.xtbBestOffRate.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffRate.InlineLabel = ""
        Me.xtbBestOffRate.Location = New System.Drawing.Point(448, 19)
        Me.xtbBestOffRate.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestOffRate.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffRate.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffRate.MaintainState = True
        Me.xtbBestOffRate.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBestOffRate.Name = "xtbBestOffRate"
        Me.xtbBestOffRate.Persist = False
        Me.xtbBestOffRate.RangeMax = 0
        Me.xtbBestOffRate.RangeMin = 0
        Me.xtbBestOffRate.Required = False
        Me.xtbBestOffRate.SaveData = True
        Me.xtbBestOffRate.Size = New System.Drawing.Size(77, 21)
        Me.xtbBestOffRate.TabIndex = 13
        Me.xtbBestOffRate.TabOnReturnKey = True
        Me.xtbBestOffRate.TabStop = False
        Me.xtbBestOffRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBestOffRate.ValidData = True
        Me.xtbBestOffRate.ValidKeys = ""
        Me.xtbBestOffRate.ValidKeysData = Nothing
        '
        'xtbBestOffQty
        '
        Me.xtbBestOffQty.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbBestOffQty.AllowNegative = False
        Me.xtbBestOffQty.AllowSpaces = False
        Me.xtbBestOffQty.AllowSplChars = False
        Me.xtbBestOffQty.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbBestOffQty.AssocCtl = ""
        Me.xtbBestOffQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestOffQty.BorderStyle1 = 1
        Me.xtbBestOffQty.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbBestOffQty.DataType = xtb.xtb.eDataType.Money
        Me.xtbBestOffQty.DateMask = "dd/mm/yyyy"
        Me.xtbBestOffQty.DecimalPlaces = CType(2, Short)
        Me.xtbBestOffQty.DefaultText = ""
        Me.xtbBestOffQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBestOffQty.Editable = False
        Me.xtbBestOffQty.FieldName = ""
        Me.xtbBestOffQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbBestOffQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffQty.InlineLabel = ""
        Me.xtbBestOffQty.Location = New System.Drawing.Point(386, 19)
        Me.xtbBestOffQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestOffQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffQty.MaintainState = True
        Me.xtbBestOffQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBestOffQty.Name = "xtbBestOffQty"
        Me.xtbBestOffQty.Persist = False
        Me.xtbBestOffQty.RangeMax = 0
        Me.xtbBestOffQty.RangeMin = 0
        Me.xtbBestOffQty.Required = False
        Me.xtbBestOffQty.SaveData = True
        Me.xtbBestOffQty.Size = New System.Drawing.Size(56, 21)
        Me.xtbBestOffQty.TabIndex = 11
        Me.xtbBestOffQty.TabOnReturnKey = True
        Me.xtbBestOffQty.TabStop = False
        Me.xtbBestOffQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBestOffQty.ValidData = True
        Me.xtbBestOffQty.ValidKeys = ""
        Me.xtbBestOffQty.ValidKeysData = Nothing
        '
        'lblLastRate
        '
        Me.lblLastRate.AutoSize = True
        Me.lblLastRate.Location = New System.Drawing.Point(559, 3)
        Me.lblLastRate.Name = "lblLastRate"
        Me.lblLastRate.Size = New System.Drawing.Size(53, 13)
        Me.lblLastRate.TabIndex = 14
        Me.lblLastRate.Text = "Last Rate"
        Me.lblLastRate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'xtbBestBidRate
        '
        Me.xtbBestBidRate.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbBestBidRate.AllowNegative = False
        Me.xtbBestBidRate.AllowSpaces = False
        Me.xtbBestBidRate.AllowSplChars = False
        Me.xtbBestBidRate.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbBestBidRate.AssocCtl = ""
        Me.xtbBestBidRate.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestBidRate.BorderStyle1 = 1
        Me.xtbBestBidRate.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbBestBidRate.DataType = xtb.xtb.eDataType.Money
        Me.xtbBestBidRate.DateMask = "dd/mm/yyyy"
        Me.xtbBestBidRate.DecimalPlaces = CType(2, Short)
        Me.xtbBestBidRate.DefaultText = ""
        Me.xtbBestBidRate.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBestBidRate.Editable = False
        Me.xtbBestBidRate.FieldName = ""
        Me.xtbBestBidRate.ForeColor = System.Drawing.Color.Gray
        Me.xtbBestBidRate.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidRate.InlineLabel = ""
        Me.xtbBestBidRate.Location = New System.Drawing.Point(301, 19)
        Me.xtbBestBidRate.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestBidRate.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidRate.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidRate.MaintainState = True
        Me.xtbBestBidRate.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBestBidRate.Name = "xtbBestBidRate"
        Me.xtbBestBidRate.Persist = False
        Me.xtbBestBidRate.RangeMax = 0
        Me.xtbBestBidRate.RangeMin = 0
        Me.xtbBestBidRate.Required = False
        Me.xtbBestBidRate.SaveData = True
        Me.xtbBestBidRate.Size = New System.Drawing.Size(77, 21)
        Me.xtbBestBidRate.TabIndex = 9
        Me.xtbBestBidRate.TabOnReturnKey = True
        Me.xtbBestBidRate.TabStop = False
        Me.xtbBestBidRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBestBidRate.ValidData = True
        Me.xtbBestBidRate.ValidKeys = ""
        Me.xtbBestBidRate.ValidKeysData = Nothing
        '
        'lblBestOffRate
        '
        Me.lblBestOffRate.AutoSize = True
        Me.lblBestOffRate.Location = New System.Drawing.Point(449, 3)
        Me.lblBestOffRate.Name = "lblBestOffRate"
        Me.lblBestOffRate.Size = New System.Drawing.Size(80, 13)
        Me.lblBestOffRate.TabIndex = 12
        Me.lblBestOffRate.Text = "BestOffer Rate"
        Me.lblBestOffRate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'xtbBestBidQty
        '
        Me.xtbBestBidQty.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbBestBidQty.AllowNegative = False
        Me.xtbBestBidQty.AllowSpaces = False
        Me.xtbBestBidQty.AllowSplChars = False
        Me.xtbBestBidQty.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbBestBidQty.AssocCtl = ""
        Me.xtbBestBidQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestBidQty.BorderStyle1 = 1
        Me.xtbBestBidQty.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbBestBidQty.DataType = xtb.xtb.eDataType.Money
        Me.xtbBestBidQty.DateMask = "dd/mm/yyyy"
        Me.xtbBestBidQty.DecimalPlaces = CType(2, Short)
        Me.xtbBestBidQty.DefaultText = ""
        Me.xtbBestBidQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBestBidQty.Editable = False
        Me.xtbBestBidQty.FieldName = ""
        Me.xtbBestBidQty.ForeColor = System.Drawing.Color.Gray
        Me.xtbBestBidQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidQty.InlineLabel = ""
        Me.xtbBestBidQty.Location = New System.Drawing.Point(239, 19)
        Me.xtbBestBidQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestBidQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidQty.MaintainState = True
        Me.xtbBestBidQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBestBidQty.Name = "xtbBestBidQty"
        Me.xtbBestBidQty.Persist = False
        Me.xtbBestBidQty.RangeMax = 0
        Me.xtbBestBidQty.RangeMin = 0
        Me.xtbBestBidQty.Required = False
        Me.xtbBestBidQty.SaveData = True
        Me.xtbBestBidQty.Size = New System.Drawing.Size(56, 21)
        Me.xtbBestBidQty.TabIndex = 7
        Me.xtbBestBidQty.TabOnReturnKey = True
        Me.xtbBestBidQty.TabStop = False
        Me.xtbBestBidQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBestBidQty.ValidData = True
        Me.xtbBestBidQty.ValidKeys = ""
        Me.xtbBestBidQty.ValidKeysData = Nothing
        '
        'lblBestBidRate
        '
        Me.lblBestBidRate.AutoSize = True
        Me.lblBestBidRate.Location = New System.Drawing.Point(314, 3)
        Me.lblBestBidRate.Name = "lblBestBidRate"
        Me.lblBestBidRate.Size = New System.Drawing.Size(68, 13)
        Me.lblBestBidRate.TabIndex = 8
        Me.lblBestBidRate.Text = "BestBid Rate"
        Me.lblBestBidRate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBestOffQty
        '
        Me.lblBestOffQty.AutoSize = True
        Me.lblBestOffQty.Location = New System.Drawing.Point(382, 3)
        Me.lblBestOffQty.Name = "lblBestOffQty"
        Me.lblBestOffQty.Size = New System.Drawing.Size(65, 13)
        Me.lblBestOffQty.TabIndex = 10
        Me.lblBestOffQty.Text = "BestOff Qty"
        Me.lblBestOffQty.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblScrip
        '
        Me.lblScrip.AutoSize = True
        Me.lblScrip.Location = New System.Drawing.Point(66, 3)
        Me.lblScrip.Name = "lblScrip"
        Me.lblScrip.Size = New System.Drawing.Size(94, 13)
        Me.lblScrip.TabIndex = 2
        Me.lblScrip.Text = "Scripcode/ Symbol"
        '
        'lblBestBidQty
        '
        Me.lblBestBidQty.AutoSize = True
        Me.lblBestBidQty.Location = New System.Drawing.Point(236, 3)
        Me.lblBestBidQty.Name = "lblBestBidQty"
        Me.lblBestBidQty.Size = New System.Drawing.Size(63, 13)
        Me.lblBestBidQty.TabIndex = 6
        Me.lblBestBidQty.Text = "BestBid Qty"
        Me.lblBestBidQty.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSeries
        '
        Me.lblSeries.AutoSize = True
        Me.lblSeries.Location = New System.Drawing.Point(169, 3)
        Me.lblSeries.Name = "lblSeries"
        Me.lblSeries.Size = New System.Drawing.Size(36, 13)
        Me.lblSeries.TabIndex = 4
        Me.lblSeries.Text = "Series"
        '
        'lblExch
        '
        Me.lblExch.AutoSize = True
        Me.lblExch.Location = New System.Drawing.Point(11, 3)
        Me.lblExch.Name = "lblExch"
        Me.lblExch.Size = New System.Drawing.Size(54, 13)
        Me.lblExch.TabIndex = 0
        Me.lblExch.Text = "Exchange"
        '
        'cmbScrip
        '
        Me.cmbScrip.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbScrip.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbScrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbScrip.FormattingEnabled = True
        Me.cmbScrip.Location = New System.Drawing.Point(69, 19)
        Me.cmbScrip.Name = "cmbScrip"
        Me.cmbScrip.Size = New System.Drawing.Size(97, 21)
        Me.cmbScrip.TabIndex = 3
        '
        'cmbSeries
        '
        Me.cmbSeries.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSeries.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSeries.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbSeries.FormattingEnabled = True
        Me.cmbSeries.Location = New System.Drawing.Point(172, 19)
        Me.cmbSeries.Name = "cmbSeries"
        Me.cmbSeries.Size = New System.Drawing.Size(49, 21)
        Me.cmbSeries.TabIndex = 5
        '
        'cmbExch
        '
        Me.cmbExch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbExch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbExch.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbExch.FormattingEnabled = True
        Me.cmbExch.Location = New System.Drawing.Point(14, 19)
        Me.cmbExch.Name = "cmbExch"
        Me.cmbExch.Size = New System.Drawing.Size(49, 21)
        Me.cmbExch.TabIndex = 1
        '
        'pnlFNO
        '
        Me.pnlFNO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFNO.Controls.Add(Me.xtbLastRate1)
        Me.pnlFNO.Controls.Add(Me.xtbBestOffRate1)
        Me.pnlFNO.Controls.Add(Me.xtbBestOffQty1)
        Me.pnlFNO.Controls.Add(Me.lblLastRate1)
        Me.pnlFNO.Controls.Add(Me.xtbBestBidRate1)
        Me.pnlFNO.Controls.Add(Me.lblBestOffRate1)
        Me.pnlFNO.Controls.Add(Me.xtbBestBidQty1)
        Me.pnlFNO.Controls.Add(Me.lblBestBidRate1)
        Me.pnlFNO.Controls.Add(Me.lblBestOffQty1)
        Me.pnlFNO.Controls.Add(Me.lblInstType)
        Me.pnlFNO.Controls.Add(Me.lblBestBidQty1)
        Me.pnlFNO.Controls.Add(Me.lblStrikePrice)
        Me.pnlFNO.Controls.Add(Me.lblExpiry)
        Me.pnlFNO.Controls.Add(Me.lblUnderlying)
        Me.pnlFNO.Controls.Add(Me.cmbInstType)
        Me.pnlFNO.Controls.Add(Me.cmbStrikePrice)
        Me.pnlFNO.Controls.Add(Me.cmbExpiry)
        Me.pnlFNO.Controls.Add(Me.cmbUnderlying)
        Me.pnlFNO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFNO.Location = New System.Drawing.Point(0, 0)
        Me.pnlFNO.Name = "pnlFNO"
        Me.pnlFNO.Size = New System.Drawing.Size(741, 46)
        Me.pnlFNO.TabIndex = 1
        '
        'xtbLastRate1
        '
        Me.xtbLastRate1.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbLastRate1.AllowNegative = False
        Me.xtbLastRate1.AllowSpaces = False
        Me.xtbLastRate1.AllowSplChars = False
        Me.xtbLastRate1.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbLastRate1.AssocCtl = ""
        Me.xtbLastRate1.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLastRate1.BorderStyle1 = 1
        Me.xtbLastRate1.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbLastRate1.DataType = xtb.xtb.eDataType.Money
        Me.xtbLastRate1.DateMask = "dd/mm/yyyy"
        Me.xtbLastRate1.DecimalPlaces = CType(2, Short)
        Me.xtbLastRate1.DefaultText = ""
        Me.xtbLastRate1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbLastRate1.Editable = False
        Me.xtbLastRate1.FieldName = ""
        Me.xtbLastRate1.ForeColor = System.Drawing.Color.Black
        Me.xtbLastRate1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLastRate1.InlineLabel = ""
        Me.xtbLastRate1.Location = New System.Drawing.Point(657, 19)
        Me.xtbLastRate1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbLastRate1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLastRate1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbLastRate1.MaintainState = True
        Me.xtbLastRate1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbLastRate1.Name = "xtbLastRate1"
        Me.xtbLastRate1.Persist = False
        Me.xtbLastRate1.RangeMax = 0
        Me.xtbLastRate1.RangeMin = 0
        Me.xtbLastRate1.Required = True
        Me.xtbLastRate1.SaveData = True
        Me.xtbLastRate1.Size = New System.Drawing.Size(77, 21)
        Me.xtbLastRate1.TabIndex = 17
        Me.xtbLastRate1.TabOnReturnKey = True
        Me.xtbLastRate1.TabStop = False
        Me.xtbLastRate1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbLastRate1.ValidData = False
        Me.xtbLastRate1.ValidKeys = ""
        Me.xtbLastRate1.ValidKeysData = Nothing
        '
        'xtbBestOffRate1
        '
        Me.xtbBestOffRate1.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbBestOffRate1.AllowNegative = False
        Me.xtbBestOffRate1.AllowSpaces = False
        Me.xtbBestOffRate1.AllowSplChars = False
        Me.xtbBestOffRate1.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbBestOffRate1.AssocCtl = ""
        Me.xtbBestOffRate1.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestOffRate1.BorderStyle1 = 1
        Me.xtbBestOffRate1.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbBestOffRate1.DataType = xtb.xtb.eDataType.Money
        Me.xtbBestOffRate1.DateMask = "dd/mm/yyyy"
        Me.xtbBestOffRate1.DecimalPlaces = CType(2, Short)
        Me.xtbBestOffRate1.DefaultText = ""
        Me.xtbBestOffRate1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBestOffRate1.Editable = False
        Me.xtbBestOffRate1.FieldName = ""
        Me.xtbBestOffRate1.ForeColor = System.Drawing.Color.Gray
        Me.xtbBestOffRate1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffRate1.InlineLabel = ""
        Me.xtbBestOffRate1.Location = New System.Drawing.Point(574, 19)
        Me.xtbBestOffRate1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestOffRate1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffRate1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffRate1.MaintainState = True
        Me.xtbBestOffRate1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBestOffRate1.Name = "xtbBestOffRate1"
        Me.xtbBestOffRate1.Persist = False
        Me.xtbBestOffRate1.RangeMax = 0
        Me.xtbBestOffRate1.RangeMin = 0
        Me.xtbBestOffRate1.Required = True
        Me.xtbBestOffRate1.SaveData = True
        Me.xtbBestOffRate1.Size = New System.Drawing.Size(77, 21)
        Me.xtbBestOffRate1.TabIndex = 15
        Me.xtbBestOffRate1.TabOnReturnKey = True
        Me.xtbBestOffRate1.TabStop = False
        Me.xtbBestOffRate1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBestOffRate1.ValidData = False
        Me.xtbBestOffRate1.ValidKeys = ""
        Me.xtbBestOffRate1.ValidKeysData = Nothing
        '
        'xtbBestOffQty1
        '
        Me.xtbBestOffQty1.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbBestOffQty1.AllowNegative = False
        Me.xtbBestOffQty1.AllowSpaces = False
        Me.xtbBestOffQty1.AllowSplChars = False
        Me.xtbBestOffQty1.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbBestOffQty1.AssocCtl = ""
        Me.xtbBestOffQty1.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestOffQty1.BorderStyle1 = 1
        Me.xtbBestOffQty1.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbBestOffQty1.DataType = xtb.xtb.eDataType.Money
        Me.xtbBestOffQty1.DateMask = "dd/mm/yyyy"
        Me.xtbBestOffQty1.DecimalPlaces = CType(2, Short)
        Me.xtbBestOffQty1.DefaultText = ""
        Me.xtbBestOffQty1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBestOffQty1.Editable = False
        Me.xtbBestOffQty1.FieldName = ""
        Me.xtbBestOffQty1.ForeColor = System.Drawing.Color.Gray
        Me.xtbBestOffQty1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffQty1.InlineLabel = ""
        Me.xtbBestOffQty1.Location = New System.Drawing.Point(512, 19)
        Me.xtbBestOffQty1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestOffQty1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffQty1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestOffQty1.MaintainState = True
        Me.xtbBestOffQty1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBestOffQty1.Name = "xtbBestOffQty1"
        Me.xtbBestOffQty1.Persist = False
        Me.xtbBestOffQty1.RangeMax = 0
        Me.xtbBestOffQty1.RangeMin = 0
        Me.xtbBestOffQty1.Required = True
        Me.xtbBestOffQty1.SaveData = True
        Me.xtbBestOffQty1.Size = New System.Drawing.Size(56, 21)
        Me.xtbBestOffQty1.TabIndex = 13
        Me.xtbBestOffQty1.TabOnReturnKey = True
        Me.xtbBestOffQty1.TabStop = False
        Me.xtbBestOffQty1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBestOffQty1.ValidData = False
        Me.xtbBestOffQty1.ValidKeys = ""
        Me.xtbBestOffQty1.ValidKeysData = Nothing
        '
        'lblLastRate1
        '
        Me.lblLastRate1.AutoSize = True
        Me.lblLastRate1.Location = New System.Drawing.Point(685, 3)
        Me.lblLastRate1.Name = "lblLastRate1"
        Me.lblLastRate1.Size = New System.Drawing.Size(53, 13)
        Me.lblLastRate1.TabIndex = 16
        Me.lblLastRate1.Text = "Last Rate"
        Me.lblLastRate1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'xtbBestBidRate1
        '
        Me.xtbBestBidRate1.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbBestBidRate1.AllowNegative = False
        Me.xtbBestBidRate1.AllowSpaces = False
        Me.xtbBestBidRate1.AllowSplChars = False
        Me.xtbBestBidRate1.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbBestBidRate1.AssocCtl = ""
        Me.xtbBestBidRate1.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestBidRate1.BorderStyle1 = 1
        Me.xtbBestBidRate1.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbBestBidRate1.DataType = xtb.xtb.eDataType.Money
        Me.xtbBestBidRate1.DateMask = "dd/mm/yyyy"
        Me.xtbBestBidRate1.DecimalPlaces = CType(2, Short)
        Me.xtbBestBidRate1.DefaultText = ""
        Me.xtbBestBidRate1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBestBidRate1.Editable = False
        Me.xtbBestBidRate1.FieldName = ""
        Me.xtbBestBidRate1.ForeColor = System.Drawing.Color.Gray
        Me.xtbBestBidRate1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidRate1.InlineLabel = ""
        Me.xtbBestBidRate1.Location = New System.Drawing.Point(427, 19)
        Me.xtbBestBidRate1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestBidRate1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidRate1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidRate1.MaintainState = True
        Me.xtbBestBidRate1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBestBidRate1.Name = "xtbBestBidRate1"
        Me.xtbBestBidRate1.Persist = False
        Me.xtbBestBidRate1.RangeMax = 0
        Me.xtbBestBidRate1.RangeMin = 0
        Me.xtbBestBidRate1.Required = True
        Me.xtbBestBidRate1.SaveData = True
        Me.xtbBestBidRate1.Size = New System.Drawing.Size(77, 21)
        Me.xtbBestBidRate1.TabIndex = 11
        Me.xtbBestBidRate1.TabOnReturnKey = True
        Me.xtbBestBidRate1.TabStop = False
        Me.xtbBestBidRate1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBestBidRate1.ValidData = False
        Me.xtbBestBidRate1.ValidKeys = ""
        Me.xtbBestBidRate1.ValidKeysData = Nothing
        '
        'lblBestOffRate1
        '
        Me.lblBestOffRate1.AutoSize = True
        Me.lblBestOffRate1.Location = New System.Drawing.Point(575, 3)
        Me.lblBestOffRate1.Name = "lblBestOffRate1"
        Me.lblBestOffRate1.Size = New System.Drawing.Size(80, 13)
        Me.lblBestOffRate1.TabIndex = 14
        Me.lblBestOffRate1.Text = "BestOffer Rate"
        Me.lblBestOffRate1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'xtbBestBidQty1
        '
        Me.xtbBestBidQty1.Alignment = xtb.xtb.eAlignment.Far
        Me.xtbBestBidQty1.AllowNegative = False
        Me.xtbBestBidQty1.AllowSpaces = False
        Me.xtbBestBidQty1.AllowSplChars = False
        Me.xtbBestBidQty1.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbBestBidQty1.AssocCtl = ""
        Me.xtbBestBidQty1.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestBidQty1.BorderStyle1 = 1
        Me.xtbBestBidQty1.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbBestBidQty1.DataType = xtb.xtb.eDataType.Money
        Me.xtbBestBidQty1.DateMask = "dd/mm/yyyy"
        Me.xtbBestBidQty1.DecimalPlaces = CType(2, Short)
        Me.xtbBestBidQty1.DefaultText = ""
        Me.xtbBestBidQty1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBestBidQty1.Editable = False
        Me.xtbBestBidQty1.FieldName = ""
        Me.xtbBestBidQty1.ForeColor = System.Drawing.Color.Gray
        Me.xtbBestBidQty1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidQty1.InlineLabel = ""
        Me.xtbBestBidQty1.Location = New System.Drawing.Point(365, 19)
        Me.xtbBestBidQty1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBestBidQty1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidQty1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBestBidQty1.MaintainState = True
        Me.xtbBestBidQty1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBestBidQty1.Name = "xtbBestBidQty1"
        Me.xtbBestBidQty1.Persist = False
        Me.xtbBestBidQty1.RangeMax = 0
        Me.xtbBestBidQty1.RangeMin = 0
        Me.xtbBestBidQty1.Required = True
        Me.xtbBestBidQty1.SaveData = True
        Me.xtbBestBidQty1.Size = New System.Drawing.Size(56, 21)
        Me.xtbBestBidQty1.TabIndex = 9
        Me.xtbBestBidQty1.TabOnReturnKey = True
        Me.xtbBestBidQty1.TabStop = False
        Me.xtbBestBidQty1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBestBidQty1.ValidData = False
        Me.xtbBestBidQty1.ValidKeys = ""
        Me.xtbBestBidQty1.ValidKeysData = Nothing
        '
        'lblBestBidRate1
        '
        Me.lblBestBidRate1.AutoSize = True
        Me.lblBestBidRate1.Location = New System.Drawing.Point(440, 3)
        Me.lblBestBidRate1.Name = "lblBestBidRate1"
        Me.lblBestBidRate1.Size = New System.Drawing.Size(68, 13)
        Me.lblBestBidRate1.TabIndex = 10
        Me.lblBestBidRate1.Text = "BestBid Rate"
        Me.lblBestBidRate1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBestOffQty1
        '
        Me.lblBestOffQty1.AutoSize = True
        Me.lblBestOffQty1.Location = New System.Drawing.Point(508, 3)
        Me.lblBestOffQty1.Name = "lblBestOffQty1"
        Me.lblBestOffQty1.Size = New System.Drawing.Size(65, 13)
        Me.lblBestOffQty1.TabIndex = 12
        Me.lblBestOffQty1.Text = "BestOff Qty"
        Me.lblBestOffQty1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInstType
        '
        Me.lblInstType.AutoSize = True
        Me.lblInstType.Location = New System.Drawing.Point(115, 3)
        Me.lblInstType.Name = "lblInstType"
        Me.lblInstType.Size = New System.Drawing.Size(50, 13)
        Me.lblInstType.TabIndex = 2
        Me.lblInstType.Text = "InstType"
        '
        'lblBestBidQty1
        '
        Me.lblBestBidQty1.AutoSize = True
        Me.lblBestBidQty1.Location = New System.Drawing.Point(362, 3)
        Me.lblBestBidQty1.Name = "lblBestBidQty1"
        Me.lblBestBidQty1.Size = New System.Drawing.Size(63, 13)
        Me.lblBestBidQty1.TabIndex = 8
        Me.lblBestBidQty1.Text = "BestBid Qty"
        Me.lblBestBidQty1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStrikePrice
        '
        Me.lblStrikePrice.AutoSize = True
        Me.lblStrikePrice.Location = New System.Drawing.Point(279, 3)
        Me.lblStrikePrice.Name = "lblStrikePrice"
        Me.lblStrikePrice.Size = New System.Drawing.Size(57, 13)
        Me.lblStrikePrice.TabIndex = 6
        Me.lblStrikePrice.Text = "StrikePrice"
        '
        'lblExpiry
        '
        Me.lblExpiry.AutoSize = True
        Me.lblExpiry.Location = New System.Drawing.Point(189, 3)
        Me.lblExpiry.Name = "lblExpiry"
        Me.lblExpiry.Size = New System.Drawing.Size(37, 13)
        Me.lblExpiry.TabIndex = 4
        Me.lblExpiry.Text = "Expiry"
        '
        'lblUnderlying
        '
        Me.lblUnderlying.AutoSize = True
        Me.lblUnderlying.Location = New System.Drawing.Point(11, 3)
        Me.lblUnderlying.Name = "lblUnderlying"
        Me.lblUnderlying.Size = New System.Drawing.Size(58, 13)
        Me.lblUnderlying.TabIndex = 0
        Me.lblUnderlying.Text = "Underlying"
        '
        'cmbInstType
        '
        Me.cmbInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbInstType.FormattingEnabled = True
        Me.cmbInstType.Location = New System.Drawing.Point(118, 19)
        Me.cmbInstType.Name = "cmbInstType"
        Me.cmbInstType.Size = New System.Drawing.Size(68, 21)
        Me.cmbInstType.TabIndex = 3
        '
        'cmbStrikePrice
        '
        Me.cmbStrikePrice.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbStrikePrice.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbStrikePrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbStrikePrice.FormattingEnabled = True
        Me.cmbStrikePrice.Location = New System.Drawing.Point(282, 19)
        Me.cmbStrikePrice.Name = "cmbStrikePrice"
        Me.cmbStrikePrice.Size = New System.Drawing.Size(77, 21)
        Me.cmbStrikePrice.TabIndex = 7
        '
        'cmbExpiry
        '
        Me.cmbExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbExpiry.FormattingEnabled = True
        Me.cmbExpiry.Location = New System.Drawing.Point(192, 19)
        Me.cmbExpiry.Name = "cmbExpiry"
        Me.cmbExpiry.Size = New System.Drawing.Size(84, 21)
        Me.cmbExpiry.TabIndex = 5
        '
        'cmbUnderlying
        '
        Me.cmbUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbUnderlying.FormattingEnabled = True
        Me.cmbUnderlying.Location = New System.Drawing.Point(14, 19)
        Me.cmbUnderlying.Name = "cmbUnderlying"
        Me.cmbUnderlying.Size = New System.Drawing.Size(98, 21)
        Me.cmbUnderlying.TabIndex = 1
        '
        'frmSnapQuote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(741, 46)
        Me.Controls.Add(Me.lblHandle)
        Me.Controls.Add(Me.pnlFNO)
        Me.Controls.Add(Me.pnlCash)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmSnapQuote"
        Me.Text = "frmSnapQuote"
        Me.pnlCash.ResumeLayout(False)
        Me.pnlCash.PerformLayout()
        Me.pnlFNO.ResumeLayout(False)
        Me.pnlFNO.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHandle As System.Windows.Forms.Label
    Friend WithEvents pnlCash As System.Windows.Forms.Panel
    Friend WithEvents xtbLastRate As xtb.xtb
    Friend WithEvents xtbBestOffRate As xtb.xtb
    Friend WithEvents xtbBestOffQty As xtb.xtb
    Friend WithEvents lblLastRate As System.Windows.Forms.Label
    Friend WithEvents xtbBestBidRate As xtb.xtb
    Friend WithEvents lblBestOffRate As System.Windows.Forms.Label
    Friend WithEvents xtbBestBidQty As xtb.xtb
    Friend WithEvents lblBestBidRate As System.Windows.Forms.Label
    Friend WithEvents lblBestOffQty As System.Windows.Forms.Label
    Friend WithEvents lblScrip As System.Windows.Forms.Label
    Friend WithEvents lblBestBidQty As System.Windows.Forms.Label
    Friend WithEvents lblSeries As System.Windows.Forms.Label
    Friend WithEvents lblExch As System.Windows.Forms.Label
    Friend WithEvents cmbScrip As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSeries As System.Windows.Forms.ComboBox
    Friend WithEvents cmbExch As System.Windows.Forms.ComboBox
    Friend WithEvents pnlFNO As System.Windows.Forms.Panel
    Friend WithEvents xtbLastRate1 As xtb.xtb
    Friend WithEvents xtbBestOffRate1 As xtb.xtb
    Friend WithEvents xtbBestOffQty1 As xtb.xtb
    Friend WithEvents lblLastRate1 As System.Windows.Forms.Label
    Friend WithEvents xtbBestBidRate1 As xtb.xtb
    Friend WithEvents lblBestOffRate1 As System.Windows.Forms.Label
    Friend WithEvents xtbBestBidQty1 As xtb.xtb
    Friend WithEvents lblBestBidRate1 As System.Windows.Forms.Label
    Friend WithEvents lblBestOffQty1 As System.Windows.Forms.Label
    Friend WithEvents lblInstType As System.Windows.Forms.Label
    Friend WithEvents lblBestBidQty1 As System.Windows.Forms.Label
    Friend WithEvents lblExpiry As System.Windows.Forms.Label
    Friend WithEvents lblUnderlying As System.Windows.Forms.Label
    Friend WithEvents cmbInstType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbExpiry As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUnderlying As System.Windows.Forms.ComboBox
    Friend WithEvents lblStrikePrice As System.Windows.Forms.Label
    Friend WithEvents cmbStrikePrice As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
