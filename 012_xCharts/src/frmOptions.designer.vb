<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.tabOptions = New System.Windows.Forms.TabControl
        Me.tpgParams = New System.Windows.Forms.TabPage
        Me.pnlParam = New System.Windows.Forms.Panel
        Me.btnToDisp1 = New System.Windows.Forms.Button
        Me.cmbMA = New System.Windows.Forms.ComboBox
        Me.cmbHLC = New System.Windows.Forms.ComboBox
        Me.xtbMAPer = New xtb.xtb(Me.components)
        Me.xtbPer4 = New xtb.xtb(Me.components)
        Me.xtbPer3 = New xtb.xtb(Me.components)
        Me.lblHLC = New System.Windows.Forms.Label
        Me.lblPer4 = New System.Windows.Forms.Label
        Me.lblMA = New System.Windows.Forms.Label
        Me.lblPer3 = New System.Windows.Forms.Label
        Me.xtbPer2 = New xtb.xtb(Me.components)
        Me.lblPer2 = New System.Windows.Forms.Label
        Me.xtbPer1 = New xtb.xtb(Me.components)
        Me.lblPer1 = New System.Windows.Forms.Label
        Me.tpgDisplay = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnToParam = New System.Windows.Forms.Button
        Me.btnToSubChart = New System.Windows.Forms.Button
        Me.grpLine2 = New System.Windows.Forms.GroupBox
        Me.chkEqTo2 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkPriceBased2 = New System.Windows.Forms.CheckBox
        Me.cmbStyle2 = New System.Windows.Forms.ComboBox
        Me.nudWt2 = New ClassLibrary.clsNumUpDn
        Me.lblStyle2 = New System.Windows.Forms.Label
        Me.lblWt2 = New System.Windows.Forms.Label
        Me.lblDnClr2 = New System.Windows.Forms.Label
        Me.lblUpClr2 = New System.Windows.Forms.Label
        Me.picDnClr2 = New System.Windows.Forms.PictureBox
        Me.picUpClr2 = New System.Windows.Forms.PictureBox
        Me.optZB2 = New System.Windows.Forms.RadioButton
        Me.optSimple2 = New System.Windows.Forms.RadioButton
        Me.grpLine1 = New System.Windows.Forms.GroupBox
        Me.chkEqTo1 = New System.Windows.Forms.CheckBox
        Me.lblDiv1 = New System.Windows.Forms.Label
        Me.chkPriceBased1 = New System.Windows.Forms.CheckBox
        Me.cmbStyle1 = New System.Windows.Forms.ComboBox
        Me.nudWt1 = New ClassLibrary.clsNumUpDn
        Me.lblStyle1 = New System.Windows.Forms.Label
        Me.lblWt1 = New System.Windows.Forms.Label
        Me.lblDnClr1 = New System.Windows.Forms.Label
        Me.lblUpClr1 = New System.Windows.Forms.Label
        Me.picDnClr1 = New System.Windows.Forms.PictureBox
        Me.picUpClr1 = New System.Windows.Forms.PictureBox
        Me.optZB1 = New System.Windows.Forms.RadioButton
        Me.optSimple1 = New System.Windows.Forms.RadioButton
        Me.tpgSubChart = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnToDisp2 = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.chkIndScale = New System.Windows.Forms.CheckBox
        Me.clstWnd = New System.Windows.Forms.CheckedListBox
        Me.tabOptions.SuspendLayout()
        Me.tpgParams.SuspendLayout()
        Me.pnlParam.SuspendLayout()
        Me.tpgDisplay.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpLine2.SuspendLayout()
        CType(Me.nudWt2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDnClr2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUpClr2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLine1.SuspendLayout()
        CType(Me.nudWt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDnClr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUpClr1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgSubChart.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.tpgParams)
        Me.tabOptions.Controls.Add(Me.tpgDisplay)
        Me.tabOptions.Controls.Add(Me.tpgSubChart)
        Me.tabOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabOptions.Location = New System.Drawing.Point(0, 0)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SelectedIndex = 0
        Me.tabOptions.Size = New System.Drawing.Size(292, 263)
        Me.tabOptions.TabIndex = 1
        '
        'tpgParams
        '
        Me.tpgParams.BackColor = System.Drawing.Color.Azure
        Me.tpgParams.Controls.Add(Me.pnlParam)
        Me.tpgParams.Controls.Add(Me.cmbMA)
        Me.tpgParams.Controls.Add(Me.cmbHLC)
        Me.tpgParams.Controls.Add(Me.xtbMAPer)
        Me.tpgParams.Controls.Add(Me.xtbPer4)
        Me.tpgParams.Controls.Add(Me.xtbPer3)
        Me.tpgParams.Controls.Add(Me.lblHLC)
        Me.tpgParams.Controls.Add(Me.lblPer4)
        Me.tpgParams.Controls.Add(Me.lblMA)
        Me.tpgParams.Controls.Add(Me.lblPer3)
        Me.tpgParams.Controls.Add(Me.xtbPer2)
        Me.tpgParams.Controls.Add(Me.lblPer2)
        Me.tpgParams.Controls.Add(Me.xtbPer1)
        Me.tpgParams.Controls.Add(Me.lblPer1)
        Me.tpgParams.Location = New System.Drawing.Point(4, 22)
        Me.tpgParams.Name = "tpgParams"
        Me.tpgParams.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgParams.Size = New System.Drawing.Size(284, 237)
        Me.tpgParams.TabIndex = 0
        Me.tpgParams.Text = "Parameters"
        '
        'pnlParam
        '
        Me.pnlParam.Controls.Add(Me.btnToDisp1)
        Me.pnlParam.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlParam.Location = New System.Drawing.Point(3, 207)
        Me.pnlParam.Name = "pnlParam"
        Me.pnlParam.Size = New System.Drawing.Size(278, 27)
        Me.pnlParam.TabIndex = 40
        '
        'btnToDisp1
        '
        Me.btnToDisp1.Location = New System.Drawing.Point(226, 3)
        Me.btnToDisp1.Name = "btnToDisp1"
        Me.btnToDisp1.Size = New System.Drawing.Size(50, 21)
        Me.btnToDisp1.TabIndex = 0
        Me.btnToDisp1.Text = "Next"
        Me.btnToDisp1.UseVisualStyleBackColor = False
        '
        'cmbMA
        '
        Me.cmbMA.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbMA.FormattingEnabled = True
        Me.cmbMA.Location = New System.Drawing.Point(84, 148)
        Me.cmbMA.Name = "cmbMA"
        Me.cmbMA.Size = New System.Drawing.Size(131, 21)
        Me.cmbMA.TabIndex = 38
        Me.cmbMA.Visible = False
        '
        'cmbHLC
        '
        Me.cmbHLC.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbHLC.FormattingEnabled = True
        Me.cmbHLC.Location = New System.Drawing.Point(84, 13)
        Me.cmbHLC.Name = "cmbHLC"
        Me.cmbHLC.Size = New System.Drawing.Size(133, 21)
        Me.cmbHLC.TabIndex = 39
        Me.cmbHLC.Visible = False
        '
        'xtbMAPer
        '
        Me.xtbMAPer.Alignment = 0
        Me.xtbMAPer.AllowNegative = False
        Me.xtbMAPer.AllowSpaces = True
        Me.xtbMAPer.AllowSplChars = False
        Me.xtbMAPer.Appearance = 0
        Me.xtbMAPer.AssocCtl = ""
        Me.xtbMAPer.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMAPer.BorderStyle1 = 1
        Me.xtbMAPer.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbMAPer.DataType = CType(6, xtb.xtb.eDataType)
        Me.xtbMAPer.DateMask = "dd/mm/yyyy"
        Me.xtbMAPer.DecimalPlaces = CType(0, Short)
        Me.xtbMAPer.DefaultText = ""
        Me.xtbMAPer.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMAPer.Editable = True
        Me.xtbMAPer.FieldName = ""
        Me.xtbMAPer.ForeColor = System.Drawing.Color.Black
        Me.xtbMAPer.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMAPer.InlineLabel = ""
        Me.xtbMAPer.Location = New System.Drawing.Point(221, 148)
        Me.xtbMAPer.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMAPer.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMAPer.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMAPer.MaintainState = True
        Me.xtbMAPer.MaxLength = 3
        Me.xtbMAPer.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMAPer.Name = "xtbMAPer"
        Me.xtbMAPer.Persist = False
        Me.xtbMAPer.RangeMax = 0
        Me.xtbMAPer.RangeMin = 0
        Me.xtbMAPer.Required = True
        Me.xtbMAPer.SaveData = True
        Me.xtbMAPer.Size = New System.Drawing.Size(40, 20)
        Me.xtbMAPer.TabIndex = 37
        Me.xtbMAPer.TabOnReturnKey = True
        Me.xtbMAPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbMAPer.ValidData = False
        Me.xtbMAPer.ValidKeys = ""
        Me.xtbMAPer.ValidKeysData = Nothing
        Me.xtbMAPer.Visible = False
        '
        'xtbPer4
        '
        Me.xtbPer4.Alignment = 0
        Me.xtbPer4.AllowNegative = False
        Me.xtbPer4.AllowSpaces = True
        Me.xtbPer4.AllowSplChars = False
        Me.xtbPer4.Appearance = 0
        Me.xtbPer4.AssocCtl = ""
        Me.xtbPer4.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer4.BorderStyle1 = 1
        Me.xtbPer4.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPer4.DataType = CType(6, xtb.xtb.eDataType)
        Me.xtbPer4.DateMask = "dd/mm/yyyy"
        Me.xtbPer4.DecimalPlaces = CType(0, Short)
        Me.xtbPer4.DefaultText = ""
        Me.xtbPer4.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPer4.Editable = True
        Me.xtbPer4.FieldName = ""
        Me.xtbPer4.ForeColor = System.Drawing.Color.Black
        Me.xtbPer4.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer4.InlineLabel = ""
        Me.xtbPer4.Location = New System.Drawing.Point(84, 121)
        Me.xtbPer4.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPer4.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer4.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer4.MaintainState = True
        Me.xtbPer4.MaxLength = 5
        Me.xtbPer4.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer4.Name = "xtbPer4"
        Me.xtbPer4.Persist = False
        Me.xtbPer4.RangeMax = 0
        Me.xtbPer4.RangeMin = 0
        Me.xtbPer4.Required = True
        Me.xtbPer4.SaveData = True
        Me.xtbPer4.Size = New System.Drawing.Size(40, 20)
        Me.xtbPer4.TabIndex = 37
        Me.xtbPer4.TabOnReturnKey = True
        Me.xtbPer4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbPer4.ValidData = False
        Me.xtbPer4.ValidKeys = ""
        Me.xtbPer4.ValidKeysData = Nothing
        Me.xtbPer4.Visible = False
        '
        'xtbPer3
        '
        Me.xtbPer3.Alignment = 0
        Me.xtbPer3.AllowNegative = False
        Me.xtbPer3.AllowSpaces = True
        Me.xtbPer3.AllowSplChars = False
        Me.xtbPer3.Appearance = 0
        Me.xtbPer3.AssocCtl = ""
        Me.xtbPer3.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer3.BorderStyle1 = 1
        Me.xtbPer3.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPer3.DataType = CType(6, xtb.xtb.eDataType)
        Me.xtbPer3.DateMask = "dd/mm/yyyy"
        Me.xtbPer3.DecimalPlaces = CType(0, Short)
        Me.xtbPer3.DefaultText = ""
        Me.xtbPer3.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPer3.Editable = True
        Me.xtbPer3.FieldName = ""
        Me.xtbPer3.ForeColor = System.Drawing.Color.Black
        Me.xtbPer3.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer3.InlineLabel = ""
        Me.xtbPer3.Location = New System.Drawing.Point(84, 94)
        Me.xtbPer3.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPer3.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer3.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer3.MaintainState = True
        Me.xtbPer3.MaxLength = 5
        Me.xtbPer3.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer3.Name = "xtbPer3"
        Me.xtbPer3.Persist = False
        Me.xtbPer3.RangeMax = 0
        Me.xtbPer3.RangeMin = 0
        Me.xtbPer3.Required = True
        Me.xtbPer3.SaveData = True
        Me.xtbPer3.Size = New System.Drawing.Size(40, 20)
        Me.xtbPer3.TabIndex = 37
        Me.xtbPer3.TabOnReturnKey = True
        Me.xtbPer3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbPer3.ValidData = False
        Me.xtbPer3.ValidKeys = ""
        Me.xtbPer3.ValidKeysData = Nothing
        Me.xtbPer3.Visible = False
        '
        'lblHLC
        '
        Me.lblHLC.AutoSize = True
        Me.lblHLC.Location = New System.Drawing.Point(13, 16)
        Me.lblHLC.Name = "lblHLC"
        Me.lblHLC.Size = New System.Drawing.Size(45, 13)
        Me.lblHLC.TabIndex = 34
        Me.lblHLC.Text = "Apply to"
        Me.lblHLC.Visible = False
        '
        'lblPer4
        '
        Me.lblPer4.AutoSize = True
        Me.lblPer4.Location = New System.Drawing.Point(13, 124)
        Me.lblPer4.Name = "lblPer4"
        Me.lblPer4.Size = New System.Drawing.Size(17, 13)
        Me.lblPer4.TabIndex = 30
        Me.lblPer4.Text = "xx"
        Me.lblPer4.Visible = False
        '
        'lblMA
        '
        Me.lblMA.AutoSize = True
        Me.lblMA.Location = New System.Drawing.Point(13, 151)
        Me.lblMA.Name = "lblMA"
        Me.lblMA.Size = New System.Drawing.Size(50, 13)
        Me.lblMA.TabIndex = 31
        Me.lblMA.Text = "Mov Avg"
        Me.lblMA.Visible = False
        '
        'lblPer3
        '
        Me.lblPer3.AutoSize = True
        Me.lblPer3.Location = New System.Drawing.Point(13, 97)
        Me.lblPer3.Name = "lblPer3"
        Me.lblPer3.Size = New System.Drawing.Size(17, 13)
        Me.lblPer3.TabIndex = 30
        Me.lblPer3.Text = "xx"
        Me.lblPer3.Visible = False
        '
        'xtbPer2
        '
        Me.xtbPer2.Alignment = 0
        Me.xtbPer2.AllowNegative = False
        Me.xtbPer2.AllowSpaces = True
        Me.xtbPer2.AllowSplChars = False
        Me.xtbPer2.Appearance = 0
        Me.xtbPer2.AssocCtl = ""
        Me.xtbPer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer2.BorderStyle1 = 1
        Me.xtbPer2.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPer2.DataType = CType(6, xtb.xtb.eDataType)
        Me.xtbPer2.DateMask = "dd/mm/yyyy"
        Me.xtbPer2.DecimalPlaces = CType(0, Short)
        Me.xtbPer2.DefaultText = ""
        Me.xtbPer2.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPer2.Editable = True
        Me.xtbPer2.FieldName = ""
        Me.xtbPer2.ForeColor = System.Drawing.Color.Black
        Me.xtbPer2.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer2.InlineLabel = ""
        Me.xtbPer2.Location = New System.Drawing.Point(84, 67)
        Me.xtbPer2.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPer2.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer2.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer2.MaintainState = True
        Me.xtbPer2.MaxLength = 5
        Me.xtbPer2.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer2.Name = "xtbPer2"
        Me.xtbPer2.Persist = False
        Me.xtbPer2.RangeMax = 0
        Me.xtbPer2.RangeMin = 0
        Me.xtbPer2.Required = True
        Me.xtbPer2.SaveData = True
        Me.xtbPer2.Size = New System.Drawing.Size(40, 20)
        Me.xtbPer2.TabIndex = 36
        Me.xtbPer2.TabOnReturnKey = True
        Me.xtbPer2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbPer2.ValidData = False
        Me.xtbPer2.ValidKeys = ""
        Me.xtbPer2.ValidKeysData = Nothing
        Me.xtbPer2.Visible = False
        '
        'lblPer2
        '
        Me.lblPer2.AutoSize = True
        Me.lblPer2.Location = New System.Drawing.Point(13, 70)
        Me.lblPer2.Name = "lblPer2"
        Me.lblPer2.Size = New System.Drawing.Size(17, 13)
        Me.lblPer2.TabIndex = 33
        Me.lblPer2.Text = "xx"
        Me.lblPer2.Visible = False
        '
        'xtbPer1
        '
        Me.xtbPer1.Alignment = 0
        Me.xtbPer1.AllowNegative = False
        Me.xtbPer1.AllowSpaces = True
        Me.xtbPer1.AllowSplChars = False
        Me.xtbPer1.Appearance = 0
        Me.xtbPer1.AssocCtl = ""
        Me.xtbPer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPer1.BorderStyle1 = 1
        Me.xtbPer1.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbPer1.DataType = CType(6, xtb.xtb.eDataType)
        Me.xtbPer1.DateMask = "dd/mm/yyyy"
        Me.xtbPer1.DecimalPlaces = CType(0, Short)
        Me.xtbPer1.DefaultText = ""
        Me.xtbPer1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPer1.Editable = True
        Me.xtbPer1.FieldName = ""
        Me.xtbPer1.ForeColor = System.Drawing.Color.Black
        Me.xtbPer1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPer1.InlineLabel = ""
        Me.xtbPer1.Location = New System.Drawing.Point(84, 40)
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
        Me.xtbPer1.TabIndex = 35
        Me.xtbPer1.TabOnReturnKey = True
        Me.xtbPer1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbPer1.ValidData = True
        Me.xtbPer1.ValidKeys = ""
        Me.xtbPer1.ValidKeysData = Nothing
        Me.xtbPer1.Visible = False
        '
        'lblPer1
        '
        Me.lblPer1.AutoSize = True
        Me.lblPer1.Location = New System.Drawing.Point(13, 43)
        Me.lblPer1.Name = "lblPer1"
        Me.lblPer1.Size = New System.Drawing.Size(17, 13)
        Me.lblPer1.TabIndex = 32
        Me.lblPer1.Text = "xx"
        Me.lblPer1.Visible = False
        '
        'tpgDisplay
        '
        Me.tpgDisplay.BackColor = System.Drawing.Color.Azure
        Me.tpgDisplay.Controls.Add(Me.Panel2)
        Me.tpgDisplay.Controls.Add(Me.grpLine2)
        Me.tpgDisplay.Controls.Add(Me.grpLine1)
        Me.tpgDisplay.Location = New System.Drawing.Point(4, 22)
        Me.tpgDisplay.Name = "tpgDisplay"
        Me.tpgDisplay.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgDisplay.Size = New System.Drawing.Size(284, 237)
        Me.tpgDisplay.TabIndex = 1
        Me.tpgDisplay.Text = "Display"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnToParam)
        Me.Panel2.Controls.Add(Me.btnToSubChart)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 207)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(278, 27)
        Me.Panel2.TabIndex = 41
        '
        'btnToParam
        '
        Me.btnToParam.Location = New System.Drawing.Point(3, 3)
        Me.btnToParam.Name = "btnToParam"
        Me.btnToParam.Size = New System.Drawing.Size(50, 21)
        Me.btnToParam.TabIndex = 2
        Me.btnToParam.Text = "Back"
        Me.btnToParam.UseVisualStyleBackColor = False
        '
        'btnToSubChart
        '
        Me.btnToSubChart.Location = New System.Drawing.Point(226, 3)
        Me.btnToSubChart.Name = "btnToSubChart"
        Me.btnToSubChart.Size = New System.Drawing.Size(50, 21)
        Me.btnToSubChart.TabIndex = 1
        Me.btnToSubChart.Text = "Next"
        Me.btnToSubChart.UseVisualStyleBackColor = False
        '
        'grpLine2
        '
        Me.grpLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLine2.Controls.Add(Me.chkEqTo2)
        Me.grpLine2.Controls.Add(Me.Label1)
        Me.grpLine2.Controls.Add(Me.chkPriceBased2)
        Me.grpLine2.Controls.Add(Me.cmbStyle2)
        Me.grpLine2.Controls.Add(Me.nudWt2)
        Me.grpLine2.Controls.Add(Me.lblStyle2)
        Me.grpLine2.Controls.Add(Me.lblWt2)
        Me.grpLine2.Controls.Add(Me.lblDnClr2)
        Me.grpLine2.Controls.Add(Me.lblUpClr2)
        Me.grpLine2.Controls.Add(Me.picDnClr2)
        Me.grpLine2.Controls.Add(Me.picUpClr2)
        Me.grpLine2.Controls.Add(Me.optZB2)
        Me.grpLine2.Controls.Add(Me.optSimple2)
        Me.grpLine2.Location = New System.Drawing.Point(8, 106)
        Me.grpLine2.Name = "grpLine2"
        Me.grpLine2.Size = New System.Drawing.Size(268, 94)
        Me.grpLine2.TabIndex = 0
        Me.grpLine2.TabStop = False
        Me.grpLine2.Text = "Properties : Line 2"
        '
        'chkEqTo2
        '
        Me.chkEqTo2.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkEqTo2.Location = New System.Drawing.Point(164, 18)
        Me.chkEqTo2.Name = "chkEqTo2"
        Me.chkEqTo2.Size = New System.Drawing.Size(18, 18)
        Me.chkEqTo2.TabIndex = 32
        Me.chkEqTo2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(87, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1, 62)
        Me.Label1.TabIndex = 31
        '
        'chkPriceBased2
        '
        Me.chkPriceBased2.AutoSize = True
        Me.chkPriceBased2.Enabled = False
        Me.chkPriceBased2.Location = New System.Drawing.Point(98, 66)
        Me.chkPriceBased2.Name = "chkPriceBased2"
        Me.chkPriceBased2.Size = New System.Drawing.Size(83, 17)
        Me.chkPriceBased2.TabIndex = 30
        Me.chkPriceBased2.Text = "&Price Based"
        Me.chkPriceBased2.UseVisualStyleBackColor = True
        '
        'cmbStyle2
        '
        Me.cmbStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbStyle2.FormattingEnabled = True
        Me.cmbStyle2.Location = New System.Drawing.Point(213, 39)
        Me.cmbStyle2.Name = "cmbStyle2"
        Me.cmbStyle2.Size = New System.Drawing.Size(42, 21)
        Me.cmbStyle2.TabIndex = 29
        '
        'nudWt2
        '
        Me.nudWt2.Location = New System.Drawing.Point(137, 40)
        Me.nudWt2.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nudWt2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWt2.Name = "nudWt2"
        Me.nudWt2.Size = New System.Drawing.Size(35, 20)
        Me.nudWt2.TabIndex = 28
        Me.nudWt2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblStyle2
        '
        Me.lblStyle2.AutoSize = True
        Me.lblStyle2.Location = New System.Drawing.Point(183, 42)
        Me.lblStyle2.Name = "lblStyle2"
        Me.lblStyle2.Size = New System.Drawing.Size(30, 13)
        Me.lblStyle2.TabIndex = 27
        Me.lblStyle2.Text = "&Style"
        '
        'lblWt2
        '
        Me.lblWt2.AutoSize = True
        Me.lblWt2.Location = New System.Drawing.Point(95, 43)
        Me.lblWt2.Name = "lblWt2"
        Me.lblWt2.Size = New System.Drawing.Size(41, 13)
        Me.lblWt2.TabIndex = 27
        Me.lblWt2.Text = "&Weight"
        '
        'lblDnClr2
        '
        Me.lblDnClr2.AutoSize = True
        Me.lblDnClr2.Location = New System.Drawing.Point(183, 21)
        Me.lblDnClr2.Name = "lblDnClr2"
        Me.lblDnClr2.Size = New System.Drawing.Size(48, 13)
        Me.lblDnClr2.TabIndex = 25
        Me.lblDnClr2.Text = "&Dn Color"
        '
        'lblUpClr2
        '
        Me.lblUpClr2.AutoSize = True
        Me.lblUpClr2.Location = New System.Drawing.Point(95, 21)
        Me.lblUpClr2.Name = "lblUpClr2"
        Me.lblUpClr2.Size = New System.Drawing.Size(48, 13)
        Me.lblUpClr2.TabIndex = 25
        Me.lblUpClr2.Text = "&Up Color"
        '
        'picDnClr2
        '
        Me.picDnClr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picDnClr2.Location = New System.Drawing.Point(232, 20)
        Me.picDnClr2.Name = "picDnClr2"
        Me.picDnClr2.Size = New System.Drawing.Size(14, 14)
        Me.picDnClr2.TabIndex = 24
        Me.picDnClr2.TabStop = False
        '
        'picUpClr2
        '
        Me.picUpClr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picUpClr2.Location = New System.Drawing.Point(144, 20)
        Me.picUpClr2.Name = "picUpClr2"
        Me.picUpClr2.Size = New System.Drawing.Size(14, 14)
        Me.picUpClr2.TabIndex = 24
        Me.picUpClr2.TabStop = False
        '
        'optZB2
        '
        Me.optZB2.AutoSize = True
        Me.optZB2.Enabled = False
        Me.optZB2.Location = New System.Drawing.Point(8, 65)
        Me.optZB2.Name = "optZB2"
        Me.optZB2.Size = New System.Drawing.Size(77, 17)
        Me.optZB2.TabIndex = 0
        Me.optZB2.TabStop = True
        Me.optZB2.Text = "ZeroBased"
        Me.optZB2.UseVisualStyleBackColor = True
        '
        'optSimple2
        '
        Me.optSimple2.AutoSize = True
        Me.optSimple2.Location = New System.Drawing.Point(8, 19)
        Me.optSimple2.Name = "optSimple2"
        Me.optSimple2.Size = New System.Drawing.Size(56, 17)
        Me.optSimple2.TabIndex = 0
        Me.optSimple2.TabStop = True
        Me.optSimple2.Text = "Simple"
        Me.optSimple2.UseVisualStyleBackColor = True
        '
        'grpLine1
        '
        Me.grpLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLine1.Controls.Add(Me.chkEqTo1)
        Me.grpLine1.Controls.Add(Me.lblDiv1)
        Me.grpLine1.Controls.Add(Me.chkPriceBased1)
        Me.grpLine1.Controls.Add(Me.cmbStyle1)
        Me.grpLine1.Controls.Add(Me.nudWt1)
        Me.grpLine1.Controls.Add(Me.lblStyle1)
        Me.grpLine1.Controls.Add(Me.lblWt1)
        Me.grpLine1.Controls.Add(Me.lblDnClr1)
        Me.grpLine1.Controls.Add(Me.lblUpClr1)
        Me.grpLine1.Controls.Add(Me.picDnClr1)
        Me.grpLine1.Controls.Add(Me.picUpClr1)
        Me.grpLine1.Controls.Add(Me.optZB1)
        Me.grpLine1.Controls.Add(Me.optSimple1)
        Me.grpLine1.Location = New System.Drawing.Point(8, 6)
        Me.grpLine1.Name = "grpLine1"
        Me.grpLine1.Size = New System.Drawing.Size(268, 94)
        Me.grpLine1.TabIndex = 0
        Me.grpLine1.TabStop = False
        Me.grpLine1.Text = "Properties : Line 1"
        '
        'chkEqTo1
        '
        Me.chkEqTo1.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkEqTo1.Location = New System.Drawing.Point(164, 18)
        Me.chkEqTo1.Name = "chkEqTo1"
        Me.chkEqTo1.Size = New System.Drawing.Size(18, 18)
        Me.chkEqTo1.TabIndex = 32
        Me.chkEqTo1.UseVisualStyleBackColor = True
        '
        'lblDiv1
        '
        Me.lblDiv1.BackColor = System.Drawing.Color.Black
        Me.lblDiv1.Location = New System.Drawing.Point(87, 21)
        Me.lblDiv1.Name = "lblDiv1"
        Me.lblDiv1.Size = New System.Drawing.Size(1, 62)
        Me.lblDiv1.TabIndex = 31
        '
        'chkPriceBased1
        '
        Me.chkPriceBased1.AutoSize = True
        Me.chkPriceBased1.Enabled = False
        Me.chkPriceBased1.Location = New System.Drawing.Point(98, 66)
        Me.chkPriceBased1.Name = "chkPriceBased1"
        Me.chkPriceBased1.Size = New System.Drawing.Size(83, 17)
        Me.chkPriceBased1.TabIndex = 30
        Me.chkPriceBased1.Text = "&Price Based"
        Me.chkPriceBased1.UseVisualStyleBackColor = True
        '
        'cmbStyle1
        '
        Me.cmbStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbStyle1.FormattingEnabled = True
        Me.cmbStyle1.Location = New System.Drawing.Point(213, 39)
        Me.cmbStyle1.Name = "cmbStyle1"
        Me.cmbStyle1.Size = New System.Drawing.Size(42, 21)
        Me.cmbStyle1.TabIndex = 29
        '
        'nudWt1
        '
        Me.nudWt1.Location = New System.Drawing.Point(137, 40)
        Me.nudWt1.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nudWt1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWt1.Name = "nudWt1"
        Me.nudWt1.Size = New System.Drawing.Size(35, 20)
        Me.nudWt1.TabIndex = 28
        Me.nudWt1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblStyle1
        '
        Me.lblStyle1.AutoSize = True
        Me.lblStyle1.Location = New System.Drawing.Point(183, 42)
        Me.lblStyle1.Name = "lblStyle1"
        Me.lblStyle1.Size = New System.Drawing.Size(30, 13)
        Me.lblStyle1.TabIndex = 27
        Me.lblStyle1.Text = "&Style"
        '
        'lblWt1
        '
        Me.lblWt1.AutoSize = True
        Me.lblWt1.Location = New System.Drawing.Point(95, 43)
        Me.lblWt1.Name = "lblWt1"
        Me.lblWt1.Size = New System.Drawing.Size(41, 13)
        Me.lblWt1.TabIndex = 27
        Me.lblWt1.Text = "&Weight"
        '
        'lblDnClr1
        '
        Me.lblDnClr1.AutoSize = True
        Me.lblDnClr1.Location = New System.Drawing.Point(183, 21)
        Me.lblDnClr1.Name = "lblDnClr1"
        Me.lblDnClr1.Size = New System.Drawing.Size(48, 13)
        Me.lblDnClr1.TabIndex = 25
        Me.lblDnClr1.Text = "&Dn Color"
        '
        'lblUpClr1
        '
        Me.lblUpClr1.AutoSize = True
        Me.lblUpClr1.Location = New System.Drawing.Point(95, 21)
        Me.lblUpClr1.Name = "lblUpClr1"
        Me.lblUpClr1.Size = New System.Drawing.Size(48, 13)
        Me.lblUpClr1.TabIndex = 25
        Me.lblUpClr1.Text = "&Up Color"
        '
        'picDnClr1
        '
        Me.picDnClr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picDnClr1.Location = New System.Drawing.Point(232, 20)
        Me.picDnClr1.Name = "picDnClr1"
        Me.picDnClr1.Size = New System.Drawing.Size(14, 14)
        Me.picDnClr1.TabIndex = 24
        Me.picDnClr1.TabStop = False
        '
        'picUpClr1
        '
        Me.picUpClr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picUpClr1.Location = New System.Drawing.Point(144, 20)
        Me.picUpClr1.Name = "picUpClr1"
        Me.picUpClr1.Size = New System.Drawing.Size(14, 14)
        Me.picUpClr1.TabIndex = 24
        Me.picUpClr1.TabStop = False
        '
        'optZB1
        '
        Me.optZB1.AutoSize = True
        Me.optZB1.Enabled = False
        Me.optZB1.Location = New System.Drawing.Point(8, 65)
        Me.optZB1.Name = "optZB1"
        Me.optZB1.Size = New System.Drawing.Size(77, 17)
        Me.optZB1.TabIndex = 0
        Me.optZB1.TabStop = True
        Me.optZB1.Text = "ZeroBased"
        Me.optZB1.UseVisualStyleBackColor = True
        '
        'optSimple1
        '
        Me.optSimple1.AutoSize = True
        Me.optSimple1.Location = New System.Drawing.Point(8, 19)
        Me.optSimple1.Name = "optSimple1"
        Me.optSimple1.Size = New System.Drawing.Size(56, 17)
        Me.optSimple1.TabIndex = 0
        Me.optSimple1.TabStop = True
        Me.optSimple1.Text = "Simple"
        Me.optSimple1.UseVisualStyleBackColor = True
        '
        'tpgSubChart
        '
        Me.tpgSubChart.BackColor = System.Drawing.Color.Azure
        Me.tpgSubChart.Controls.Add(Me.Panel3)
        Me.tpgSubChart.Controls.Add(Me.chkIndScale)
        Me.tpgSubChart.Controls.Add(Me.clstWnd)
        Me.tpgSubChart.Location = New System.Drawing.Point(4, 22)
        Me.tpgSubChart.Name = "tpgSubChart"
        Me.tpgSubChart.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgSubChart.Size = New System.Drawing.Size(284, 237)
        Me.tpgSubChart.TabIndex = 2
        Me.tpgSubChart.Text = "Sub Chart"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnToDisp2)
        Me.Panel3.Controls.Add(Me.btnApply)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 207)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(278, 27)
        Me.Panel3.TabIndex = 41
        '
        'btnToDisp2
        '
        Me.btnToDisp2.Location = New System.Drawing.Point(3, 3)
        Me.btnToDisp2.Name = "btnToDisp2"
        Me.btnToDisp2.Size = New System.Drawing.Size(50, 21)
        Me.btnToDisp2.TabIndex = 3
        Me.btnToDisp2.Text = "Back"
        Me.btnToDisp2.UseVisualStyleBackColor = False
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(226, 3)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(50, 21)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'chkIndScale
        '
        Me.chkIndScale.AutoSize = True
        Me.chkIndScale.Enabled = False
        Me.chkIndScale.Location = New System.Drawing.Point(6, 115)
        Me.chkIndScale.Name = "chkIndScale"
        Me.chkIndScale.Size = New System.Drawing.Size(116, 17)
        Me.chkIndScale.TabIndex = 1
        Me.chkIndScale.Text = "Independent Scale"
        Me.chkIndScale.UseVisualStyleBackColor = True
        '
        'clstWnd
        '
        Me.clstWnd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clstWnd.CheckOnClick = True
        Me.clstWnd.Enabled = False
        Me.clstWnd.FormattingEnabled = True
        Me.clstWnd.Location = New System.Drawing.Point(6, 6)
        Me.clstWnd.Name = "clstWnd"
        Me.clstWnd.Size = New System.Drawing.Size(270, 94)
        Me.clstWnd.TabIndex = 0
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(292, 263)
        Me.Controls.Add(Me.tabOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmOptions"
        Me.Text = "Options for"
        Me.tabOptions.ResumeLayout(False)
        Me.tpgParams.ResumeLayout(False)
        Me.tpgParams.PerformLayout()
        Me.pnlParam.ResumeLayout(False)
        Me.tpgDisplay.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.grpLine2.ResumeLayout(False)
        Me.grpLine2.PerformLayout()
        CType(Me.nudWt2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDnClr2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUpClr2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLine1.ResumeLayout(False)
        Me.grpLine1.PerformLayout()
        CType(Me.nudWt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDnClr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUpClr1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgSubChart.ResumeLayout(False)
        Me.tpgSubChart.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabOptions As System.Windows.Forms.TabControl
    Friend WithEvents tpgParams As System.Windows.Forms.TabPage
    Friend WithEvents cmbMA As System.Windows.Forms.ComboBox
    Friend WithEvents cmbHLC As System.Windows.Forms.ComboBox
    Friend WithEvents xtbMAPer As xtb.xtb
    Friend WithEvents xtbPer4 As xtb.xtb
    Friend WithEvents xtbPer3 As xtb.xtb
    Friend WithEvents lblHLC As System.Windows.Forms.Label
    Friend WithEvents lblPer4 As System.Windows.Forms.Label
    Friend WithEvents lblMA As System.Windows.Forms.Label
    Friend WithEvents lblPer3 As System.Windows.Forms.Label
    Friend WithEvents xtbPer2 As xtb.xtb
    Friend WithEvents lblPer2 As System.Windows.Forms.Label
    Friend WithEvents xtbPer1 As xtb.xtb
    Friend WithEvents lblPer1 As System.Windows.Forms.Label
    Friend WithEvents tpgDisplay As System.Windows.Forms.TabPage
    Friend WithEvents grpLine2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkPriceBased2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbStyle2 As System.Windows.Forms.ComboBox
    Friend WithEvents nudWt2 As ClassLibrary.clsNumUpDn
    Friend WithEvents lblStyle2 As System.Windows.Forms.Label
    Friend WithEvents lblWt2 As System.Windows.Forms.Label
    Friend WithEvents lblDnClr2 As System.Windows.Forms.Label
    Friend WithEvents lblUpClr2 As System.Windows.Forms.Label
    Friend WithEvents picDnClr2 As System.Windows.Forms.PictureBox
    Friend WithEvents picUpClr2 As System.Windows.Forms.PictureBox
    Friend WithEvents optZB2 As System.Windows.Forms.RadioButton
    Friend WithEvents optSimple2 As System.Windows.Forms.RadioButton
    Friend WithEvents grpLine1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDiv1 As System.Windows.Forms.Label
    Friend WithEvents chkPriceBased1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbStyle1 As System.Windows.Forms.ComboBox
    Friend WithEvents nudWt1 As ClassLibrary.clsNumUpDn
    Friend WithEvents lblStyle1 As System.Windows.Forms.Label
    Friend WithEvents lblWt1 As System.Windows.Forms.Label
    Friend WithEvents lblDnClr1 As System.Windows.Forms.Label
    Friend WithEvents lblUpClr1 As System.Windows.Forms.Label
    Friend WithEvents picDnClr1 As System.Windows.Forms.PictureBox
    Friend WithEvents picUpClr1 As System.Windows.Forms.PictureBox
    Friend WithEvents optZB1 As System.Windows.Forms.RadioButton
    Friend WithEvents optSimple1 As System.Windows.Forms.RadioButton
    Friend WithEvents tpgSubChart As System.Windows.Forms.TabPage
    Friend WithEvents chkIndScale As System.Windows.Forms.CheckBox
    Friend WithEvents clstWnd As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnlParam As System.Windows.Forms.Panel
    Friend WithEvents btnToDisp1 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnToParam As System.Windows.Forms.Button
    Friend WithEvents btnToSubChart As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnToDisp2 As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents chkEqTo1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkEqTo2 As System.Windows.Forms.CheckBox
End Class
