<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTickStrat
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblMaxQty = New System.Windows.Forms.Label()
        Me.xtbMaxLoss = New xtb.xtb(Me.components)
        Me.xtbMaxQty = New xtb.xtb(Me.components)
        Me.lblMaxLoss = New System.Windows.Forms.Label()
        Me.lblUpTicks4Long = New System.Windows.Forms.Label()
        Me.xtbUpTicks4Long = New xtb.xtb(Me.components)
        Me.lblUpTicks4SqOff = New System.Windows.Forms.Label()
        Me.xtbUpTicks4SqOff = New xtb.xtb(Me.components)
        Me.lblDnTicks4Short = New System.Windows.Forms.Label()
        Me.lblDnTicks4Sqoff = New System.Windows.Forms.Label()
        Me.xtbDnTicks4Short = New xtb.xtb(Me.components)
        Me.xtbDnTicks4SqOff = New xtb.xtb(Me.components)
        Me.optPartSqOff = New System.Windows.Forms.RadioButton()
        Me.optFullSqOff = New System.Windows.Forms.RadioButton()
        Me.txtCont = New System.Windows.Forms.TextBox()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.xtbQty = New xtb.xtb(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMaxQty
        '
        Me.lblMaxQty.AutoSize = True
        Me.lblMaxQty.Location = New System.Drawing.Point(0, 84)
        Me.lblMaxQty.Name = "lblMaxQty"
        Me.lblMaxQty.Size = New System.Drawing.Size(69, 13)
        Me.lblMaxQty.TabIndex = 4
        Me.lblMaxQty.Text = "Max Quantity"
        '
        'xtbMaxLoss
        '
        Me.xtbMaxLoss.Alignment = 0
        Me.xtbMaxLoss.AllowNegative = False
        Me.xtbMaxLoss.AllowSpaces = False
        Me.xtbMaxLoss.AllowSplChars = False
        Me.xtbMaxLoss.Appearance = 0
        Me.xtbMaxLoss.AssocCtl = ""
        Me.xtbMaxLoss.AutoCorrectDates = True
        Me.xtbMaxLoss.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxLoss.BorderStyle1 = xtb.xtb.eBorderStyle.SingleLine
        Me.xtbMaxLoss.CaseType = xtb.xtb.eCaseType.Original
        Me.xtbMaxLoss.DataType = xtb.xtb.eDataType.eCurrency
        Me.xtbMaxLoss.DateMask = "dd/mm/yyyy"
        Me.xtbMaxLoss.DecimalPlaces = CType(2, Short)
        Me.xtbMaxLoss.DefaultText = ""
        Me.xtbMaxLoss.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMaxLoss.Editable = True
        Me.xtbMaxLoss.FieldName = ""
        Me.xtbMaxLoss.ForeColor = System.Drawing.Color.Black
        Me.xtbMaxLoss.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxLoss.InlineLabel = ""
        Me.xtbMaxLoss.Location = New System.Drawing.Point(189, 81)
        Me.xtbMaxLoss.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMaxLoss.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxLoss.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxLoss.MaintainState = True
        Me.xtbMaxLoss.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxLoss.Name = "xtbMaxLoss"
        Me.xtbMaxLoss.Persist = False
        Me.xtbMaxLoss.RangeMax = 0.0R
        Me.xtbMaxLoss.RangeMin = 0.0R
        Me.xtbMaxLoss.Required = True
        Me.xtbMaxLoss.SaveData = True
        Me.xtbMaxLoss.Size = New System.Drawing.Size(71, 20)
        Me.xtbMaxLoss.TabIndex = 7
        Me.xtbMaxLoss.TabOnReturnKey = True
        Me.xtbMaxLoss.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbMaxLoss.ValidData = False
        Me.xtbMaxLoss.ValidKeys = ""
        Me.xtbMaxLoss.ValidKeysData = Nothing
        '
        'xtbMaxQty
        '
        Me.xtbMaxQty.Alignment = 0
        Me.xtbMaxQty.AllowNegative = False
        Me.xtbMaxQty.AllowSpaces = False
        Me.xtbMaxQty.AllowSplChars = False
        Me.xtbMaxQty.Appearance = 0
        Me.xtbMaxQty.AssocCtl = ""
        Me.xtbMaxQty.AutoCorrectDates = True
        Me.xtbMaxQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxQty.BorderStyle1 = xtb.xtb.eBorderStyle.SingleLine
        Me.xtbMaxQty.CaseType = xtb.xtb.eCaseType.Original
        Me.xtbMaxQty.DataType = xtb.xtb.eDataType.eNumeric
        Me.xtbMaxQty.DateMask = "dd/mm/yyyy"
        Me.xtbMaxQty.DecimalPlaces = CType(0, Short)
        Me.xtbMaxQty.DefaultText = ""
        Me.xtbMaxQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMaxQty.Editable = True
        Me.xtbMaxQty.FieldName = ""
        Me.xtbMaxQty.ForeColor = System.Drawing.Color.Black
        Me.xtbMaxQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.InlineLabel = ""
        Me.xtbMaxQty.Location = New System.Drawing.Point(70, 81)
        Me.xtbMaxQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMaxQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.MaintainState = True
        Me.xtbMaxQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxQty.Name = "xtbMaxQty"
        Me.xtbMaxQty.Persist = False
        Me.xtbMaxQty.RangeMax = 0.0R
        Me.xtbMaxQty.RangeMin = 0.0R
        Me.xtbMaxQty.Required = True
        Me.xtbMaxQty.SaveData = True
        Me.xtbMaxQty.Size = New System.Drawing.Size(49, 20)
        Me.xtbMaxQty.TabIndex = 5
        Me.xtbMaxQty.TabOnReturnKey = True
        Me.xtbMaxQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbMaxQty.ValidData = False
        Me.xtbMaxQty.ValidKeys = ""
        Me.xtbMaxQty.ValidKeysData = Nothing
        '
        'lblMaxLoss
        '
        Me.lblMaxLoss.AutoSize = True
        Me.lblMaxLoss.Location = New System.Drawing.Point(137, 84)
        Me.lblMaxLoss.Name = "lblMaxLoss"
        Me.lblMaxLoss.Size = New System.Drawing.Size(52, 13)
        Me.lblMaxLoss.TabIndex = 6
        Me.lblMaxLoss.Text = "Max Loss"
        '
        'lblUpTicks4Long
        '
        Me.lblUpTicks4Long.AutoSize = True
        Me.lblUpTicks4Long.Location = New System.Drawing.Point(0, 118)
        Me.lblUpTicks4Long.Name = "lblUpTicks4Long"
        Me.lblUpTicks4Long.Size = New System.Drawing.Size(163, 13)
        Me.lblUpTicks4Long.TabIndex = 8
        Me.lblUpTicks4Long.Text = "No of Up Ticks for Initiating Long"
        '
        'xtbUpTicks4Long
        '
        Me.xtbUpTicks4Long.Alignment = 0
        Me.xtbUpTicks4Long.AllowNegative = False
        Me.xtbUpTicks4Long.AllowSpaces = False
        Me.xtbUpTicks4Long.AllowSplChars = False
        Me.xtbUpTicks4Long.Appearance = 0
        Me.xtbUpTicks4Long.AssocCtl = ""
        Me.xtbUpTicks4Long.AutoCorrectDates = True
        Me.xtbUpTicks4Long.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbUpTicks4Long.BorderStyle1 = xtb.xtb.eBorderStyle.SingleLine
        Me.xtbUpTicks4Long.CaseType = xtb.xtb.eCaseType.Original
        Me.xtbUpTicks4Long.DataType = xtb.xtb.eDataType.eNumeric
        Me.xtbUpTicks4Long.DateMask = "dd/mm/yyyy"
        Me.xtbUpTicks4Long.DecimalPlaces = CType(0, Short)
        Me.xtbUpTicks4Long.DefaultText = ""
        Me.xtbUpTicks4Long.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbUpTicks4Long.Editable = True
        Me.xtbUpTicks4Long.FieldName = ""
        Me.xtbUpTicks4Long.ForeColor = System.Drawing.Color.Black
        Me.xtbUpTicks4Long.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpTicks4Long.InlineLabel = ""
        Me.xtbUpTicks4Long.Location = New System.Drawing.Point(211, 115)
        Me.xtbUpTicks4Long.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbUpTicks4Long.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpTicks4Long.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpTicks4Long.MaintainState = True
        Me.xtbUpTicks4Long.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbUpTicks4Long.Name = "xtbUpTicks4Long"
        Me.xtbUpTicks4Long.Persist = False
        Me.xtbUpTicks4Long.RangeMax = 0.0R
        Me.xtbUpTicks4Long.RangeMin = 0.0R
        Me.xtbUpTicks4Long.Required = True
        Me.xtbUpTicks4Long.SaveData = True
        Me.xtbUpTicks4Long.Size = New System.Drawing.Size(49, 20)
        Me.xtbUpTicks4Long.TabIndex = 9
        Me.xtbUpTicks4Long.TabOnReturnKey = True
        Me.xtbUpTicks4Long.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbUpTicks4Long.ValidData = False
        Me.xtbUpTicks4Long.ValidKeys = ""
        Me.xtbUpTicks4Long.ValidKeysData = Nothing
        '
        'lblUpTicks4SqOff
        '
        Me.lblUpTicks4SqOff.AutoSize = True
        Me.lblUpTicks4SqOff.Location = New System.Drawing.Point(0, 141)
        Me.lblUpTicks4SqOff.Name = "lblUpTicks4SqOff"
        Me.lblUpTicks4SqOff.Size = New System.Drawing.Size(184, 13)
        Me.lblUpTicks4SqOff.TabIndex = 10
        Me.lblUpTicks4SqOff.Text = "No of Up Ticks for Squaring Off Short"
        '
        'xtbUpTicks4SqOff
        '
        Me.xtbUpTicks4SqOff.Alignment = 0
        Me.xtbUpTicks4SqOff.AllowNegative = False
        Me.xtbUpTicks4SqOff.AllowSpaces = False
        Me.xtbUpTicks4SqOff.AllowSplChars = False
        Me.xtbUpTicks4SqOff.Appearance = 0
        Me.xtbUpTicks4SqOff.AssocCtl = ""
        Me.xtbUpTicks4SqOff.AutoCorrectDates = True
        Me.xtbUpTicks4SqOff.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbUpTicks4SqOff.BorderStyle1 = xtb.xtb.eBorderStyle.SingleLine
        Me.xtbUpTicks4SqOff.CaseType = xtb.xtb.eCaseType.Original
        Me.xtbUpTicks4SqOff.DataType = xtb.xtb.eDataType.eNumeric
        Me.xtbUpTicks4SqOff.DateMask = "dd/mm/yyyy"
        Me.xtbUpTicks4SqOff.DecimalPlaces = CType(0, Short)
        Me.xtbUpTicks4SqOff.DefaultText = ""
        Me.xtbUpTicks4SqOff.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbUpTicks4SqOff.Editable = True
        Me.xtbUpTicks4SqOff.FieldName = ""
        Me.xtbUpTicks4SqOff.ForeColor = System.Drawing.Color.Black
        Me.xtbUpTicks4SqOff.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpTicks4SqOff.InlineLabel = ""
        Me.xtbUpTicks4SqOff.Location = New System.Drawing.Point(211, 138)
        Me.xtbUpTicks4SqOff.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbUpTicks4SqOff.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpTicks4SqOff.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbUpTicks4SqOff.MaintainState = True
        Me.xtbUpTicks4SqOff.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbUpTicks4SqOff.Name = "xtbUpTicks4SqOff"
        Me.xtbUpTicks4SqOff.Persist = False
        Me.xtbUpTicks4SqOff.RangeMax = 0.0R
        Me.xtbUpTicks4SqOff.RangeMin = 0.0R
        Me.xtbUpTicks4SqOff.Required = True
        Me.xtbUpTicks4SqOff.SaveData = True
        Me.xtbUpTicks4SqOff.Size = New System.Drawing.Size(49, 20)
        Me.xtbUpTicks4SqOff.TabIndex = 11
        Me.xtbUpTicks4SqOff.TabOnReturnKey = True
        Me.xtbUpTicks4SqOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbUpTicks4SqOff.ValidData = False
        Me.xtbUpTicks4SqOff.ValidKeys = ""
        Me.xtbUpTicks4SqOff.ValidKeysData = Nothing
        '
        'lblDnTicks4Short
        '
        Me.lblDnTicks4Short.AutoSize = True
        Me.lblDnTicks4Short.Location = New System.Drawing.Point(0, 168)
        Me.lblDnTicks4Short.Name = "lblDnTicks4Short"
        Me.lblDnTicks4Short.Size = New System.Drawing.Size(178, 13)
        Me.lblDnTicks4Short.TabIndex = 12
        Me.lblDnTicks4Short.Text = "No of Down Ticks for Initiating Short"
        '
        'lblDnTicks4Sqoff
        '
        Me.lblDnTicks4Sqoff.AutoSize = True
        Me.lblDnTicks4Sqoff.Location = New System.Drawing.Point(0, 191)
        Me.lblDnTicks4Sqoff.Name = "lblDnTicks4Sqoff"
        Me.lblDnTicks4Sqoff.Size = New System.Drawing.Size(197, 13)
        Me.lblDnTicks4Sqoff.TabIndex = 14
        Me.lblDnTicks4Sqoff.Text = "No of Down Ticks for Squaring Off Long"
        '
        'xtbDnTicks4Short
        '
        Me.xtbDnTicks4Short.Alignment = 0
        Me.xtbDnTicks4Short.AllowNegative = False
        Me.xtbDnTicks4Short.AllowSpaces = False
        Me.xtbDnTicks4Short.AllowSplChars = False
        Me.xtbDnTicks4Short.Appearance = 0
        Me.xtbDnTicks4Short.AssocCtl = ""
        Me.xtbDnTicks4Short.AutoCorrectDates = True
        Me.xtbDnTicks4Short.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDnTicks4Short.BorderStyle1 = xtb.xtb.eBorderStyle.SingleLine
        Me.xtbDnTicks4Short.CaseType = xtb.xtb.eCaseType.Original
        Me.xtbDnTicks4Short.DataType = xtb.xtb.eDataType.eNumeric
        Me.xtbDnTicks4Short.DateMask = "dd/mm/yyyy"
        Me.xtbDnTicks4Short.DecimalPlaces = CType(0, Short)
        Me.xtbDnTicks4Short.DefaultText = ""
        Me.xtbDnTicks4Short.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDnTicks4Short.Editable = True
        Me.xtbDnTicks4Short.FieldName = ""
        Me.xtbDnTicks4Short.ForeColor = System.Drawing.Color.Black
        Me.xtbDnTicks4Short.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDnTicks4Short.InlineLabel = ""
        Me.xtbDnTicks4Short.Location = New System.Drawing.Point(211, 165)
        Me.xtbDnTicks4Short.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDnTicks4Short.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDnTicks4Short.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDnTicks4Short.MaintainState = True
        Me.xtbDnTicks4Short.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDnTicks4Short.Name = "xtbDnTicks4Short"
        Me.xtbDnTicks4Short.Persist = False
        Me.xtbDnTicks4Short.RangeMax = 0.0R
        Me.xtbDnTicks4Short.RangeMin = 0.0R
        Me.xtbDnTicks4Short.Required = True
        Me.xtbDnTicks4Short.SaveData = True
        Me.xtbDnTicks4Short.Size = New System.Drawing.Size(49, 20)
        Me.xtbDnTicks4Short.TabIndex = 13
        Me.xtbDnTicks4Short.TabOnReturnKey = True
        Me.xtbDnTicks4Short.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbDnTicks4Short.ValidData = False
        Me.xtbDnTicks4Short.ValidKeys = ""
        Me.xtbDnTicks4Short.ValidKeysData = Nothing
        '
        'xtbDnTicks4SqOff
        '
        Me.xtbDnTicks4SqOff.Alignment = 0
        Me.xtbDnTicks4SqOff.AllowNegative = False
        Me.xtbDnTicks4SqOff.AllowSpaces = False
        Me.xtbDnTicks4SqOff.AllowSplChars = False
        Me.xtbDnTicks4SqOff.Appearance = 0
        Me.xtbDnTicks4SqOff.AssocCtl = ""
        Me.xtbDnTicks4SqOff.AutoCorrectDates = True
        Me.xtbDnTicks4SqOff.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDnTicks4SqOff.BorderStyle1 = xtb.xtb.eBorderStyle.SingleLine
        Me.xtbDnTicks4SqOff.CaseType = xtb.xtb.eCaseType.Original
        Me.xtbDnTicks4SqOff.DataType = xtb.xtb.eDataType.eNumeric
        Me.xtbDnTicks4SqOff.DateMask = "dd/mm/yyyy"
        Me.xtbDnTicks4SqOff.DecimalPlaces = CType(0, Short)
        Me.xtbDnTicks4SqOff.DefaultText = ""
        Me.xtbDnTicks4SqOff.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbDnTicks4SqOff.Editable = True
        Me.xtbDnTicks4SqOff.FieldName = ""
        Me.xtbDnTicks4SqOff.ForeColor = System.Drawing.Color.Black
        Me.xtbDnTicks4SqOff.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDnTicks4SqOff.InlineLabel = ""
        Me.xtbDnTicks4SqOff.Location = New System.Drawing.Point(211, 188)
        Me.xtbDnTicks4SqOff.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbDnTicks4SqOff.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDnTicks4SqOff.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbDnTicks4SqOff.MaintainState = True
        Me.xtbDnTicks4SqOff.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbDnTicks4SqOff.Name = "xtbDnTicks4SqOff"
        Me.xtbDnTicks4SqOff.Persist = False
        Me.xtbDnTicks4SqOff.RangeMax = 0.0R
        Me.xtbDnTicks4SqOff.RangeMin = 0.0R
        Me.xtbDnTicks4SqOff.Required = True
        Me.xtbDnTicks4SqOff.SaveData = True
        Me.xtbDnTicks4SqOff.Size = New System.Drawing.Size(49, 20)
        Me.xtbDnTicks4SqOff.TabIndex = 15
        Me.xtbDnTicks4SqOff.TabOnReturnKey = True
        Me.xtbDnTicks4SqOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbDnTicks4SqOff.ValidData = False
        Me.xtbDnTicks4SqOff.ValidKeys = ""
        Me.xtbDnTicks4SqOff.ValidKeysData = Nothing
        '
        'optPartSqOff
        '
        Me.optPartSqOff.AutoSize = True
        Me.optPartSqOff.Location = New System.Drawing.Point(15, 229)
        Me.optPartSqOff.Name = "optPartSqOff"
        Me.optPartSqOff.Size = New System.Drawing.Size(108, 17)
        Me.optPartSqOff.TabIndex = 16
        Me.optPartSqOff.TabStop = True
        Me.optPartSqOff.Text = "Partial Square Off"
        Me.optPartSqOff.UseVisualStyleBackColor = True
        '
        'optFullSqOff
        '
        Me.optFullSqOff.AutoSize = True
        Me.optFullSqOff.Location = New System.Drawing.Point(128, 229)
        Me.optFullSqOff.Name = "optFullSqOff"
        Me.optFullSqOff.Size = New System.Drawing.Size(95, 17)
        Me.optFullSqOff.TabIndex = 17
        Me.optFullSqOff.TabStop = True
        Me.optFullSqOff.Text = "Full Square Off"
        Me.optFullSqOff.UseVisualStyleBackColor = True
        '
        'txtCont
        '
        Me.txtCont.BackColor = System.Drawing.Color.Azure
        Me.txtCont.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCont.Location = New System.Drawing.Point(0, 3)
        Me.txtCont.Multiline = True
        Me.txtCont.Name = "txtCont"
        Me.txtCont.ReadOnly = True
        Me.txtCont.Size = New System.Drawing.Size(183, 41)
        Me.txtCont.TabIndex = 0
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.Location = New System.Drawing.Point(0, 53)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(46, 13)
        Me.lblQty.TabIndex = 2
        Me.lblQty.Text = "Quantity"
        '
        'xtbQty
        '
        Me.xtbQty.Alignment = 0
        Me.xtbQty.AllowNegative = False
        Me.xtbQty.AllowSpaces = False
        Me.xtbQty.AllowSplChars = False
        Me.xtbQty.Appearance = 0
        Me.xtbQty.AssocCtl = ""
        Me.xtbQty.AutoCorrectDates = True
        Me.xtbQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQty.BorderStyle1 = xtb.xtb.eBorderStyle.SingleLine
        Me.xtbQty.CaseType = xtb.xtb.eCaseType.Original
        Me.xtbQty.DataType = xtb.xtb.eDataType.eNumeric
        Me.xtbQty.DateMask = "dd/mm/yyyy"
        Me.xtbQty.DecimalPlaces = CType(0, Short)
        Me.xtbQty.DefaultText = ""
        Me.xtbQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbQty.Editable = True
        Me.xtbQty.FieldName = ""
        Me.xtbQty.ForeColor = System.Drawing.Color.Black
        Me.xtbQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.InlineLabel = ""
        Me.xtbQty.Location = New System.Drawing.Point(70, 50)
        Me.xtbQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.MaintainState = True
        Me.xtbQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQty.Name = "xtbQty"
        Me.xtbQty.Persist = False
        Me.xtbQty.RangeMax = 0.0R
        Me.xtbQty.RangeMin = 0.0R
        Me.xtbQty.Required = True
        Me.xtbQty.SaveData = True
        Me.xtbQty.Size = New System.Drawing.Size(49, 20)
        Me.xtbQty.TabIndex = 3
        Me.xtbQty.TabOnReturnKey = True
        Me.xtbQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbQty.ValidData = False
        Me.xtbQty.ValidKeys = ""
        Me.xtbQty.ValidKeysData = Nothing
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtCont)
        Me.Panel1.Controls.Add(Me.xtbDnTicks4SqOff)
        Me.Panel1.Controls.Add(Me.xtbDnTicks4Short)
        Me.Panel1.Controls.Add(Me.xtbUpTicks4SqOff)
        Me.Panel1.Controls.Add(Me.xtbUpTicks4Long)
        Me.Panel1.Controls.Add(Me.lblDnTicks4Sqoff)
        Me.Panel1.Controls.Add(Me.xtbQty)
        Me.Panel1.Controls.Add(Me.xtbMaxQty)
        Me.Panel1.Controls.Add(Me.lblUpTicks4SqOff)
        Me.Panel1.Controls.Add(Me.lblDnTicks4Short)
        Me.Panel1.Controls.Add(Me.xtbMaxLoss)
        Me.Panel1.Controls.Add(Me.lblUpTicks4Long)
        Me.Panel1.Controls.Add(Me.lblQty)
        Me.Panel1.Controls.Add(Me.lblMaxLoss)
        Me.Panel1.Controls.Add(Me.lblMaxQty)
        Me.Panel1.Location = New System.Drawing.Point(12, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(265, 214)
        Me.Panel1.TabIndex = 24
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(128, 252)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 25
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(202, 252)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 26
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmTickStrat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(284, 283)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.optFullSqOff)
        Me.Controls.Add(Me.optPartSqOff)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmTickStrat"
        Me.Text = "Tick Strategy"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMaxQty As System.Windows.Forms.Label
    Friend WithEvents xtbMaxLoss As xtb.xtb
    Friend WithEvents xtbMaxQty As xtb.xtb
    Friend WithEvents lblMaxLoss As System.Windows.Forms.Label
    Friend WithEvents lblUpTicks4Long As System.Windows.Forms.Label
    Friend WithEvents xtbUpTicks4Long As xtb.xtb
    Friend WithEvents lblUpTicks4SqOff As System.Windows.Forms.Label
    Friend WithEvents xtbUpTicks4SqOff As xtb.xtb
    Friend WithEvents lblDnTicks4Short As System.Windows.Forms.Label
    Friend WithEvents lblDnTicks4Sqoff As System.Windows.Forms.Label
    Friend WithEvents xtbDnTicks4Short As xtb.xtb
    Friend WithEvents xtbDnTicks4SqOff As xtb.xtb
    Friend WithEvents optPartSqOff As System.Windows.Forms.RadioButton
    Friend WithEvents optFullSqOff As System.Windows.Forms.RadioButton
    Friend WithEvents txtCont As System.Windows.Forms.TextBox
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents xtbQty As xtb.xtb
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
