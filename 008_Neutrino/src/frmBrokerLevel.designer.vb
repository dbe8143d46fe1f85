<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrokerLevel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBrokerLevel))
        Me.lblCirFilt = New System.Windows.Forms.Label
        Me.xtbCirFilt = New xtb.xtb(Me.components)
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.lblNote = New System.Windows.Forms.Label
        Me.lblValLimit = New System.Windows.Forms.Label
        Me.xtbValLimit = New xtb.xtb(Me.components)
        Me.lblTOLimit = New System.Windows.Forms.Label
        Me.xtbQtyLimit = New xtb.xtb(Me.components)
        Me.lblBuyLimit = New System.Windows.Forms.Label
        Me.Xtb1 = New xtb.xtb(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblCirFilt
        '
        Me.lblCirFilt.AutoSize = True
        Me.lblCirFilt.Location = New System.Drawing.Point(12, 139)
        Me.lblCirFilt.Name = "lblCirFilt"
        Me.lblCirFilt.Size = New System.Drawing.Size(110, 13)
        Me.lblCirFilt.TabIndex = 0
        Me.lblCirFilt.Text = "NIFTY Circuit Filter %"
        '
        'xtbCirFilt
        '
        Me.xtbCirFilt.Alignment = 0
        Me.xtbCirFilt.AllowDefaultDate = True
        Me.xtbCirFilt.AllowNegative = False
        Me.xtbCirFilt.AllowSpaces = False
        Me.xtbCirFilt.AllowSplChars = False
        Me.xtbCirFilt.Appearance = 0
        Me.xtbCirFilt.AssocCtl = ""
        Me.xtbCirFilt.AutoCorrectDates = True
        Me.xtbCirFilt.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbCirFilt.BorderStyle1 = 1
        Me.xtbCirFilt.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbCirFilt.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbCirFilt.DateMask = "dd/mm/yyyy"
        Me.xtbCirFilt.DecimalPlaces = CType(1, Short)
        Me.xtbCirFilt.DefaultText = ""
        Me.xtbCirFilt.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbCirFilt.Editable = True
        Me.xtbCirFilt.FieldName = ""
        Me.xtbCirFilt.ForeColor = System.Drawing.Color.Gray
        Me.xtbCirFilt.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbCirFilt.InlineLabel = ""
        Me.xtbCirFilt.Location = New System.Drawing.Point(239, 136)
        Me.xtbCirFilt.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbCirFilt.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbCirFilt.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbCirFilt.MaintainState = True
        Me.xtbCirFilt.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbCirFilt.Name = "xtbCirFilt"
        Me.xtbCirFilt.Persist = False
        Me.xtbCirFilt.RangeMax = 100
        Me.xtbCirFilt.RangeMin = 0
        Me.xtbCirFilt.Required = True
        Me.xtbCirFilt.SaveData = True
        Me.xtbCirFilt.Size = New System.Drawing.Size(47, 21)
        Me.xtbCirFilt.TabIndex = 1
        Me.xtbCirFilt.TabOnReturnKey = True
        Me.xtbCirFilt.Text = "0.0"
        Me.xtbCirFilt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbCirFilt.ValidData = False
        Me.xtbCirFilt.ValidKeys = ""
        Me.xtbCirFilt.ValidKeysData = Nothing
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.Color.Blue
        Me.btnClose.Location = New System.Drawing.Point(214, 174)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 21)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.ForeColor = System.Drawing.Color.Blue
        Me.btnSave.Location = New System.Drawing.Point(143, 174)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 21)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.BackColor = System.Drawing.Color.Azure
        Me.lblNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.Location = New System.Drawing.Point(12, 9)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(274, 13)
        Me.lblNote.TabIndex = 5
        Me.lblNote.Text = "Orders will not be accepted beyond these limits"
        '
        'lblValLimit
        '
        Me.lblValLimit.AutoSize = True
        Me.lblValLimit.Location = New System.Drawing.Point(12, 95)
        Me.lblValLimit.Name = "lblValLimit"
        Me.lblValLimit.Size = New System.Drawing.Size(76, 13)
        Me.lblValLimit.TabIndex = 17
        Me.lblValLimit.Text = "Exposure Limit"
        '
        'xtbValLimit
        '
        Me.xtbValLimit.Alignment = 0
        Me.xtbValLimit.AllowDefaultDate = True
        Me.xtbValLimit.AllowNegative = False
        Me.xtbValLimit.AllowSpaces = True
        Me.xtbValLimit.AllowSplChars = False
        Me.xtbValLimit.Appearance = 0
        Me.xtbValLimit.AssocCtl = ""
        Me.xtbValLimit.AutoCorrectDates = True
        Me.xtbValLimit.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbValLimit.BorderStyle1 = 1
        Me.xtbValLimit.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbValLimit.DataType = CType(6, xtb.xtb.eDataType)
        Me.xtbValLimit.DateMask = "dd/mm/yyyy"
        Me.xtbValLimit.DecimalPlaces = CType(0, Short)
        Me.xtbValLimit.DefaultText = ""
        Me.xtbValLimit.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbValLimit.Editable = True
        Me.xtbValLimit.FieldName = ""
        Me.xtbValLimit.ForeColor = System.Drawing.Color.Gray
        Me.xtbValLimit.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbValLimit.InlineLabel = ""
        Me.xtbValLimit.Location = New System.Drawing.Point(215, 92)
        Me.xtbValLimit.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbValLimit.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbValLimit.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbValLimit.MaintainState = True
        Me.xtbValLimit.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbValLimit.Name = "xtbValLimit"
        Me.xtbValLimit.Persist = False
        Me.xtbValLimit.RangeMax = 0
        Me.xtbValLimit.RangeMin = 0
        Me.xtbValLimit.Required = True
        Me.xtbValLimit.SaveData = True
        Me.xtbValLimit.Size = New System.Drawing.Size(72, 21)
        Me.xtbValLimit.TabIndex = 18
        Me.xtbValLimit.TabOnReturnKey = True
        Me.xtbValLimit.Text = "0"
        Me.xtbValLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbValLimit.ValidData = False
        Me.xtbValLimit.ValidKeys = ""
        Me.xtbValLimit.ValidKeysData = Nothing
        '
        'lblTOLimit
        '
        Me.lblTOLimit.AutoSize = True
        Me.lblTOLimit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOLimit.ForeColor = System.Drawing.Color.Maroon
        Me.lblTOLimit.Location = New System.Drawing.Point(12, 35)
        Me.lblTOLimit.Name = "lblTOLimit"
        Me.lblTOLimit.Size = New System.Drawing.Size(75, 13)
        Me.lblTOLimit.TabIndex = 14
        Me.lblTOLimit.Text = "Turnover Limit"
        '
        'xtbQtyLimit
        '
        Me.xtbQtyLimit.Alignment = 0
        Me.xtbQtyLimit.AllowDefaultDate = True
        Me.xtbQtyLimit.AllowNegative = False
        Me.xtbQtyLimit.AllowSpaces = False
        Me.xtbQtyLimit.AllowSplChars = False
        Me.xtbQtyLimit.Appearance = 0
        Me.xtbQtyLimit.AssocCtl = ""
        Me.xtbQtyLimit.AutoCorrectDates = True
        Me.xtbQtyLimit.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQtyLimit.BorderStyle1 = 1
        Me.xtbQtyLimit.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.xtbQtyLimit.DataType = CType(5, xtb.xtb.eDataType)
        Me.xtbQtyLimit.DateMask = "dd/mm/yyyy"
        Me.xtbQtyLimit.DecimalPlaces = CType(0, Short)
        Me.xtbQtyLimit.DefaultText = ""
        Me.xtbQtyLimit.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbQtyLimit.Editable = True
        Me.xtbQtyLimit.FieldName = ""
        Me.xtbQtyLimit.ForeColor = System.Drawing.Color.Gray
        Me.xtbQtyLimit.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQtyLimit.InlineLabel = ""
        Me.xtbQtyLimit.Location = New System.Drawing.Point(67, 51)
        Me.xtbQtyLimit.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbQtyLimit.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQtyLimit.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbQtyLimit.MaintainState = True
        Me.xtbQtyLimit.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbQtyLimit.Name = "xtbQtyLimit"
        Me.xtbQtyLimit.Persist = False
        Me.xtbQtyLimit.RangeMax = 0
        Me.xtbQtyLimit.RangeMin = 0
        Me.xtbQtyLimit.Required = True
        Me.xtbQtyLimit.SaveData = True
        Me.xtbQtyLimit.Size = New System.Drawing.Size(72, 21)
        Me.xtbQtyLimit.TabIndex = 15
        Me.xtbQtyLimit.TabOnReturnKey = True
        Me.xtbQtyLimit.Text = "0"
        Me.xtbQtyLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbQtyLimit.ValidData = False
        Me.xtbQtyLimit.ValidKeys = ""
        Me.xtbQtyLimit.ValidKeysData = Nothing
        '
        'lblBuyLimit
        '
        Me.lblBuyLimit.AutoSize = True
        Me.lblBuyLimit.Location = New System.Drawing.Point(12, 54)
        Me.lblBuyLimit.Name = "lblBuyLimit"
        Me.lblBuyLimit.Size = New System.Drawing.Size(49, 13)
        Me.lblBuyLimit.TabIndex = 14
        Me.lblBuyLimit.Text = "Buy Limit"
        '
        'Xtb1
        '
        Me.Xtb1.Alignment = 0
        Me.Xtb1.AllowDefaultDate = True
        Me.Xtb1.AllowNegative = False
        Me.Xtb1.AllowSpaces = False
        Me.Xtb1.AllowSplChars = False
        Me.Xtb1.Appearance = 0
        Me.Xtb1.AssocCtl = ""
        Me.Xtb1.AutoCorrectDates = True
        Me.Xtb1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Xtb1.BorderStyle1 = 1
        Me.Xtb1.CaseType = CType(0, xtb.xtb.eCaseType)
        Me.Xtb1.DataType = CType(5, xtb.xtb.eDataType)
        Me.Xtb1.DateMask = "dd/mm/yyyy"
        Me.Xtb1.DecimalPlaces = CType(0, Short)
        Me.Xtb1.DefaultText = ""
        Me.Xtb1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.Xtb1.Editable = True
        Me.Xtb1.FieldName = ""
        Me.Xtb1.ForeColor = System.Drawing.Color.Gray
        Me.Xtb1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Xtb1.InlineLabel = ""
        Me.Xtb1.Location = New System.Drawing.Point(215, 51)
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
        Me.Xtb1.Size = New System.Drawing.Size(72, 21)
        Me.Xtb1.TabIndex = 15
        Me.Xtb1.TabOnReturnKey = True
        Me.Xtb1.Text = "0"
        Me.Xtb1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Xtb1.ValidData = False
        Me.Xtb1.ValidKeys = ""
        Me.Xtb1.ValidKeysData = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(160, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Sell Limit"
        '
        'frmBrokerLevel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(302, 207)
        Me.Controls.Add(Me.lblValLimit)
        Me.Controls.Add(Me.xtbValLimit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblBuyLimit)
        Me.Controls.Add(Me.lblTOLimit)
        Me.Controls.Add(Me.Xtb1)
        Me.Controls.Add(Me.xtbQtyLimit)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblCirFilt)
        Me.Controls.Add(Me.xtbCirFilt)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmBrokerLevel"
        Me.Text = "Broker Level Limits"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCirFilt As System.Windows.Forms.Label
    Friend WithEvents xtbCirFilt As xtb.xtb
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents lblValLimit As System.Windows.Forms.Label
    Friend WithEvents xtbValLimit As xtb.xtb
    Friend WithEvents lblTOLimit As System.Windows.Forms.Label
    Friend WithEvents xtbQtyLimit As xtb.xtb
    Friend WithEvents lblBuyLimit As System.Windows.Forms.Label
    Friend WithEvents Xtb1 As xtb.xtb
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
