<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCurrMWPref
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
        Me.components = New System.ComponentModel.Container()
        Me.cmbLayout = New System.Windows.Forms.ComboBox()
        Me.lblLayout = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblNoOfContracts = New System.Windows.Forms.Label()
        Me.xtbNoOfContracts = New xtb.xtb(Me.components)
        Me.SuspendLayout()
        '
        'cmbLayout
        '
        Me.cmbLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbLayout.FormattingEnabled = True
        Me.cmbLayout.Location = New System.Drawing.Point(136, 39)
        Me.cmbLayout.Name = "cmbLayout"
        Me.cmbLayout.Size = New System.Drawing.Size(49, 21)
        Me.cmbLayout.TabIndex = 3
        '
        'lblLayout
        '
        Me.lblLayout.AutoSize = True
        Me.lblLayout.Location = New System.Drawing.Point(7, 42)
        Me.lblLayout.Name = "lblLayout"
        Me.lblLayout.Size = New System.Drawing.Size(96, 13)
        Me.lblLayout.TabIndex = 2
        Me.lblLayout.Text = "Layout (Row x Col)"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(50, 70)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(117, 70)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(68, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblNoOfContracts
        '
        Me.lblNoOfContracts.AutoSize = True
        Me.lblNoOfContracts.Location = New System.Drawing.Point(7, 14)
        Me.lblNoOfContracts.Name = "lblNoOfContracts"
        Me.lblNoOfContracts.Size = New System.Drawing.Size(81, 13)
        Me.lblNoOfContracts.TabIndex = 0
        Me.lblNoOfContracts.Text = "No of Contracts"
        '
        'xtbNoOfContracts
        '
        Me.xtbNoOfContracts.Alignment = 0
        Me.xtbNoOfContracts.AllowNegative = False
        Me.xtbNoOfContracts.AllowSpaces = True
        Me.xtbNoOfContracts.AllowSplChars = False
        Me.xtbNoOfContracts.Appearance = 0
        Me.xtbNoOfContracts.AssocCtl = ""
        Me.xtbNoOfContracts.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbNoOfContracts.BorderStyle1 = 1
        Me.xtbNoOfContracts.CaseType = xtb.xtb.eCaseType.MixedCase
        Me.xtbNoOfContracts.DataType = xtb.xtb.eDataType.IntegerData
        Me.xtbNoOfContracts.DateMask = "dd/mm/yyyy"
        Me.xtbNoOfContracts.DecimalPlaces = CType(0, Short)
        Me.xtbNoOfContracts.DefaultText = ""
        Me.xtbNoOfContracts.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbNoOfContracts.Editable = True
        Me.xtbNoOfContracts.FieldName = ""
        Me.xtbNoOfContracts.ForeColor = System.Drawing.Color.Black
        Me.xtbNoOfContracts.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbNoOfContracts.InlineLabel = ""
        Me.xtbNoOfContracts.Location = New System.Drawing.Point(136, 11)
        Me.xtbNoOfContracts.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbNoOfContracts.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbNoOfContracts.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbNoOfContracts.MaintainState = True
        Me.xtbNoOfContracts.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbNoOfContracts.Name = "xtbNoOfContracts"
        Me.xtbNoOfContracts.Persist = False
        Me.xtbNoOfContracts.RangeMax = 12.0R
        Me.xtbNoOfContracts.RangeMin = 1.0R
        Me.xtbNoOfContracts.Required = True
        Me.xtbNoOfContracts.SaveData = True
        Me.xtbNoOfContracts.Size = New System.Drawing.Size(49, 20)
        Me.xtbNoOfContracts.TabIndex = 1
        Me.xtbNoOfContracts.TabOnReturnKey = True
        Me.xtbNoOfContracts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbNoOfContracts.ValidData = False
        Me.xtbNoOfContracts.ValidKeys = ""
        Me.xtbNoOfContracts.ValidKeysData = Nothing
        '
        'frmCurrMWPref
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(197, 105)
        Me.Controls.Add(Me.xtbNoOfContracts)
        Me.Controls.Add(Me.lblNoOfContracts)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblLayout)
        Me.Controls.Add(Me.cmbLayout)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmCurrMWPref"
        Me.Text = "Currency MW Preferences"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbLayout As System.Windows.Forms.ComboBox
    Friend WithEvents lblLayout As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblNoOfContracts As System.Windows.Forms.Label
    Friend WithEvents xtbNoOfContracts As xtb.xtb
End Class
