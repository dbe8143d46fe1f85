<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPatSearch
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
        Me.lblPriceCr = New System.Windows.Forms.Label
        Me.pnlPriceCr = New System.Windows.Forms.Panel
        Me.optPriceMore = New System.Windows.Forms.RadioButton
        Me.optPriceLess = New System.Windows.Forms.RadioButton
        Me.xtbPriceCr = New xtb.xtb(Me.components)
        Me.lblVolCr = New System.Windows.Forms.Label
        Me.pnlVolCr = New System.Windows.Forms.Panel
        Me.optVolLess = New System.Windows.Forms.RadioButton
        Me.optVolMore = New System.Windows.Forms.RadioButton
        Me.xtbVolCr = New xtb.xtb(Me.components)
        Me.lblMACr = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.Xtb1 = New xtb.xtb(Me.components)
        Me.cmbHLC = New System.Windows.Forms.ComboBox
        Me.xtbPer1 = New xtb.xtb(Me.components)
        Me.cmbMA = New System.Windows.Forms.ComboBox
        Me.pnlPriceCr.SuspendLayout()
        Me.pnlVolCr.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPriceCr
        '
        Me.lblPriceCr.AutoSize = True
        Me.lblPriceCr.Location = New System.Drawing.Point(12, 13)
        Me.lblPriceCr.Name = "lblPriceCr"
        Me.lblPriceCr.Size = New System.Drawing.Size(188, 13)
        Me.lblPriceCr.TabIndex = 1
        Me.lblPriceCr.Text = "Price is                                          than"
        '
        'pnlPriceCr
        '
        Me.pnlPriceCr.Controls.Add(Me.optPriceLess)
        Me.pnlPriceCr.Controls.Add(Me.optPriceMore)
        Me.pnlPriceCr.Location = New System.Drawing.Point(62, 7)
        Me.pnlPriceCr.Name = "pnlPriceCr"
        Me.pnlPriceCr.Size = New System.Drawing.Size(108, 23)
        Me.pnlPriceCr.TabIndex = 2
        '
        'optPriceMore
        '
        Me.optPriceMore.AutoSize = True
        Me.optPriceMore.Location = New System.Drawing.Point(3, 3)
        Me.optPriceMore.Name = "optPriceMore"
        Me.optPriceMore.Size = New System.Drawing.Size(48, 17)
        Me.optPriceMore.TabIndex = 0
        Me.optPriceMore.TabStop = True
        Me.optPriceMore.Text = "more"
        Me.optPriceMore.UseVisualStyleBackColor = True
        '
        'optPriceLess
        '
        Me.optPriceLess.AutoSize = True
        Me.optPriceLess.Location = New System.Drawing.Point(57, 3)
        Me.optPriceLess.Name = "optPriceLess"
        Me.optPriceLess.Size = New System.Drawing.Size(43, 17)
        Me.optPriceLess.TabIndex = 0
        Me.optPriceLess.TabStop = True
        Me.optPriceLess.Text = "less"
        Me.optPriceLess.UseVisualStyleBackColor = True
        '
        'xtbPriceCr
        '
        Me.xtbPriceCr.Alignment = xtb.xtb.eTextAlign.Left
        Me.xtbPriceCr.AllowNegative = False
        Me.xtbPriceCr.AllowSpaces = False
        Me.xtbPriceCr.AllowSplChars = False
        Me.xtbPriceCr.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbPriceCr.AssocCtl = ""
        Me.xtbPriceCr.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPriceCr.BorderStyle1 = 1
        Me.xtbPriceCr.CaseType = xtb.xtb.eCaseType.UpperCase
        Me.xtbPriceCr.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbPriceCr.DateMask = "dd/mm/yyyy"
        Me.xtbPriceCr.DecimalPlaces = CType(2, Short)
        Me.xtbPriceCr.DefaultText = ""
        Me.xtbPriceCr.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPriceCr.Editable = True
        Me.xtbPriceCr.FieldName = ""
        Me.xtbPriceCr.ForeColor = System.Drawing.Color.Black
        Me.xtbPriceCr.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPriceCr.InlineLabel = ""
        Me.xtbPriceCr.Location = New System.Drawing.Point(206, 10)
        Me.xtbPriceCr.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPriceCr.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPriceCr.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPriceCr.MaintainState = True
        Me.xtbPriceCr.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPriceCr.Name = "xtbPriceCr"
        Me.xtbPriceCr.Persist = False
        Me.xtbPriceCr.RangeMax = 0
        Me.xtbPriceCr.RangeMin = 0
        Me.xtbPriceCr.Required = True
        Me.xtbPriceCr.SaveData = True
        Me.xtbPriceCr.Size = New System.Drawing.Size(73, 20)
        Me.xtbPriceCr.TabIndex = 3
        Me.xtbPriceCr.TabOnReturnKey = True
        Me.xtbPriceCr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbPriceCr.ValidData = False
        Me.xtbPriceCr.ValidKeys = ""
        Me.xtbPriceCr.ValidKeysData = Nothing
        '
        'lblVolCr
        '
        Me.lblVolCr.AutoSize = True
        Me.lblVolCr.Location = New System.Drawing.Point(12, 39)
        Me.lblVolCr.Name = "lblVolCr"
        Me.lblVolCr.Size = New System.Drawing.Size(187, 13)
        Me.lblVolCr.TabIndex = 1
        Me.lblVolCr.Text = "Volume is                                      than"
        '
        'pnlVolCr
        '
        Me.pnlVolCr.Controls.Add(Me.optVolLess)
        Me.pnlVolCr.Controls.Add(Me.optVolMore)
        Me.pnlVolCr.Location = New System.Drawing.Point(62, 33)
        Me.pnlVolCr.Name = "pnlVolCr"
        Me.pnlVolCr.Size = New System.Drawing.Size(108, 23)
        Me.pnlVolCr.TabIndex = 2
        '
        'optVolLess
        '
        Me.optVolLess.AutoSize = True
        Me.optVolLess.Location = New System.Drawing.Point(57, 3)
        Me.optVolLess.Name = "optVolLess"
        Me.optVolLess.Size = New System.Drawing.Size(43, 17)
        Me.optVolLess.TabIndex = 0
        Me.optVolLess.TabStop = True
        Me.optVolLess.Text = "less"
        Me.optVolLess.UseVisualStyleBackColor = True
        '
        'optVolMore
        '
        Me.optVolMore.AutoSize = True
        Me.optVolMore.Location = New System.Drawing.Point(3, 3)
        Me.optVolMore.Name = "optVolMore"
        Me.optVolMore.Size = New System.Drawing.Size(48, 17)
        Me.optVolMore.TabIndex = 0
        Me.optVolMore.TabStop = True
        Me.optVolMore.Text = "more"
        Me.optVolMore.UseVisualStyleBackColor = True
        '
        'xtbVolCr
        '
        Me.xtbVolCr.Alignment = xtb.xtb.eTextAlign.Left
        Me.xtbVolCr.AllowNegative = False
        Me.xtbVolCr.AllowSpaces = False
        Me.xtbVolCr.AllowSplChars = False
        Me.xtbVolCr.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbVolCr.AssocCtl = ""
        Me.xtbVolCr.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbVolCr.BorderStyle1 = 1
        Me.xtbVolCr.CaseType = xtb.xtb.eCaseType.UpperCase
        Me.xtbVolCr.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbVolCr.DateMask = "dd/mm/yyyy"
        Me.xtbVolCr.DecimalPlaces = CType(0, Short)
        Me.xtbVolCr.DefaultText = ""
        Me.xtbVolCr.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbVolCr.Editable = True
        Me.xtbVolCr.FieldName = ""
        Me.xtbVolCr.ForeColor = System.Drawing.Color.Black
        Me.xtbVolCr.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbVolCr.InlineLabel = ""
        Me.xtbVolCr.Location = New System.Drawing.Point(206, 36)
        Me.xtbVolCr.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbVolCr.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbVolCr.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbVolCr.MaintainState = True
        Me.xtbVolCr.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbVolCr.Name = "xtbVolCr"
        Me.xtbVolCr.Persist = False
        Me.xtbVolCr.RangeMax = 0
        Me.xtbVolCr.RangeMin = 0
        Me.xtbVolCr.Required = True
        Me.xtbVolCr.SaveData = True
        Me.xtbVolCr.Size = New System.Drawing.Size(73, 20)
        Me.xtbVolCr.TabIndex = 3
        Me.xtbVolCr.TabOnReturnKey = True
        Me.xtbVolCr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbVolCr.ValidData = False
        Me.xtbVolCr.ValidKeys = ""
        Me.xtbVolCr.ValidKeysData = Nothing
        '
        'lblMACr
        '
        Me.lblMACr.AutoSize = True
        Me.lblMACr.Location = New System.Drawing.Point(116, 69)
        Me.lblMACr.Name = "lblMACr"
        Me.lblMACr.Size = New System.Drawing.Size(449, 13)
        Me.lblMACr.TabIndex = 1
        Me.lblMACr.Text = "is                                      than                period                                               by                     %"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Location = New System.Drawing.Point(131, 64)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(108, 23)
        Me.Panel1.TabIndex = 2
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(57, 3)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(43, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "less"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(3, 3)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(48, 17)
        Me.RadioButton2.TabIndex = 0
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "more"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Xtb1
        '
        Me.Xtb1.Alignment = xtb.xtb.eTextAlign.Left
        Me.Xtb1.AllowNegative = False
        Me.Xtb1.AllowSpaces = False
        Me.Xtb1.AllowSplChars = False
        Me.Xtb1.Appearance = xtb.xtb.eAppearance.Flat
        Me.Xtb1.AssocCtl = ""
        Me.Xtb1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Xtb1.BorderStyle1 = 1
        Me.Xtb1.CaseType = xtb.xtb.eCaseType.UpperCase
        Me.Xtb1.DataType = xtb.xtb.eDataType.Decimal
        Me.Xtb1.DateMask = "dd/mm/yyyy"
        Me.Xtb1.DecimalPlaces = CType(0, Short)
        Me.Xtb1.DefaultText = ""
        Me.Xtb1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.Xtb1.Editable = True
        Me.Xtb1.FieldName = ""
        Me.Xtb1.ForeColor = System.Drawing.Color.Black
        Me.Xtb1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Xtb1.InlineLabel = ""
        Me.Xtb1.Location = New System.Drawing.Point(498, 66)
        Me.Xtb1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.Xtb1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Xtb1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Xtb1.MaintainState = True
        Me.Xtb1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Xtb1.Name = "Xtb1"
        Me.Xtb1.Persist = False
        Me.Xtb1.RangeMax = 0
        Me.Xtb1.RangeMin = 0
        Me.Xtb1.Required = True
        Me.Xtb1.SaveData = True
        Me.Xtb1.Size = New System.Drawing.Size(54, 20)
        Me.Xtb1.TabIndex = 3
        Me.Xtb1.TabOnReturnKey = True
        Me.Xtb1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Xtb1.ValidData = False
        Me.Xtb1.ValidKeys = ""
        Me.Xtb1.ValidKeysData = Nothing
        '
        'cmbHLC
        '
        Me.cmbHLC.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbHLC.FormattingEnabled = True
        Me.cmbHLC.Location = New System.Drawing.Point(15, 66)
        Me.cmbHLC.Name = "cmbHLC"
        Me.cmbHLC.Size = New System.Drawing.Size(98, 21)
        Me.cmbHLC.TabIndex = 40
        Me.cmbHLC.Visible = False
        '
        'xtbPer1
        '
        Me.xtbPer1.Alignment = xtb.xtb.eTextAlign.Left
        Me.xtbPer1.AllowNegative = False
        Me.xtbPer1.AllowSpaces = True
        Me.xtbPer1.AllowSplChars = False
        Me.xtbPer1.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbPer1.AssocCtl = ""
        Me.xtbPer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer1.BorderStyle1 = 1
        Me.xtbPer1.CaseType = xtb.xtb.eCaseType.UpperCase
        Me.xtbPer1.DataType = xtb.xtb.eDataType.[Integer]
        Me.xtbPer1.DateMask = "dd/mm/yyyy"
        Me.xtbPer1.DecimalPlaces = CType(0, Short)
        Me.xtbPer1.DefaultText = ""
        Me.xtbPer1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPer1.Editable = True
        Me.xtbPer1.FieldName = ""
        Me.xtbPer1.ForeColor = System.Drawing.Color.Black
        Me.xtbPer1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer1.InlineLabel = ""
        Me.xtbPer1.Location = New System.Drawing.Point(265, 66)
        Me.xtbPer1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPer1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer1.MaintainState = True
        Me.xtbPer1.MaxLength = 5
        Me.xtbPer1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer1.Name = "xtbPer1"
        Me.xtbPer1.Persist = False
        Me.xtbPer1.RangeMax = 0
        Me.xtbPer1.RangeMin = 0
        Me.xtbPer1.Required = True
        Me.xtbPer1.SaveData = True
        Me.xtbPer1.Size = New System.Drawing.Size(40, 20)
        Me.xtbPer1.TabIndex = 41
        Me.xtbPer1.TabOnReturnKey = True
        Me.xtbPer1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbPer1.ValidData = True
        Me.xtbPer1.ValidKeys = ""
        Me.xtbPer1.ValidKeysData = Nothing
        Me.xtbPer1.Visible = False
        '
        'cmbMA
        '
        Me.cmbMA.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbMA.FormattingEnabled = True
        Me.cmbMA.Location = New System.Drawing.Point(344, 66)
        Me.cmbMA.Name = "cmbMA"
        Me.cmbMA.Size = New System.Drawing.Size(131, 21)
        Me.cmbMA.TabIndex = 42
        Me.cmbMA.Visible = False
        '
        'frmPatSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(578, 285)
        Me.Controls.Add(Me.cmbMA)
        Me.Controls.Add(Me.xtbPer1)
        Me.Controls.Add(Me.cmbHLC)
        Me.Controls.Add(Me.Xtb1)
        Me.Controls.Add(Me.xtbVolCr)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlVolCr)
        Me.Controls.Add(Me.xtbPriceCr)
        Me.Controls.Add(Me.lblMACr)
        Me.Controls.Add(Me.lblVolCr)
        Me.Controls.Add(Me.pnlPriceCr)
        Me.Controls.Add(Me.lblPriceCr)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPatSearch"
        Me.Text = "Pattern Search"
        Me.pnlPriceCr.ResumeLayout(False)
        Me.pnlPriceCr.PerformLayout()
        Me.pnlVolCr.ResumeLayout(False)
        Me.pnlVolCr.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPriceCr As System.Windows.Forms.Label
    Friend WithEvents pnlPriceCr As System.Windows.Forms.Panel
    Friend WithEvents optPriceLess As System.Windows.Forms.RadioButton
    Friend WithEvents optPriceMore As System.Windows.Forms.RadioButton
    Friend WithEvents xtbPriceCr As xtb.xtb
    Friend WithEvents lblVolCr As System.Windows.Forms.Label
    Friend WithEvents pnlVolCr As System.Windows.Forms.Panel
    Friend WithEvents optVolLess As System.Windows.Forms.RadioButton
    Friend WithEvents optVolMore As System.Windows.Forms.RadioButton
    Friend WithEvents xtbVolCr As xtb.xtb
    Friend WithEvents lblMACr As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Xtb1 As xtb.xtb
    Friend WithEvents cmbHLC As System.Windows.Forms.ComboBox
    Friend WithEvents xtbPer1 As xtb.xtb
    Friend WithEvents cmbMA As System.Windows.Forms.ComboBox
End Class
