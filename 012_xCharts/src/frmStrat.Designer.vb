<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStrat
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
        Me.lblComp = New System.Windows.Forms.Label
        Me.lblQty = New System.Windows.Forms.Label
        Me.xtbQty = New xtb.xtb(Me.components)
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblTkProf = New System.Windows.Forms.Label
        Me.xtbTkProf = New xtb.xtb(Me.components)
        Me.lblStopLoss = New System.Windows.Forms.Label
        Me.xtbStopLoss = New xtb.xtb(Me.components)
        Me.chkDblRev = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optAtMkt = New System.Windows.Forms.RadioButton
        Me.lblOrd = New System.Windows.Forms.Label
        Me.optAtLimit = New System.Windows.Forms.RadioButton
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblComp
        '
        Me.lblComp.AutoSize = True
        Me.lblComp.Location = New System.Drawing.Point(9, 9)
        Me.lblComp.Name = "lblComp"
        Me.lblComp.Size = New System.Drawing.Size(39, 13)
        Me.lblComp.TabIndex = 0
        Me.lblComp.Text = "Label1"
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.Location = New System.Drawing.Point(9, 39)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(46, 13)
        Me.lblQty.TabIndex = 1
        Me.lblQty.Text = "Quantity"
        '
        'xtbQty
        '
        Me.xtbQty.Alignment = 0
        Me.xtbQty.AllowNegative = False
        Me.xtbQty.AllowSpaces = True
        Me.xtbQty.AllowSplChars = False
        Me.xtbQty.Appearance = 0
        Me.xtbQty.AssocCtl = ""
        Me.xtbQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQty.BorderStyle1 = 1
        Me.xtbQty.CaseType = xtb.xtb.eCaseType.eInitCap
        Me.xtbQty.DataType = xtb.xtb.eDataType.Int
        Me.xtbQty.DateMask = "dd/mm/yyyy"
        Me.xtbQty.DecimalPlaces = CType(0, Short)
        Me.xtbQty.DefaultText = ""
        Me.xtbQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbQty.Editable = True
        Me.xtbQty.FieldName = ""
        Me.xtbQty.ForeColor = System.Drawing.Color.Black
        Me.xtbQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.InlineLabel = ""
        Me.xtbQty.Location = New System.Drawing.Point(61, 36)
        Me.xtbQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQty.MaintainState = True
        Me.xtbQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQty.Name = "xtbQty"
        Me.xtbQty.Persist = False
        Me.xtbQty.RangeMax = 0
        Me.xtbQty.RangeMin = 0
        Me.xtbQty.Required = True
        Me.xtbQty.SaveData = True
        Me.xtbQty.Size = New System.Drawing.Size(47, 20)
        Me.xtbQty.TabIndex = 2
        Me.xtbQty.TabOnReturnKey = True
        Me.xtbQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbQty.ValidData = False
        Me.xtbQty.ValidKeys = ""
        Me.xtbQty.ValidKeysData = Nothing
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(102, 151)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(94, 23)
        Me.btnStart.TabIndex = 10
        Me.btnStart.Text = "Start Strategy"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(196, 151)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblTkProf
        '
        Me.lblTkProf.AutoSize = True
        Me.lblTkProf.Location = New System.Drawing.Point(125, 39)
        Me.lblTkProf.Name = "lblTkProf"
        Me.lblTkProf.Size = New System.Drawing.Size(99, 13)
        Me.lblTkProf.TabIndex = 3
        Me.lblTkProf.Text = "Take Profit after Rs"
        '
        'xtbTkProf
        '
        Me.xtbTkProf.Alignment = 0
        Me.xtbTkProf.AllowNegative = False
        Me.xtbTkProf.AllowSpaces = False
        Me.xtbTkProf.AllowSplChars = False
        Me.xtbTkProf.Appearance = 0
        Me.xtbTkProf.AssocCtl = ""
        Me.xtbTkProf.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTkProf.BorderStyle1 = 1
        Me.xtbTkProf.CaseType = xtb.xtb.eCaseType.eInitCap
        Me.xtbTkProf.DataType = xtb.xtb.eDataType.Float
        Me.xtbTkProf.DateMask = "dd/mm/yyyy"
        Me.xtbTkProf.DecimalPlaces = CType(2, Short)
        Me.xtbTkProf.DefaultText = ""
        Me.xtbTkProf.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTkProf.Editable = True
        Me.xtbTkProf.FieldName = ""
        Me.xtbTkProf.ForeColor = System.Drawing.Color.Black
        Me.xtbTkProf.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTkProf.InlineLabel = ""
        Me.xtbTkProf.Location = New System.Drawing.Point(224, 36)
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
        Me.xtbTkProf.Size = New System.Drawing.Size(47, 20)
        Me.xtbTkProf.TabIndex = 4
        Me.xtbTkProf.TabOnReturnKey = True
        Me.xtbTkProf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbTkProf.ValidData = False
        Me.xtbTkProf.ValidKeys = ""
        Me.xtbTkProf.ValidKeysData = Nothing
        '
        'lblStopLoss
        '
        Me.lblStopLoss.AutoSize = True
        Me.lblStopLoss.Location = New System.Drawing.Point(130, 65)
        Me.lblStopLoss.Name = "lblStopLoss"
        Me.lblStopLoss.Size = New System.Drawing.Size(94, 13)
        Me.lblStopLoss.TabIndex = 5
        Me.lblStopLoss.Text = "Stop Loss after Rs"
        '
        'xtbStopLoss
        '
        Me.xtbStopLoss.Alignment = 0
        Me.xtbStopLoss.AllowNegative = False
        Me.xtbStopLoss.AllowSpaces = False
        Me.xtbStopLoss.AllowSplChars = False
        Me.xtbStopLoss.Appearance = 0
        Me.xtbStopLoss.AssocCtl = ""
        Me.xtbStopLoss.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbStopLoss.BorderStyle1 = 1
        Me.xtbStopLoss.CaseType = xtb.xtb.eCaseType.eInitCap
        Me.xtbStopLoss.DataType = xtb.xtb.eDataType.Float
        Me.xtbStopLoss.DateMask = "dd/mm/yyyy"
        Me.xtbStopLoss.DecimalPlaces = CType(2, Short)
        Me.xtbStopLoss.DefaultText = ""
        Me.xtbStopLoss.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbStopLoss.Editable = True
        Me.xtbStopLoss.FieldName = ""
        Me.xtbStopLoss.ForeColor = System.Drawing.Color.Black
        Me.xtbStopLoss.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbStopLoss.InlineLabel = ""
        Me.xtbStopLoss.Location = New System.Drawing.Point(224, 62)
        Me.xtbStopLoss.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbStopLoss.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbStopLoss.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbStopLoss.MaintainState = True
        Me.xtbStopLoss.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbStopLoss.Name = "xtbStopLoss"
        Me.xtbStopLoss.Persist = False
        Me.xtbStopLoss.RangeMax = 0
        Me.xtbStopLoss.RangeMin = 0
        Me.xtbStopLoss.Required = True
        Me.xtbStopLoss.SaveData = True
        Me.xtbStopLoss.Size = New System.Drawing.Size(47, 20)
        Me.xtbStopLoss.TabIndex = 6
        Me.xtbStopLoss.TabOnReturnKey = True
        Me.xtbStopLoss.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbStopLoss.ValidData = False
        Me.xtbStopLoss.ValidKeys = ""
        Me.xtbStopLoss.ValidKeysData = Nothing
        '
        'chkDblRev
        '
        Me.chkDblRev.AutoSize = True
        Me.chkDblRev.Location = New System.Drawing.Point(12, 129)
        Me.chkDblRev.Name = "chkDblRev"
        Me.chkDblRev.Size = New System.Drawing.Size(207, 17)
        Me.chkDblRev.TabIndex = 9
        Me.chkDblRev.Text = "Double Quantity at each reversal point"
        Me.chkDblRev.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optAtLimit)
        Me.Panel1.Controls.Add(Me.optAtMkt)
        Me.Panel1.Location = New System.Drawing.Point(12, 102)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(259, 21)
        Me.Panel1.TabIndex = 8
        '
        'optAtMkt
        '
        Me.optAtMkt.AutoSize = True
        Me.optAtMkt.Location = New System.Drawing.Point(0, 1)
        Me.optAtMkt.Name = "optAtMkt"
        Me.optAtMkt.Size = New System.Drawing.Size(58, 17)
        Me.optAtMkt.TabIndex = 0
        Me.optAtMkt.TabStop = True
        Me.optAtMkt.Text = "Market"
        Me.optAtMkt.UseVisualStyleBackColor = True
        '
        'lblOrd
        '
        Me.lblOrd.AutoSize = True
        Me.lblOrd.Location = New System.Drawing.Point(9, 87)
        Me.lblOrd.Name = "lblOrd"
        Me.lblOrd.Size = New System.Drawing.Size(75, 13)
        Me.lblOrd.TabIndex = 7
        Me.lblOrd.Text = "Place Order at"
        '
        'optAtLimit
        '
        Me.optAtLimit.AutoSize = True
        Me.optAtLimit.Location = New System.Drawing.Point(64, 1)
        Me.optAtLimit.Name = "optAtLimit"
        Me.optAtLimit.Size = New System.Drawing.Size(81, 17)
        Me.optAtLimit.TabIndex = 1
        Me.optAtLimit.TabStop = True
        Me.optAtLimit.Text = "Limit as IOC"
        Me.optAtLimit.UseVisualStyleBackColor = True
        '
        'frmStrat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(283, 180)
        Me.Controls.Add(Me.lblOrd)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chkDblRev)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.xtbStopLoss)
        Me.Controls.Add(Me.lblStopLoss)
        Me.Controls.Add(Me.xtbTkProf)
        Me.Controls.Add(Me.lblTkProf)
        Me.Controls.Add(Me.xtbQty)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.lblComp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmStrat"
        Me.Text = "Strategy"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblComp As System.Windows.Forms.Label
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents xtbQty As xtb.xtb
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblTkProf As System.Windows.Forms.Label
    Friend WithEvents xtbTkProf As xtb.xtb
    Friend WithEvents lblStopLoss As System.Windows.Forms.Label
    Friend WithEvents xtbStopLoss As xtb.xtb
    Friend WithEvents chkDblRev As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optAtLimit As System.Windows.Forms.RadioButton
    Friend WithEvents optAtMkt As System.Windows.Forms.RadioButton
    Friend WithEvents lblOrd As System.Windows.Forms.Label
End Class
