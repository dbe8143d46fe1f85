<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFundPayin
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
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.xtbClientCode = New xtb.xtb(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.xtbClientName = New xtb.xtb(Me.components)
        Me.lblMICR = New System.Windows.Forms.Label
        Me.xtbMICR = New xtb.xtb(Me.components)
        Me.lblBank = New System.Windows.Forms.Label
        Me.xtbBank = New xtb.xtb(Me.components)
        Me.lblAcctNo = New System.Windows.Forms.Label
        Me.xtbAccountNo = New xtb.xtb(Me.components)
        Me.lblAmount = New System.Windows.Forms.Label
        Me.xtbAmount = New xtb.xtb(Me.components)
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnFundTrnsfr = New System.Windows.Forms.Button
        Me.lblSegment = New System.Windows.Forms.Label
        Me.cboSegment = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'lblClientCode
        '
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.Location = New System.Drawing.Point(10, 15)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(61, 13)
        Me.lblClientCode.TabIndex = 0
        Me.lblClientCode.Text = "Client Code"
        '
        'xtbClientCode
        '
        Me.xtbClientCode.Alignment = CType(0, Short)
        Me.xtbClientCode.AllowDefaultDate = True
        Me.xtbClientCode.AllowNegative = False
        Me.xtbClientCode.AllowSpaces = True
        Me.xtbClientCode.AllowSplChars = False
        Me.xtbClientCode.Appearance = 0
        Me.xtbClientCode.AssocCtl = ""
        Me.xtbClientCode.AutoCorrectDates = True
        Me.xtbClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbClientCode.BorderStyle1 = CType(1, Short)
        Me.xtbClientCode.CaseType = xtb.xtb.eCaseType.UpperCase
        Me.xtbClientCode.DataType = xtb.xtb.eDataType.DTString
        Me.xtbClientCode.DateMask = "dd/mm/yyyy"
        Me.xtbClientCode.DecimalPlaces = CType(2, Short)
        Me.xtbClientCode.DefaultText = ""
        Me.xtbClientCode.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbClientCode.Editable = False
        Me.xtbClientCode.FieldName = ""
        Me.xtbClientCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.InlineLabel = ""
        Me.xtbClientCode.Location = New System.Drawing.Point(88, 12)
        Me.xtbClientCode.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbClientCode.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientCode.MaintainState = True
        Me.xtbClientCode.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbClientCode.Name = "xtbClientCode"
        Me.xtbClientCode.Persist = False
        Me.xtbClientCode.RangeMax = 0
        Me.xtbClientCode.RangeMin = 0
        Me.xtbClientCode.Required = False
        Me.xtbClientCode.SaveData = True
        Me.xtbClientCode.Size = New System.Drawing.Size(74, 20)
        Me.xtbClientCode.TabIndex = 1
        Me.xtbClientCode.TabOnReturnKey = True
        Me.xtbClientCode.TabStop = False
        Me.xtbClientCode.ValidData = True
        Me.xtbClientCode.ValidKeys = ""
        Me.xtbClientCode.ValidKeysData = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 254)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Client Name"
        '
        'xtbClientName
        '
        Me.xtbClientName.Alignment = CType(0, Short)
        Me.xtbClientName.AllowDefaultDate = True
        Me.xtbClientName.AllowNegative = False
        Me.xtbClientName.AllowSpaces = True
        Me.xtbClientName.AllowSplChars = False
        Me.xtbClientName.Appearance = 0
        Me.xtbClientName.AssocCtl = ""
        Me.xtbClientName.AutoCorrectDates = True
        Me.xtbClientName.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbClientName.BorderStyle1 = CType(1, Short)
        Me.xtbClientName.CaseType = xtb.xtb.eCaseType.ProperCase
        Me.xtbClientName.DataType = xtb.xtb.eDataType.DTString
        Me.xtbClientName.DateMask = "dd/mm/yyyy"
        Me.xtbClientName.DecimalPlaces = CType(2, Short)
        Me.xtbClientName.DefaultText = ""
        Me.xtbClientName.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbClientName.Editable = False
        Me.xtbClientName.FieldName = ""
        Me.xtbClientName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientName.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientName.InlineLabel = ""
        Me.xtbClientName.Location = New System.Drawing.Point(91, 251)
        Me.xtbClientName.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbClientName.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientName.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbClientName.MaintainState = True
        Me.xtbClientName.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbClientName.Name = "xtbClientName"
        Me.xtbClientName.Persist = False
        Me.xtbClientName.RangeMax = 0
        Me.xtbClientName.RangeMin = 0
        Me.xtbClientName.Required = False
        Me.xtbClientName.SaveData = True
        Me.xtbClientName.Size = New System.Drawing.Size(192, 20)
        Me.xtbClientName.TabIndex = 3
        Me.xtbClientName.TabOnReturnKey = True
        Me.xtbClientName.TabStop = False
        Me.xtbClientName.ValidData = True
        Me.xtbClientName.ValidKeys = ""
        Me.xtbClientName.ValidKeysData = Nothing
        '
        'lblMICR
        '
        Me.lblMICR.AutoSize = True
        Me.lblMICR.Location = New System.Drawing.Point(13, 280)
        Me.lblMICR.Name = "lblMICR"
        Me.lblMICR.Size = New System.Drawing.Size(34, 13)
        Me.lblMICR.TabIndex = 4
        Me.lblMICR.Text = "MICR"
        '
        'xtbMICR
        '
        Me.xtbMICR.Alignment = CType(0, Short)
        Me.xtbMICR.AllowDefaultDate = True
        Me.xtbMICR.AllowNegative = False
        Me.xtbMICR.AllowSpaces = True
        Me.xtbMICR.AllowSplChars = False
        Me.xtbMICR.Appearance = 0
        Me.xtbMICR.AssocCtl = ""
        Me.xtbMICR.AutoCorrectDates = True
        Me.xtbMICR.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMICR.BorderStyle1 = CType(1, Short)
        Me.xtbMICR.CaseType = xtb.xtb.eCaseType.ProperCase
        Me.xtbMICR.DataType = xtb.xtb.eDataType.DTString
        Me.xtbMICR.DateMask = "dd/mm/yyyy"
        Me.xtbMICR.DecimalPlaces = CType(2, Short)
        Me.xtbMICR.DefaultText = ""
        Me.xtbMICR.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMICR.Editable = False
        Me.xtbMICR.FieldName = ""
        Me.xtbMICR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMICR.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMICR.InlineLabel = ""
        Me.xtbMICR.Location = New System.Drawing.Point(91, 277)
        Me.xtbMICR.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMICR.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMICR.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMICR.MaintainState = True
        Me.xtbMICR.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMICR.Name = "xtbMICR"
        Me.xtbMICR.Persist = False
        Me.xtbMICR.RangeMax = 0
        Me.xtbMICR.RangeMin = 0
        Me.xtbMICR.Required = False
        Me.xtbMICR.SaveData = True
        Me.xtbMICR.Size = New System.Drawing.Size(113, 20)
        Me.xtbMICR.TabIndex = 5
        Me.xtbMICR.TabOnReturnKey = True
        Me.xtbMICR.TabStop = False
        Me.xtbMICR.ValidData = True
        Me.xtbMICR.ValidKeys = ""
        Me.xtbMICR.ValidKeysData = Nothing
        '
        'lblBank
        '
        Me.lblBank.AutoSize = True
        Me.lblBank.Location = New System.Drawing.Point(10, 68)
        Me.lblBank.Name = "lblBank"
        Me.lblBank.Size = New System.Drawing.Size(32, 13)
        Me.lblBank.TabIndex = 4
        Me.lblBank.Text = "Bank"
        '
        'xtbBank
        '
        Me.xtbBank.Alignment = CType(0, Short)
        Me.xtbBank.AllowDefaultDate = True
        Me.xtbBank.AllowNegative = False
        Me.xtbBank.AllowSpaces = True
        Me.xtbBank.AllowSplChars = False
        Me.xtbBank.Appearance = 0
        Me.xtbBank.AssocCtl = ""
        Me.xtbBank.AutoCorrectDates = True
        Me.xtbBank.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBank.BorderStyle1 = CType(1, Short)
        Me.xtbBank.CaseType = xtb.xtb.eCaseType.ProperCase
        Me.xtbBank.DataType = xtb.xtb.eDataType.DTString
        Me.xtbBank.DateMask = "dd/mm/yyyy"
        Me.xtbBank.DecimalPlaces = CType(2, Short)
        Me.xtbBank.DefaultText = ""
        Me.xtbBank.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBank.Editable = False
        Me.xtbBank.FieldName = ""
        Me.xtbBank.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBank.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBank.InlineLabel = ""
        Me.xtbBank.Location = New System.Drawing.Point(88, 65)
        Me.xtbBank.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBank.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBank.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBank.MaintainState = True
        Me.xtbBank.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBank.Name = "xtbBank"
        Me.xtbBank.Persist = False
        Me.xtbBank.RangeMax = 0
        Me.xtbBank.RangeMin = 0
        Me.xtbBank.Required = False
        Me.xtbBank.SaveData = True
        Me.xtbBank.Size = New System.Drawing.Size(192, 20)
        Me.xtbBank.TabIndex = 5
        Me.xtbBank.TabOnReturnKey = True
        Me.xtbBank.TabStop = False
        Me.xtbBank.ValidData = True
        Me.xtbBank.ValidKeys = ""
        Me.xtbBank.ValidKeysData = Nothing
        '
        'lblAcctNo
        '
        Me.lblAcctNo.AutoSize = True
        Me.lblAcctNo.Location = New System.Drawing.Point(10, 94)
        Me.lblAcctNo.Name = "lblAcctNo"
        Me.lblAcctNo.Size = New System.Drawing.Size(64, 13)
        Me.lblAcctNo.TabIndex = 6
        Me.lblAcctNo.Text = "Account No"
        '
        'xtbAccountNo
        '
        Me.xtbAccountNo.Alignment = CType(0, Short)
        Me.xtbAccountNo.AllowDefaultDate = True
        Me.xtbAccountNo.AllowNegative = False
        Me.xtbAccountNo.AllowSpaces = True
        Me.xtbAccountNo.AllowSplChars = False
        Me.xtbAccountNo.Appearance = 0
        Me.xtbAccountNo.AssocCtl = ""
        Me.xtbAccountNo.AutoCorrectDates = True
        Me.xtbAccountNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAccountNo.BorderStyle1 = CType(1, Short)
        Me.xtbAccountNo.CaseType = xtb.xtb.eCaseType.ProperCase
        Me.xtbAccountNo.DataType = xtb.xtb.eDataType.DTString
        Me.xtbAccountNo.DateMask = "dd/mm/yyyy"
        Me.xtbAccountNo.DecimalPlaces = CType(2, Short)
        Me.xtbAccountNo.DefaultText = ""
        Me.xtbAccountNo.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAccountNo.Editable = False
        Me.xtbAccountNo.FieldName = ""
        Me.xtbAccountNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAccountNo.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAccountNo.InlineLabel = ""
        Me.xtbAccountNo.Location = New System.Drawing.Point(88, 91)
        Me.xtbAccountNo.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAccountNo.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAccountNo.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAccountNo.MaintainState = True
        Me.xtbAccountNo.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAccountNo.Name = "xtbAccountNo"
        Me.xtbAccountNo.Persist = False
        Me.xtbAccountNo.RangeMax = 0
        Me.xtbAccountNo.RangeMin = 0
        Me.xtbAccountNo.Required = False
        Me.xtbAccountNo.SaveData = True
        Me.xtbAccountNo.Size = New System.Drawing.Size(113, 20)
        Me.xtbAccountNo.TabIndex = 7
        Me.xtbAccountNo.TabOnReturnKey = True
        Me.xtbAccountNo.TabStop = False
        Me.xtbAccountNo.ValidData = True
        Me.xtbAccountNo.ValidKeys = ""
        Me.xtbAccountNo.ValidKeysData = Nothing
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.Location = New System.Drawing.Point(10, 120)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(43, 13)
        Me.lblAmount.TabIndex = 8
        Me.lblAmount.Text = "Amount"
        '
        'xtbAmount
        '
        Me.xtbAmount.Alignment = CType(0, Short)
        Me.xtbAmount.AllowDefaultDate = True
        Me.xtbAmount.AllowNegative = False
        Me.xtbAmount.AllowSpaces = False
        Me.xtbAmount.AllowSplChars = False
        Me.xtbAmount.Appearance = 0
        Me.xtbAmount.AssocCtl = ""
        Me.xtbAmount.AutoCorrectDates = True
        Me.xtbAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAmount.BorderStyle1 = CType(1, Short)
        Me.xtbAmount.CaseType = xtb.xtb.eCaseType.ProperCase
        Me.xtbAmount.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbAmount.DateMask = "dd/mm/yyyy"
        Me.xtbAmount.DecimalPlaces = CType(2, Short)
        Me.xtbAmount.DefaultText = ""
        Me.xtbAmount.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAmount.Editable = True
        Me.xtbAmount.FieldName = ""
        Me.xtbAmount.ForeColor = System.Drawing.Color.Black
        Me.xtbAmount.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAmount.InlineLabel = ""
        Me.xtbAmount.Location = New System.Drawing.Point(88, 117)
        Me.xtbAmount.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAmount.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAmount.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAmount.MaintainState = True
        Me.xtbAmount.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAmount.Name = "xtbAmount"
        Me.xtbAmount.Persist = False
        Me.xtbAmount.RangeMax = 0
        Me.xtbAmount.RangeMin = 0
        Me.xtbAmount.Required = True
        Me.xtbAmount.SaveData = True
        Me.xtbAmount.Size = New System.Drawing.Size(74, 20)
        Me.xtbAmount.TabIndex = 9
        Me.xtbAmount.TabOnReturnKey = True
        Me.xtbAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAmount.ValidData = False
        Me.xtbAmount.ValidKeys = ""
        Me.xtbAmount.ValidKeysData = Nothing
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(205, 149)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnFundTrnsfr
        '
        Me.btnFundTrnsfr.Enabled = False
        Me.btnFundTrnsfr.Location = New System.Drawing.Point(118, 149)
        Me.btnFundTrnsfr.Name = "btnFundTrnsfr"
        Me.btnFundTrnsfr.Size = New System.Drawing.Size(88, 23)
        Me.btnFundTrnsfr.TabIndex = 10
        Me.btnFundTrnsfr.Text = "Transfer funds"
        Me.btnFundTrnsfr.UseVisualStyleBackColor = False
        '
        'lblSegment
        '
        Me.lblSegment.AutoSize = True
        Me.lblSegment.Location = New System.Drawing.Point(10, 41)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(49, 13)
        Me.lblSegment.TabIndex = 2
        Me.lblSegment.Text = "Segment"
        '
        'cboSegment
        '
        Me.cboSegment.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cboSegment.FormattingEnabled = True
        Me.cboSegment.Location = New System.Drawing.Point(88, 38)
        Me.cboSegment.Name = "cboSegment"
        Me.cboSegment.Size = New System.Drawing.Size(121, 21)
        Me.cboSegment.TabIndex = 3
        '
        'frmFundPayin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(282, 181)
        Me.Controls.Add(Me.cboSegment)
        Me.Controls.Add(Me.btnFundTrnsfr)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.xtbAccountNo)
        Me.Controls.Add(Me.lblAcctNo)
        Me.Controls.Add(Me.xtbMICR)
        Me.Controls.Add(Me.xtbBank)
        Me.Controls.Add(Me.lblMICR)
        Me.Controls.Add(Me.lblBank)
        Me.Controls.Add(Me.xtbClientName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.xtbAmount)
        Me.Controls.Add(Me.lblSegment)
        Me.Controls.Add(Me.lblAmount)
        Me.Controls.Add(Me.xtbClientCode)
        Me.Controls.Add(Me.lblClientCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(298, 215)
        Me.Name = "frmFundPayin"
        Me.Text = "Fund Payin"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents xtbClientCode As xtb.xtb
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents xtbClientName As xtb.xtb
    Friend WithEvents lblMICR As System.Windows.Forms.Label
    Friend WithEvents xtbMICR As xtb.xtb
    Friend WithEvents lblBank As System.Windows.Forms.Label
    Friend WithEvents xtbBank As xtb.xtb
    Friend WithEvents lblAcctNo As System.Windows.Forms.Label
    Friend WithEvents xtbAccountNo As xtb.xtb
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents xtbAmount As xtb.xtb
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnFundTrnsfr As System.Windows.Forms.Button
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Friend WithEvents cboSegment As System.Windows.Forms.ComboBox
End Class
