<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArb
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
        Me.lblScrip = New System.Windows.Forms.Label
        Me.lblNSEToken = New System.Windows.Forms.Label
        Me.lblBSEToken = New System.Windows.Forms.Label
        Me.xtbMaxQty = New xtb.xtb(Me.components)
        Me.lblMaxQty = New System.Windows.Forms.Label
        Me.xtbMaxDiff = New xtb.xtb(Me.components)
        Me.lblMaxDiff = New System.Windows.Forms.Label
        Me.xtbTkProf = New xtb.xtb(Me.components)
        Me.lblTkProf = New System.Windows.Forms.Label
        Me.xtbBECost = New xtb.xtb(Me.components)
        Me.lblBECost = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.chkAtMkt = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblScrip
        '
        Me.lblScrip.AutoSize = True
        Me.lblScrip.Location = New System.Drawing.Point(18, 17)
        Me.lblScrip.Name = "lblScrip"
        Me.lblScrip.Size = New System.Drawing.Size(0, 13)
        Me.lblScrip.TabIndex = 1
        '
        'lblNSEToken
        '
        Me.lblNSEToken.AutoSize = True
        Me.lblNSEToken.Location = New System.Drawing.Point(211, 17)
        Me.lblNSEToken.Name = "lblNSEToken"
        Me.lblNSEToken.Size = New System.Drawing.Size(0, 13)
        Me.lblNSEToken.TabIndex = 2
        '
        'lblBSEToken
        '
        Me.lblBSEToken.AutoSize = True
        Me.lblBSEToken.Location = New System.Drawing.Point(269, 17)
        Me.lblBSEToken.Name = "lblBSEToken"
        Me.lblBSEToken.Size = New System.Drawing.Size(0, 13)
        Me.lblBSEToken.TabIndex = 3
        '
        'xtbMaxQty
        '
        Me.xtbMaxQty.Alignment = 0
        Me.xtbMaxQty.AllowNegative = False
        Me.xtbMaxQty.AllowSpaces = True
        Me.xtbMaxQty.AllowSplChars = False
        Me.xtbMaxQty.Appearance = 0
        Me.xtbMaxQty.AssocCtl = ""
        Me.xtbMaxQty.AutoCorrectDates = True
        Me.xtbMaxQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxQty.BorderStyle1 = 1
        Me.xtbMaxQty.CaseType = xtb.xtb.eCaseType.NoChange
        Me.xtbMaxQty.DataType = xtb.xtb.eDataType.Numeric
        Me.xtbMaxQty.DateMask = "dd/mm/yyyy"
        Me.xtbMaxQty.DecimalPlaces = CType(0, Short)
        Me.xtbMaxQty.DefaultText = ""
        Me.xtbMaxQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMaxQty.Editable = True
        Me.xtbMaxQty.FieldName = ""
        Me.xtbMaxQty.ForeColor = System.Drawing.Color.Black
        Me.xtbMaxQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.InlineLabel = ""
        Me.xtbMaxQty.Location = New System.Drawing.Point(96, 49)
        Me.xtbMaxQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMaxQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxQty.MaintainState = True
        Me.xtbMaxQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxQty.Name = "xtbMaxQty"
        Me.xtbMaxQty.Persist = False
        Me.xtbMaxQty.RangeMax = 0
        Me.xtbMaxQty.RangeMin = 0
        Me.xtbMaxQty.Required = True
        Me.xtbMaxQty.SaveData = True
        Me.xtbMaxQty.Size = New System.Drawing.Size(57, 20)
        Me.xtbMaxQty.TabIndex = 5
        Me.xtbMaxQty.TabOnReturnKey = True
        Me.xtbMaxQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbMaxQty.ValidData = False
        Me.xtbMaxQty.ValidKeys = ""
        Me.xtbMaxQty.ValidKeysData = Nothing
        '
        'lblMaxQty
        '
        Me.lblMaxQty.AutoSize = True
        Me.lblMaxQty.Location = New System.Drawing.Point(12, 52)
        Me.lblMaxQty.Name = "lblMaxQty"
        Me.lblMaxQty.Size = New System.Drawing.Size(69, 13)
        Me.lblMaxQty.TabIndex = 4
        Me.lblMaxQty.Text = "Max Quantity"
        '
        'xtbMaxDiff
        '
        Me.xtbMaxDiff.Alignment = 0
        Me.xtbMaxDiff.AllowNegative = True
        Me.xtbMaxDiff.AllowSpaces = False
        Me.xtbMaxDiff.AllowSplChars = False
        Me.xtbMaxDiff.Appearance = 0
        Me.xtbMaxDiff.AssocCtl = ""
        Me.xtbMaxDiff.AutoCorrectDates = True
        Me.xtbMaxDiff.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxDiff.BorderStyle1 = 1
        Me.xtbMaxDiff.CaseType = xtb.xtb.eCaseType.NoChange
        Me.xtbMaxDiff.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbMaxDiff.DateMask = "dd/mm/yyyy"
        Me.xtbMaxDiff.DecimalPlaces = CType(2, Short)
        Me.xtbMaxDiff.DefaultText = ""
        Me.xtbMaxDiff.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMaxDiff.Editable = True
        Me.xtbMaxDiff.FieldName = ""
        Me.xtbMaxDiff.ForeColor = System.Drawing.Color.Black
        Me.xtbMaxDiff.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxDiff.InlineLabel = ""
        Me.xtbMaxDiff.Location = New System.Drawing.Point(265, 49)
        Me.xtbMaxDiff.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMaxDiff.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxDiff.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMaxDiff.MaintainState = True
        Me.xtbMaxDiff.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMaxDiff.Name = "xtbMaxDiff"
        Me.xtbMaxDiff.Persist = False
        Me.xtbMaxDiff.RangeMax = 0
        Me.xtbMaxDiff.RangeMin = 0
        Me.xtbMaxDiff.Required = True
        Me.xtbMaxDiff.SaveData = True
        Me.xtbMaxDiff.Size = New System.Drawing.Size(57, 20)
        Me.xtbMaxDiff.TabIndex = 7
        Me.xtbMaxDiff.TabOnReturnKey = True
        Me.xtbMaxDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbMaxDiff.ValidData = False
        Me.xtbMaxDiff.ValidKeys = ""
        Me.xtbMaxDiff.ValidKeysData = Nothing
        '
        'lblMaxDiff
        '
        Me.lblMaxDiff.AutoSize = True
        Me.lblMaxDiff.Location = New System.Drawing.Point(178, 52)
        Me.lblMaxDiff.Name = "lblMaxDiff"
        Me.lblMaxDiff.Size = New System.Drawing.Size(79, 13)
        Me.lblMaxDiff.TabIndex = 6
        Me.lblMaxDiff.Text = "Max Difference"
        '
        'xtbTkProf
        '
        Me.xtbTkProf.Alignment = 0
        Me.xtbTkProf.AllowNegative = False
        Me.xtbTkProf.AllowSpaces = False
        Me.xtbTkProf.AllowSplChars = False
        Me.xtbTkProf.Appearance = 0
        Me.xtbTkProf.AssocCtl = ""
        Me.xtbTkProf.AutoCorrectDates = True
        Me.xtbTkProf.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTkProf.BorderStyle1 = 1
        Me.xtbTkProf.CaseType = xtb.xtb.eCaseType.NoChange
        Me.xtbTkProf.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbTkProf.DateMask = "dd/mm/yyyy"
        Me.xtbTkProf.DecimalPlaces = CType(2, Short)
        Me.xtbTkProf.DefaultText = ""
        Me.xtbTkProf.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTkProf.Editable = True
        Me.xtbTkProf.FieldName = ""
        Me.xtbTkProf.ForeColor = System.Drawing.Color.Black
        Me.xtbTkProf.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTkProf.InlineLabel = ""
        Me.xtbTkProf.Location = New System.Drawing.Point(96, 75)
        Me.xtbTkProf.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTkProf.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTkProf.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTkProf.MaintainState = True
        Me.xtbTkProf.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTkProf.Name = "xtbTkProf"
        Me.xtbTkProf.Persist = False
        Me.xtbTkProf.RangeMax = 0
        Me.xtbTkProf.RangeMin = 0
        Me.xtbTkProf.Required = True
        Me.xtbTkProf.SaveData = True
        Me.xtbTkProf.Size = New System.Drawing.Size(57, 20)
        Me.xtbTkProf.TabIndex = 9
        Me.xtbTkProf.TabOnReturnKey = True
        Me.xtbTkProf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbTkProf.ValidData = False
        Me.xtbTkProf.ValidKeys = ""
        Me.xtbTkProf.ValidKeysData = Nothing
        '
        'lblTkProf
        '
        Me.lblTkProf.AutoSize = True
        Me.lblTkProf.Location = New System.Drawing.Point(12, 78)
        Me.lblTkProf.Name = "lblTkProf"
        Me.lblTkProf.Size = New System.Drawing.Size(59, 13)
        Me.lblTkProf.TabIndex = 8
        Me.lblTkProf.Text = "Take Profit"
        '
        'xtbBECost
        '
        Me.xtbBECost.Alignment = 0
        Me.xtbBECost.AllowNegative = False
        Me.xtbBECost.AllowSpaces = False
        Me.xtbBECost.AllowSplChars = False
        Me.xtbBECost.Appearance = 0
        Me.xtbBECost.AssocCtl = ""
        Me.xtbBECost.AutoCorrectDates = True
        Me.xtbBECost.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBECost.BorderStyle1 = 1
        Me.xtbBECost.CaseType = xtb.xtb.eCaseType.NoChange
        Me.xtbBECost.DataType = xtb.xtb.eDataType.Decimal
        Me.xtbBECost.DateMask = "dd/mm/yyyy"
        Me.xtbBECost.DecimalPlaces = CType(2, Short)
        Me.xtbBECost.DefaultText = ""
        Me.xtbBECost.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBECost.Editable = True
        Me.xtbBECost.FieldName = ""
        Me.xtbBECost.ForeColor = System.Drawing.Color.Black
        Me.xtbBECost.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBECost.InlineLabel = ""
        Me.xtbBECost.Location = New System.Drawing.Point(265, 75)
        Me.xtbBECost.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBECost.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBECost.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBECost.MaintainState = True
        Me.xtbBECost.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBECost.Name = "xtbBECost"
        Me.xtbBECost.Persist = False
        Me.xtbBECost.RangeMax = 0
        Me.xtbBECost.RangeMin = 0
        Me.xtbBECost.Required = True
        Me.xtbBECost.SaveData = True
        Me.xtbBECost.Size = New System.Drawing.Size(57, 20)
        Me.xtbBECost.TabIndex = 11
        Me.xtbBECost.TabOnReturnKey = True
        Me.xtbBECost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBECost.ValidData = False
        Me.xtbBECost.ValidKeys = ""
        Me.xtbBECost.ValidKeysData = Nothing
        '
        'lblBECost
        '
        Me.lblBECost.AutoSize = True
        Me.lblBECost.Location = New System.Drawing.Point(178, 78)
        Me.lblBECost.Name = "lblBECost"
        Me.lblBECost.Size = New System.Drawing.Size(84, 13)
        Me.lblBECost.TabIndex = 10
        Me.lblBECost.Text = "BreakEven Cost"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(247, 110)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.btnOK.Location = New System.Drawing.Point(173, 110)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'chkAtMkt
        '
        Me.chkAtMkt.AutoSize = True
        Me.chkAtMkt.Location = New System.Drawing.Point(12, 114)
        Me.chkAtMkt.Name = "chkAtMkt"
        Me.chkAtMkt.Size = New System.Drawing.Size(136, 17)
        Me.chkAtMkt.TabIndex = 14
        Me.chkAtMkt.Text = "Place Orders At Market"
        Me.chkAtMkt.UseVisualStyleBackColor = True
        '
        'frmArb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(335, 144)
        Me.Controls.Add(Me.chkAtMkt)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblBECost)
        Me.Controls.Add(Me.lblMaxDiff)
        Me.Controls.Add(Me.lblTkProf)
        Me.Controls.Add(Me.lblMaxQty)
        Me.Controls.Add(Me.xtbBECost)
        Me.Controls.Add(Me.xtbMaxDiff)
        Me.Controls.Add(Me.xtbTkProf)
        Me.Controls.Add(Me.xtbMaxQty)
        Me.Controls.Add(Me.lblBSEToken)
        Me.Controls.Add(Me.lblNSEToken)
        Me.Controls.Add(Me.lblScrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmArb"
        Me.Text = "Arbitrage Parameters"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblScrip As System.Windows.Forms.Label
    Friend WithEvents lblNSEToken As System.Windows.Forms.Label
    Friend WithEvents lblBSEToken As System.Windows.Forms.Label
    Friend WithEvents xtbMaxQty As xtb.xtb
    Friend WithEvents lblMaxQty As System.Windows.Forms.Label
    Friend WithEvents xtbMaxDiff As xtb.xtb
    Friend WithEvents lblMaxDiff As System.Windows.Forms.Label
    Friend WithEvents xtbTkProf As xtb.xtb
    Friend WithEvents lblTkProf As System.Windows.Forms.Label
    Friend WithEvents xtbBECost As xtb.xtb
    Friend WithEvents lblBECost As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkAtMkt As System.Windows.Forms.CheckBox
End Class
