<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChoiceMM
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
        Me.components = New System.ComponentModel.Container
        Me.txtCont = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.xtbARR4 = New xtb.xtb(Me.components)
        Me.xtbBRR4 = New xtb.xtb(Me.components)
        Me.xtbAQR4 = New xtb.xtb(Me.components)
        Me.xtbBQR4 = New xtb.xtb(Me.components)
        Me.xtbARR3 = New xtb.xtb(Me.components)
        Me.xtbBRR3 = New xtb.xtb(Me.components)
        Me.xtbAQR3 = New xtb.xtb(Me.components)
        Me.xtbBQR3 = New xtb.xtb(Me.components)
        Me.xtbARR2 = New xtb.xtb(Me.components)
        Me.xtbBRR2 = New xtb.xtb(Me.components)
        Me.xtbAQR2 = New xtb.xtb(Me.components)
        Me.xtbBQR2 = New xtb.xtb(Me.components)
        Me.xtbARR1 = New xtb.xtb(Me.components)
        Me.xtbBRR1 = New xtb.xtb(Me.components)
        Me.xtbARR0 = New xtb.xtb(Me.components)
        Me.xtbAQR1 = New xtb.xtb(Me.components)
        Me.xtbBRR0 = New xtb.xtb(Me.components)
        Me.xtbAQR0 = New xtb.xtb(Me.components)
        Me.xtbBQR1 = New xtb.xtb(Me.components)
        Me.xtbBQR0 = New xtb.xtb(Me.components)
        Me.lblAsks = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblBQMult = New System.Windows.Forms.Label
        Me.lblBids = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.txtCont.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.xtbARR4)
        Me.Panel1.Controls.Add(Me.xtbBRR4)
        Me.Panel1.Controls.Add(Me.xtbAQR4)
        Me.Panel1.Controls.Add(Me.xtbBQR4)
        Me.Panel1.Controls.Add(Me.xtbARR3)
        Me.Panel1.Controls.Add(Me.xtbBRR3)
        Me.Panel1.Controls.Add(Me.xtbAQR3)
        Me.Panel1.Controls.Add(Me.xtbBQR3)
        Me.Panel1.Controls.Add(Me.xtbARR2)
        Me.Panel1.Controls.Add(Me.xtbBRR2)
        Me.Panel1.Controls.Add(Me.xtbAQR2)
        Me.Panel1.Controls.Add(Me.xtbBQR2)
        Me.Panel1.Controls.Add(Me.xtbARR1)
        Me.Panel1.Controls.Add(Me.xtbBRR1)
        Me.Panel1.Controls.Add(Me.xtbARR0)
        Me.Panel1.Controls.Add(Me.xtbAQR1)
        Me.Panel1.Controls.Add(Me.xtbBRR0)
        Me.Panel1.Controls.Add(Me.xtbAQR0)
        Me.Panel1.Controls.Add(Me.xtbBQR1)
        Me.Panel1.Controls.Add(Me.xtbBQR0)
        Me.Panel1.Controls.Add(Me.lblAsks)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblBQMult)
        Me.Panel1.Controls.Add(Me.lblBids)
        Me.Panel1.Controls.Add(Me.txtCont)
        Me.Panel1.Location = New System.Drawing.Point(6, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(271, 205)
        Me.Panel1.TabIndex = 0
        '
        'xtbARR4
        '
        Me.xtbARR4.Alignment = 0
        Me.xtbARR4.AllowDefaultDate = True
        Me.xtbARR4.AllowNegative = False
        Me.xtbARR4.AllowSpaces = False
        Me.xtbARR4.AllowSplChars = False
        Me.xtbARR4.Appearance = 0
        Me.xtbARR4.AssocCtl = ""
        Me.xtbARR4.AutoCorrectDates = True
        Me.xtbARR4.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR4.BorderStyle1 = 1
        Me.xtbARR4.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbARR4.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbARR4.DateMask = "dd/mm/yyyy"
        Me.xtbARR4.DecimalPlaces = CType(2, Short)
        Me.xtbARR4.DefaultText = ""
        Me.xtbARR4.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbARR4.Editable = True
        Me.xtbARR4.FieldName = ""
        Me.xtbARR4.ForeColor = System.Drawing.Color.Black
        Me.xtbARR4.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR4.InlineLabel = ""
        Me.xtbARR4.Location = New System.Drawing.Point(205, 173)
        Me.xtbARR4.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbARR4.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR4.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR4.MaintainState = True
        Me.xtbARR4.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR4.Name = "xtbARR4"
        Me.xtbARR4.Persist = False
        Me.xtbARR4.RangeMax = 0
        Me.xtbARR4.RangeMin = 0
        Me.xtbARR4.Required = True
        Me.xtbARR4.SaveData = True
        Me.xtbARR4.Size = New System.Drawing.Size(56, 20)
        Me.xtbARR4.TabIndex = 26
        Me.xtbARR4.TabOnReturnKey = True
        Me.xtbARR4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbARR4.ValidData = False
        Me.xtbARR4.ValidKeys = ""
        Me.xtbARR4.ValidKeysData = Nothing
        '
        'xtbBRR4
        '
        Me.xtbBRR4.Alignment = 0
        Me.xtbBRR4.AllowDefaultDate = True
        Me.xtbBRR4.AllowNegative = False
        Me.xtbBRR4.AllowSpaces = False
        Me.xtbBRR4.AllowSplChars = False
        Me.xtbBRR4.Appearance = 0
        Me.xtbBRR4.AssocCtl = ""
        Me.xtbBRR4.AutoCorrectDates = True
        Me.xtbBRR4.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR4.BorderStyle1 = 1
        Me.xtbBRR4.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBRR4.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBRR4.DateMask = "dd/mm/yyyy"
        Me.xtbBRR4.DecimalPlaces = CType(2, Short)
        Me.xtbBRR4.DefaultText = ""
        Me.xtbBRR4.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBRR4.Editable = True
        Me.xtbBRR4.FieldName = ""
        Me.xtbBRR4.ForeColor = System.Drawing.Color.Black
        Me.xtbBRR4.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR4.InlineLabel = ""
        Me.xtbBRR4.Location = New System.Drawing.Point(64, 173)
        Me.xtbBRR4.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBRR4.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR4.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR4.MaintainState = True
        Me.xtbBRR4.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR4.Name = "xtbBRR4"
        Me.xtbBRR4.Persist = False
        Me.xtbBRR4.RangeMax = 0
        Me.xtbBRR4.RangeMin = 0
        Me.xtbBRR4.Required = True
        Me.xtbBRR4.SaveData = True
        Me.xtbBRR4.Size = New System.Drawing.Size(56, 20)
        Me.xtbBRR4.TabIndex = 24
        Me.xtbBRR4.TabOnReturnKey = True
        Me.xtbBRR4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBRR4.ValidData = False
        Me.xtbBRR4.ValidKeys = ""
        Me.xtbBRR4.ValidKeysData = Nothing
        '
        'xtbAQR4
        '
        Me.xtbAQR4.Alignment = 0
        Me.xtbAQR4.AllowDefaultDate = True
        Me.xtbAQR4.AllowNegative = False
        Me.xtbAQR4.AllowSpaces = False
        Me.xtbAQR4.AllowSplChars = False
        Me.xtbAQR4.Appearance = 0
        Me.xtbAQR4.AssocCtl = ""
        Me.xtbAQR4.AutoCorrectDates = True
        Me.xtbAQR4.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR4.BorderStyle1 = 1
        Me.xtbAQR4.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbAQR4.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbAQR4.DateMask = "dd/mm/yyyy"
        Me.xtbAQR4.DecimalPlaces = CType(2, Short)
        Me.xtbAQR4.DefaultText = ""
        Me.xtbAQR4.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAQR4.Editable = True
        Me.xtbAQR4.FieldName = ""
        Me.xtbAQR4.ForeColor = System.Drawing.Color.Black
        Me.xtbAQR4.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR4.InlineLabel = ""
        Me.xtbAQR4.Location = New System.Drawing.Point(147, 173)
        Me.xtbAQR4.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAQR4.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR4.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR4.MaintainState = True
        Me.xtbAQR4.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR4.Name = "xtbAQR4"
        Me.xtbAQR4.Persist = False
        Me.xtbAQR4.RangeMax = 0
        Me.xtbAQR4.RangeMin = 0
        Me.xtbAQR4.Required = True
        Me.xtbAQR4.SaveData = True
        Me.xtbAQR4.Size = New System.Drawing.Size(49, 20)
        Me.xtbAQR4.TabIndex = 25
        Me.xtbAQR4.TabOnReturnKey = True
        Me.xtbAQR4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAQR4.ValidData = False
        Me.xtbAQR4.ValidKeys = ""
        Me.xtbAQR4.ValidKeysData = Nothing
        '
        'xtbBQR4
        '
        Me.xtbBQR4.Alignment = 0
        Me.xtbBQR4.AllowDefaultDate = True
        Me.xtbBQR4.AllowNegative = False
        Me.xtbBQR4.AllowSpaces = False
        Me.xtbBQR4.AllowSplChars = False
        Me.xtbBQR4.Appearance = 0
        Me.xtbBQR4.AssocCtl = ""
        Me.xtbBQR4.AutoCorrectDates = True
        Me.xtbBQR4.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR4.BorderStyle1 = 1
        Me.xtbBQR4.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBQR4.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBQR4.DateMask = "dd/mm/yyyy"
        Me.xtbBQR4.DecimalPlaces = CType(2, Short)
        Me.xtbBQR4.DefaultText = ""
        Me.xtbBQR4.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBQR4.Editable = True
        Me.xtbBQR4.FieldName = ""
        Me.xtbBQR4.ForeColor = System.Drawing.Color.Black
        Me.xtbBQR4.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR4.InlineLabel = ""
        Me.xtbBQR4.Location = New System.Drawing.Point(6, 173)
        Me.xtbBQR4.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBQR4.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR4.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR4.MaintainState = True
        Me.xtbBQR4.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR4.Name = "xtbBQR4"
        Me.xtbBQR4.Persist = False
        Me.xtbBQR4.RangeMax = 0
        Me.xtbBQR4.RangeMin = 0
        Me.xtbBQR4.Required = True
        Me.xtbBQR4.SaveData = True
        Me.xtbBQR4.Size = New System.Drawing.Size(49, 20)
        Me.xtbBQR4.TabIndex = 23
        Me.xtbBQR4.TabOnReturnKey = True
        Me.xtbBQR4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBQR4.ValidData = False
        Me.xtbBQR4.ValidKeys = ""
        Me.xtbBQR4.ValidKeysData = Nothing
        '
        'xtbARR3
        '
        Me.xtbARR3.Alignment = 0
        Me.xtbARR3.AllowDefaultDate = True
        Me.xtbARR3.AllowNegative = False
        Me.xtbARR3.AllowSpaces = False
        Me.xtbARR3.AllowSplChars = False
        Me.xtbARR3.Appearance = 0
        Me.xtbARR3.AssocCtl = ""
        Me.xtbARR3.AutoCorrectDates = True
        Me.xtbARR3.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR3.BorderStyle1 = 1
        Me.xtbARR3.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbARR3.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbARR3.DateMask = "dd/mm/yyyy"
        Me.xtbARR3.DecimalPlaces = CType(2, Short)
        Me.xtbARR3.DefaultText = ""
        Me.xtbARR3.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbARR3.Editable = True
        Me.xtbARR3.FieldName = ""
        Me.xtbARR3.ForeColor = System.Drawing.Color.Black
        Me.xtbARR3.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR3.InlineLabel = ""
        Me.xtbARR3.Location = New System.Drawing.Point(205, 152)
        Me.xtbARR3.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbARR3.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR3.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR3.MaintainState = True
        Me.xtbARR3.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR3.Name = "xtbARR3"
        Me.xtbARR3.Persist = False
        Me.xtbARR3.RangeMax = 0
        Me.xtbARR3.RangeMin = 0
        Me.xtbARR3.Required = True
        Me.xtbARR3.SaveData = True
        Me.xtbARR3.Size = New System.Drawing.Size(56, 20)
        Me.xtbARR3.TabIndex = 22
        Me.xtbARR3.TabOnReturnKey = True
        Me.xtbARR3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbARR3.ValidData = False
        Me.xtbARR3.ValidKeys = ""
        Me.xtbARR3.ValidKeysData = Nothing
        '
        'xtbBRR3
        '
        Me.xtbBRR3.Alignment = 0
        Me.xtbBRR3.AllowDefaultDate = True
        Me.xtbBRR3.AllowNegative = False
        Me.xtbBRR3.AllowSpaces = False
        Me.xtbBRR3.AllowSplChars = False
        Me.xtbBRR3.Appearance = 0
        Me.xtbBRR3.AssocCtl = ""
        Me.xtbBRR3.AutoCorrectDates = True
        Me.xtbBRR3.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR3.BorderStyle1 = 1
        Me.xtbBRR3.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBRR3.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBRR3.DateMask = "dd/mm/yyyy"
        Me.xtbBRR3.DecimalPlaces = CType(2, Short)
        Me.xtbBRR3.DefaultText = ""
        Me.xtbBRR3.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBRR3.Editable = True
        Me.xtbBRR3.FieldName = ""
        Me.xtbBRR3.ForeColor = System.Drawing.Color.Black
        Me.xtbBRR3.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR3.InlineLabel = ""
        Me.xtbBRR3.Location = New System.Drawing.Point(64, 152)
        Me.xtbBRR3.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBRR3.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR3.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR3.MaintainState = True
        Me.xtbBRR3.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR3.Name = "xtbBRR3"
        Me.xtbBRR3.Persist = False
        Me.xtbBRR3.RangeMax = 0
        Me.xtbBRR3.RangeMin = 0
        Me.xtbBRR3.Required = True
        Me.xtbBRR3.SaveData = True
        Me.xtbBRR3.Size = New System.Drawing.Size(56, 20)
        Me.xtbBRR3.TabIndex = 20
        Me.xtbBRR3.TabOnReturnKey = True
        Me.xtbBRR3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBRR3.ValidData = False
        Me.xtbBRR3.ValidKeys = ""
        Me.xtbBRR3.ValidKeysData = Nothing
        '
        'xtbAQR3
        '
        Me.xtbAQR3.Alignment = 0
        Me.xtbAQR3.AllowDefaultDate = True
        Me.xtbAQR3.AllowNegative = False
        Me.xtbAQR3.AllowSpaces = False
        Me.xtbAQR3.AllowSplChars = False
        Me.xtbAQR3.Appearance = 0
        Me.xtbAQR3.AssocCtl = ""
        Me.xtbAQR3.AutoCorrectDates = True
        Me.xtbAQR3.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR3.BorderStyle1 = 1
        Me.xtbAQR3.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbAQR3.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbAQR3.DateMask = "dd/mm/yyyy"
        Me.xtbAQR3.DecimalPlaces = CType(2, Short)
        Me.xtbAQR3.DefaultText = ""
        Me.xtbAQR3.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAQR3.Editable = True
        Me.xtbAQR3.FieldName = ""
        Me.xtbAQR3.ForeColor = System.Drawing.Color.Black
        Me.xtbAQR3.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR3.InlineLabel = ""
        Me.xtbAQR3.Location = New System.Drawing.Point(147, 152)
        Me.xtbAQR3.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAQR3.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR3.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR3.MaintainState = True
        Me.xtbAQR3.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR3.Name = "xtbAQR3"
        Me.xtbAQR3.Persist = False
        Me.xtbAQR3.RangeMax = 0
        Me.xtbAQR3.RangeMin = 0
        Me.xtbAQR3.Required = True
        Me.xtbAQR3.SaveData = True
        Me.xtbAQR3.Size = New System.Drawing.Size(49, 20)
        Me.xtbAQR3.TabIndex = 21
        Me.xtbAQR3.TabOnReturnKey = True
        Me.xtbAQR3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAQR3.ValidData = False
        Me.xtbAQR3.ValidKeys = ""
        Me.xtbAQR3.ValidKeysData = Nothing
        '
        'xtbBQR3
        '
        Me.xtbBQR3.Alignment = 0
        Me.xtbBQR3.AllowDefaultDate = True
        Me.xtbBQR3.AllowNegative = False
        Me.xtbBQR3.AllowSpaces = False
        Me.xtbBQR3.AllowSplChars = False
        Me.xtbBQR3.Appearance = 0
        Me.xtbBQR3.AssocCtl = ""
        Me.xtbBQR3.AutoCorrectDates = True
        Me.xtbBQR3.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR3.BorderStyle1 = 1
        Me.xtbBQR3.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBQR3.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBQR3.DateMask = "dd/mm/yyyy"
        Me.xtbBQR3.DecimalPlaces = CType(2, Short)
        Me.xtbBQR3.DefaultText = ""
        Me.xtbBQR3.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBQR3.Editable = True
        Me.xtbBQR3.FieldName = ""
        Me.xtbBQR3.ForeColor = System.Drawing.Color.Black
        Me.xtbBQR3.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR3.InlineLabel = ""
        Me.xtbBQR3.Location = New System.Drawing.Point(6, 152)
        Me.xtbBQR3.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBQR3.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR3.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR3.MaintainState = True
        Me.xtbBQR3.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR3.Name = "xtbBQR3"
        Me.xtbBQR3.Persist = False
        Me.xtbBQR3.RangeMax = 0
        Me.xtbBQR3.RangeMin = 0
        Me.xtbBQR3.Required = True
        Me.xtbBQR3.SaveData = True
        Me.xtbBQR3.Size = New System.Drawing.Size(49, 20)
        Me.xtbBQR3.TabIndex = 19
        Me.xtbBQR3.TabOnReturnKey = True
        Me.xtbBQR3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBQR3.ValidData = False
        Me.xtbBQR3.ValidKeys = ""
        Me.xtbBQR3.ValidKeysData = Nothing
        '
        'xtbARR2
        '
        Me.xtbARR2.Alignment = 0
        Me.xtbARR2.AllowDefaultDate = True
        Me.xtbARR2.AllowNegative = False
        Me.xtbARR2.AllowSpaces = False
        Me.xtbARR2.AllowSplChars = False
        Me.xtbARR2.Appearance = 0
        Me.xtbARR2.AssocCtl = ""
        Me.xtbARR2.AutoCorrectDates = True
        Me.xtbARR2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR2.BorderStyle1 = 1
        Me.xtbARR2.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbARR2.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbARR2.DateMask = "dd/mm/yyyy"
        Me.xtbARR2.DecimalPlaces = CType(2, Short)
        Me.xtbARR2.DefaultText = ""
        Me.xtbARR2.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbARR2.Editable = True
        Me.xtbARR2.FieldName = ""
        Me.xtbARR2.ForeColor = System.Drawing.Color.Black
        Me.xtbARR2.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR2.InlineLabel = ""
        Me.xtbARR2.Location = New System.Drawing.Point(205, 131)
        Me.xtbARR2.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbARR2.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR2.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR2.MaintainState = True
        Me.xtbARR2.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR2.Name = "xtbARR2"
        Me.xtbARR2.Persist = False
        Me.xtbARR2.RangeMax = 0
        Me.xtbARR2.RangeMin = 0
        Me.xtbARR2.Required = True
        Me.xtbARR2.SaveData = True
        Me.xtbARR2.Size = New System.Drawing.Size(56, 20)
        Me.xtbARR2.TabIndex = 18
        Me.xtbARR2.TabOnReturnKey = True
        Me.xtbARR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbARR2.ValidData = False
        Me.xtbARR2.ValidKeys = ""
        Me.xtbARR2.ValidKeysData = Nothing
        '
        'xtbBRR2
        '
        Me.xtbBRR2.Alignment = 0
        Me.xtbBRR2.AllowDefaultDate = True
        Me.xtbBRR2.AllowNegative = False
        Me.xtbBRR2.AllowSpaces = False
        Me.xtbBRR2.AllowSplChars = False
        Me.xtbBRR2.Appearance = 0
        Me.xtbBRR2.AssocCtl = ""
        Me.xtbBRR2.AutoCorrectDates = True
        Me.xtbBRR2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR2.BorderStyle1 = 1
        Me.xtbBRR2.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBRR2.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBRR2.DateMask = "dd/mm/yyyy"
        Me.xtbBRR2.DecimalPlaces = CType(2, Short)
        Me.xtbBRR2.DefaultText = ""
        Me.xtbBRR2.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBRR2.Editable = True
        Me.xtbBRR2.FieldName = ""
        Me.xtbBRR2.ForeColor = System.Drawing.Color.Black
        Me.xtbBRR2.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR2.InlineLabel = ""
        Me.xtbBRR2.Location = New System.Drawing.Point(64, 131)
        Me.xtbBRR2.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBRR2.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR2.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR2.MaintainState = True
        Me.xtbBRR2.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR2.Name = "xtbBRR2"
        Me.xtbBRR2.Persist = False
        Me.xtbBRR2.RangeMax = 0
        Me.xtbBRR2.RangeMin = 0
        Me.xtbBRR2.Required = True
        Me.xtbBRR2.SaveData = True
        Me.xtbBRR2.Size = New System.Drawing.Size(56, 20)
        Me.xtbBRR2.TabIndex = 16
        Me.xtbBRR2.TabOnReturnKey = True
        Me.xtbBRR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBRR2.ValidData = False
        Me.xtbBRR2.ValidKeys = ""
        Me.xtbBRR2.ValidKeysData = Nothing
        '
        'xtbAQR2
        '
        Me.xtbAQR2.Alignment = 0
        Me.xtbAQR2.AllowDefaultDate = True
        Me.xtbAQR2.AllowNegative = False
        Me.xtbAQR2.AllowSpaces = False
        Me.xtbAQR2.AllowSplChars = False
        Me.xtbAQR2.Appearance = 0
        Me.xtbAQR2.AssocCtl = ""
        Me.xtbAQR2.AutoCorrectDates = True
        Me.xtbAQR2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR2.BorderStyle1 = 1
        Me.xtbAQR2.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbAQR2.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbAQR2.DateMask = "dd/mm/yyyy"
        Me.xtbAQR2.DecimalPlaces = CType(2, Short)
        Me.xtbAQR2.DefaultText = ""
        Me.xtbAQR2.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAQR2.Editable = True
        Me.xtbAQR2.FieldName = ""
        Me.xtbAQR2.ForeColor = System.Drawing.Color.Black
        Me.xtbAQR2.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR2.InlineLabel = ""
        Me.xtbAQR2.Location = New System.Drawing.Point(147, 131)
        Me.xtbAQR2.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAQR2.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR2.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR2.MaintainState = True
        Me.xtbAQR2.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR2.Name = "xtbAQR2"
        Me.xtbAQR2.Persist = False
        Me.xtbAQR2.RangeMax = 0
        Me.xtbAQR2.RangeMin = 0
        Me.xtbAQR2.Required = True
        Me.xtbAQR2.SaveData = True
        Me.xtbAQR2.Size = New System.Drawing.Size(49, 20)
        Me.xtbAQR2.TabIndex = 17
        Me.xtbAQR2.TabOnReturnKey = True
        Me.xtbAQR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAQR2.ValidData = False
        Me.xtbAQR2.ValidKeys = ""
        Me.xtbAQR2.ValidKeysData = Nothing
        '
        'xtbBQR2
        '
        Me.xtbBQR2.Alignment = 0
        Me.xtbBQR2.AllowDefaultDate = True
        Me.xtbBQR2.AllowNegative = False
        Me.xtbBQR2.AllowSpaces = False
        Me.xtbBQR2.AllowSplChars = False
        Me.xtbBQR2.Appearance = 0
        Me.xtbBQR2.AssocCtl = ""
        Me.xtbBQR2.AutoCorrectDates = True
        Me.xtbBQR2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR2.BorderStyle1 = 1
        Me.xtbBQR2.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBQR2.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBQR2.DateMask = "dd/mm/yyyy"
        Me.xtbBQR2.DecimalPlaces = CType(2, Short)
        Me.xtbBQR2.DefaultText = ""
        Me.xtbBQR2.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBQR2.Editable = True
        Me.xtbBQR2.FieldName = ""
        Me.xtbBQR2.ForeColor = System.Drawing.Color.Black
        Me.xtbBQR2.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR2.InlineLabel = ""
        Me.xtbBQR2.Location = New System.Drawing.Point(6, 131)
        Me.xtbBQR2.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBQR2.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR2.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR2.MaintainState = True
        Me.xtbBQR2.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR2.Name = "xtbBQR2"
        Me.xtbBQR2.Persist = False
        Me.xtbBQR2.RangeMax = 0
        Me.xtbBQR2.RangeMin = 0
        Me.xtbBQR2.Required = True
        Me.xtbBQR2.SaveData = True
        Me.xtbBQR2.Size = New System.Drawing.Size(49, 20)
        Me.xtbBQR2.TabIndex = 15
        Me.xtbBQR2.TabOnReturnKey = True
        Me.xtbBQR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBQR2.ValidData = False
        Me.xtbBQR2.ValidKeys = ""
        Me.xtbBQR2.ValidKeysData = Nothing
        '
        'xtbARR1
        '
        Me.xtbARR1.Alignment = 0
        Me.xtbARR1.AllowDefaultDate = True
        Me.xtbARR1.AllowNegative = False
        Me.xtbARR1.AllowSpaces = False
        Me.xtbARR1.AllowSplChars = False
        Me.xtbARR1.Appearance = 0
        Me.xtbARR1.AssocCtl = ""
        Me.xtbARR1.AutoCorrectDates = True
        Me.xtbARR1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR1.BorderStyle1 = 1
        Me.xtbARR1.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbARR1.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbARR1.DateMask = "dd/mm/yyyy"
        Me.xtbARR1.DecimalPlaces = CType(2, Short)
        Me.xtbARR1.DefaultText = ""
        Me.xtbARR1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbARR1.Editable = True
        Me.xtbARR1.FieldName = ""
        Me.xtbARR1.ForeColor = System.Drawing.Color.Black
        Me.xtbARR1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR1.InlineLabel = ""
        Me.xtbARR1.Location = New System.Drawing.Point(205, 110)
        Me.xtbARR1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbARR1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR1.MaintainState = True
        Me.xtbARR1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR1.Name = "xtbARR1"
        Me.xtbARR1.Persist = False
        Me.xtbARR1.RangeMax = 0
        Me.xtbARR1.RangeMin = 0
        Me.xtbARR1.Required = True
        Me.xtbARR1.SaveData = True
        Me.xtbARR1.Size = New System.Drawing.Size(56, 20)
        Me.xtbARR1.TabIndex = 14
        Me.xtbARR1.TabOnReturnKey = True
        Me.xtbARR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbARR1.ValidData = False
        Me.xtbARR1.ValidKeys = ""
        Me.xtbARR1.ValidKeysData = Nothing
        '
        'xtbBRR1
        '
        Me.xtbBRR1.Alignment = 0
        Me.xtbBRR1.AllowDefaultDate = True
        Me.xtbBRR1.AllowNegative = False
        Me.xtbBRR1.AllowSpaces = False
        Me.xtbBRR1.AllowSplChars = False
        Me.xtbBRR1.Appearance = 0
        Me.xtbBRR1.AssocCtl = ""
        Me.xtbBRR1.AutoCorrectDates = True
        Me.xtbBRR1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR1.BorderStyle1 = 1
        Me.xtbBRR1.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBRR1.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBRR1.DateMask = "dd/mm/yyyy"
        Me.xtbBRR1.DecimalPlaces = CType(2, Short)
        Me.xtbBRR1.DefaultText = ""
        Me.xtbBRR1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBRR1.Editable = True
        Me.xtbBRR1.FieldName = ""
        Me.xtbBRR1.ForeColor = System.Drawing.Color.Black
        Me.xtbBRR1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR1.InlineLabel = ""
        Me.xtbBRR1.Location = New System.Drawing.Point(64, 110)
        Me.xtbBRR1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBRR1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR1.MaintainState = True
        Me.xtbBRR1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR1.Name = "xtbBRR1"
        Me.xtbBRR1.Persist = False
        Me.xtbBRR1.RangeMax = 0
        Me.xtbBRR1.RangeMin = 0
        Me.xtbBRR1.Required = True
        Me.xtbBRR1.SaveData = True
        Me.xtbBRR1.Size = New System.Drawing.Size(56, 20)
        Me.xtbBRR1.TabIndex = 12
        Me.xtbBRR1.TabOnReturnKey = True
        Me.xtbBRR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBRR1.ValidData = False
        Me.xtbBRR1.ValidKeys = ""
        Me.xtbBRR1.ValidKeysData = Nothing
        '
        'xtbARR0
        '
        Me.xtbARR0.Alignment = 0
        Me.xtbARR0.AllowDefaultDate = True
        Me.xtbARR0.AllowNegative = False
        Me.xtbARR0.AllowSpaces = False
        Me.xtbARR0.AllowSplChars = False
        Me.xtbARR0.Appearance = 0
        Me.xtbARR0.AssocCtl = ""
        Me.xtbARR0.AutoCorrectDates = True
        Me.xtbARR0.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR0.BorderStyle1 = 1
        Me.xtbARR0.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbARR0.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbARR0.DateMask = "dd/mm/yyyy"
        Me.xtbARR0.DecimalPlaces = CType(2, Short)
        Me.xtbARR0.DefaultText = ""
        Me.xtbARR0.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbARR0.Editable = True
        Me.xtbARR0.FieldName = ""
        Me.xtbARR0.ForeColor = System.Drawing.Color.Black
        Me.xtbARR0.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR0.InlineLabel = ""
        Me.xtbARR0.Location = New System.Drawing.Point(205, 89)
        Me.xtbARR0.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbARR0.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR0.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbARR0.MaintainState = True
        Me.xtbARR0.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbARR0.Name = "xtbARR0"
        Me.xtbARR0.Persist = False
        Me.xtbARR0.RangeMax = 0
        Me.xtbARR0.RangeMin = 0
        Me.xtbARR0.Required = True
        Me.xtbARR0.SaveData = True
        Me.xtbARR0.Size = New System.Drawing.Size(56, 20)
        Me.xtbARR0.TabIndex = 10
        Me.xtbARR0.TabOnReturnKey = True
        Me.xtbARR0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbARR0.ValidData = False
        Me.xtbARR0.ValidKeys = ""
        Me.xtbARR0.ValidKeysData = Nothing
        '
        'xtbAQR1
        '
        Me.xtbAQR1.Alignment = 0
        Me.xtbAQR1.AllowDefaultDate = True
        Me.xtbAQR1.AllowNegative = False
        Me.xtbAQR1.AllowSpaces = False
        Me.xtbAQR1.AllowSplChars = False
        Me.xtbAQR1.Appearance = 0
        Me.xtbAQR1.AssocCtl = ""
        Me.xtbAQR1.AutoCorrectDates = True
        Me.xtbAQR1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR1.BorderStyle1 = 1
        Me.xtbAQR1.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbAQR1.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbAQR1.DateMask = "dd/mm/yyyy"
        Me.xtbAQR1.DecimalPlaces = CType(2, Short)
        Me.xtbAQR1.DefaultText = ""
        Me.xtbAQR1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAQR1.Editable = True
        Me.xtbAQR1.FieldName = ""
        Me.xtbAQR1.ForeColor = System.Drawing.Color.Black
        Me.xtbAQR1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR1.InlineLabel = ""
        Me.xtbAQR1.Location = New System.Drawing.Point(147, 110)
        Me.xtbAQR1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAQR1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR1.MaintainState = True
        Me.xtbAQR1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR1.Name = "xtbAQR1"
        Me.xtbAQR1.Persist = False
        Me.xtbAQR1.RangeMax = 0
        Me.xtbAQR1.RangeMin = 0
        Me.xtbAQR1.Required = True
        Me.xtbAQR1.SaveData = True
        Me.xtbAQR1.Size = New System.Drawing.Size(49, 20)
        Me.xtbAQR1.TabIndex = 13
        Me.xtbAQR1.TabOnReturnKey = True
        Me.xtbAQR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAQR1.ValidData = False
        Me.xtbAQR1.ValidKeys = ""
        Me.xtbAQR1.ValidKeysData = Nothing
        '
        'xtbBRR0
        '
        Me.xtbBRR0.Alignment = 0
        Me.xtbBRR0.AllowDefaultDate = True
        Me.xtbBRR0.AllowNegative = False
        Me.xtbBRR0.AllowSpaces = False
        Me.xtbBRR0.AllowSplChars = False
        Me.xtbBRR0.Appearance = 0
        Me.xtbBRR0.AssocCtl = ""
        Me.xtbBRR0.AutoCorrectDates = True
        Me.xtbBRR0.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR0.BorderStyle1 = 1
        Me.xtbBRR0.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBRR0.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBRR0.DateMask = "dd/mm/yyyy"
        Me.xtbBRR0.DecimalPlaces = CType(2, Short)
        Me.xtbBRR0.DefaultText = ""
        Me.xtbBRR0.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBRR0.Editable = True
        Me.xtbBRR0.FieldName = ""
        Me.xtbBRR0.ForeColor = System.Drawing.Color.Black
        Me.xtbBRR0.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR0.InlineLabel = ""
        Me.xtbBRR0.Location = New System.Drawing.Point(64, 89)
        Me.xtbBRR0.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBRR0.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR0.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBRR0.MaintainState = True
        Me.xtbBRR0.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBRR0.Name = "xtbBRR0"
        Me.xtbBRR0.Persist = False
        Me.xtbBRR0.RangeMax = 0
        Me.xtbBRR0.RangeMin = 0
        Me.xtbBRR0.Required = True
        Me.xtbBRR0.SaveData = True
        Me.xtbBRR0.Size = New System.Drawing.Size(56, 20)
        Me.xtbBRR0.TabIndex = 8
        Me.xtbBRR0.TabOnReturnKey = True
        Me.xtbBRR0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBRR0.ValidData = False
        Me.xtbBRR0.ValidKeys = ""
        Me.xtbBRR0.ValidKeysData = Nothing
        '
        'xtbAQR0
        '
        Me.xtbAQR0.Alignment = 0
        Me.xtbAQR0.AllowDefaultDate = True
        Me.xtbAQR0.AllowNegative = False
        Me.xtbAQR0.AllowSpaces = False
        Me.xtbAQR0.AllowSplChars = False
        Me.xtbAQR0.Appearance = 0
        Me.xtbAQR0.AssocCtl = ""
        Me.xtbAQR0.AutoCorrectDates = True
        Me.xtbAQR0.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR0.BorderStyle1 = 1
        Me.xtbAQR0.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbAQR0.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbAQR0.DateMask = "dd/mm/yyyy"
        Me.xtbAQR0.DecimalPlaces = CType(2, Short)
        Me.xtbAQR0.DefaultText = ""
        Me.xtbAQR0.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAQR0.Editable = True
        Me.xtbAQR0.FieldName = ""
        Me.xtbAQR0.ForeColor = System.Drawing.Color.Black
        Me.xtbAQR0.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR0.InlineLabel = ""
        Me.xtbAQR0.Location = New System.Drawing.Point(147, 89)
        Me.xtbAQR0.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAQR0.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR0.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAQR0.MaintainState = True
        Me.xtbAQR0.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAQR0.Name = "xtbAQR0"
        Me.xtbAQR0.Persist = False
        Me.xtbAQR0.RangeMax = 0
        Me.xtbAQR0.RangeMin = 0
        Me.xtbAQR0.Required = True
        Me.xtbAQR0.SaveData = True
        Me.xtbAQR0.Size = New System.Drawing.Size(49, 20)
        Me.xtbAQR0.TabIndex = 9
        Me.xtbAQR0.TabOnReturnKey = True
        Me.xtbAQR0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAQR0.ValidData = False
        Me.xtbAQR0.ValidKeys = ""
        Me.xtbAQR0.ValidKeysData = Nothing
        '
        'xtbBQR1
        '
        Me.xtbBQR1.Alignment = 0
        Me.xtbBQR1.AllowDefaultDate = True
        Me.xtbBQR1.AllowNegative = False
        Me.xtbBQR1.AllowSpaces = False
        Me.xtbBQR1.AllowSplChars = False
        Me.xtbBQR1.Appearance = 0
        Me.xtbBQR1.AssocCtl = ""
        Me.xtbBQR1.AutoCorrectDates = True
        Me.xtbBQR1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR1.BorderStyle1 = 1
        Me.xtbBQR1.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBQR1.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBQR1.DateMask = "dd/mm/yyyy"
        Me.xtbBQR1.DecimalPlaces = CType(2, Short)
        Me.xtbBQR1.DefaultText = ""
        Me.xtbBQR1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBQR1.Editable = True
        Me.xtbBQR1.FieldName = ""
        Me.xtbBQR1.ForeColor = System.Drawing.Color.Black
        Me.xtbBQR1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR1.InlineLabel = ""
        Me.xtbBQR1.Location = New System.Drawing.Point(6, 110)
        Me.xtbBQR1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBQR1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR1.MaintainState = True
        Me.xtbBQR1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR1.Name = "xtbBQR1"
        Me.xtbBQR1.Persist = False
        Me.xtbBQR1.RangeMax = 0
        Me.xtbBQR1.RangeMin = 0
        Me.xtbBQR1.Required = True
        Me.xtbBQR1.SaveData = True
        Me.xtbBQR1.Size = New System.Drawing.Size(49, 20)
        Me.xtbBQR1.TabIndex = 11
        Me.xtbBQR1.TabOnReturnKey = True
        Me.xtbBQR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBQR1.ValidData = False
        Me.xtbBQR1.ValidKeys = ""
        Me.xtbBQR1.ValidKeysData = Nothing
        '
        'xtbBQR0
        '
        Me.xtbBQR0.Alignment = 0
        Me.xtbBQR0.AllowDefaultDate = True
        Me.xtbBQR0.AllowNegative = False
        Me.xtbBQR0.AllowSpaces = False
        Me.xtbBQR0.AllowSplChars = False
        Me.xtbBQR0.Appearance = 0
        Me.xtbBQR0.AssocCtl = ""
        Me.xtbBQR0.AutoCorrectDates = True
        Me.xtbBQR0.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR0.BorderStyle1 = 1
        Me.xtbBQR0.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbBQR0.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbBQR0.DateMask = "dd/mm/yyyy"
        Me.xtbBQR0.DecimalPlaces = CType(2, Short)
        Me.xtbBQR0.DefaultText = ""
        Me.xtbBQR0.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBQR0.Editable = True
        Me.xtbBQR0.FieldName = ""
        Me.xtbBQR0.ForeColor = System.Drawing.Color.Black
        Me.xtbBQR0.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR0.InlineLabel = ""
        Me.xtbBQR0.Location = New System.Drawing.Point(6, 89)
        Me.xtbBQR0.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBQR0.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR0.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBQR0.MaintainState = True
        Me.xtbBQR0.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBQR0.Name = "xtbBQR0"
        Me.xtbBQR0.Persist = False
        Me.xtbBQR0.RangeMax = 0
        Me.xtbBQR0.RangeMin = 0
        Me.xtbBQR0.Required = True
        Me.xtbBQR0.SaveData = True
        Me.xtbBQR0.Size = New System.Drawing.Size(49, 20)
        Me.xtbBQR0.TabIndex = 7
        Me.xtbBQR0.TabOnReturnKey = True
        Me.xtbBQR0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBQR0.ValidData = False
        Me.xtbBQR0.ValidKeys = ""
        Me.xtbBQR0.ValidKeysData = Nothing
        '
        'lblAsks
        '
        Me.lblAsks.AutoSize = True
        Me.lblAsks.Location = New System.Drawing.Point(191, 56)
        Me.lblAsks.Name = "lblAsks"
        Me.lblAsks.Size = New System.Drawing.Size(35, 13)
        Me.lblAsks.TabIndex = 2
        Me.lblAsks.Text = "ASKS"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(199, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Rate Divisor"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(150, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Qty Mult"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(61, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Rate Divisor"
        '
        'lblBQMult
        '
        Me.lblBQMult.AutoSize = True
        Me.lblBQMult.Location = New System.Drawing.Point(11, 72)
        Me.lblBQMult.Name = "lblBQMult"
        Me.lblBQMult.Size = New System.Drawing.Size(46, 13)
        Me.lblBQMult.TabIndex = 3
        Me.lblBQMult.Text = "Qty Mult"
        '
        'lblBids
        '
        Me.lblBids.AutoSize = True
        Me.lblBids.Location = New System.Drawing.Point(45, 56)
        Me.lblBids.Name = "lblBids"
        Me.lblBids.Size = New System.Drawing.Size(32, 13)
        Me.lblBids.TabIndex = 1
        Me.lblBids.Text = "BIDS"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(121, 217)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(195, 217)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmChoiceMM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(284, 251)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmChoiceMM"
        Me.Text = "Tick Strategy"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCont As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblAsks As System.Windows.Forms.Label
    Friend WithEvents lblBids As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBQMult As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents xtbBQR0 As xtb.xtb
    Friend WithEvents xtbARR4 As xtb.xtb
    Friend WithEvents xtbBRR4 As xtb.xtb
    Friend WithEvents xtbAQR4 As xtb.xtb
    Friend WithEvents xtbBQR4 As xtb.xtb
    Friend WithEvents xtbARR3 As xtb.xtb
    Friend WithEvents xtbBRR3 As xtb.xtb
    Friend WithEvents xtbAQR3 As xtb.xtb
    Friend WithEvents xtbBQR3 As xtb.xtb
    Friend WithEvents xtbARR2 As xtb.xtb
    Friend WithEvents xtbBRR2 As xtb.xtb
    Friend WithEvents xtbAQR2 As xtb.xtb
    Friend WithEvents xtbBQR2 As xtb.xtb
    Friend WithEvents xtbARR1 As xtb.xtb
    Friend WithEvents xtbBRR1 As xtb.xtb
    Friend WithEvents xtbARR0 As xtb.xtb
    Friend WithEvents xtbAQR1 As xtb.xtb
    Friend WithEvents xtbBRR0 As xtb.xtb
    Friend WithEvents xtbAQR0 As xtb.xtb
    Friend WithEvents xtbBQR1 As xtb.xtb
End Class
