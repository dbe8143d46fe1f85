<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDialog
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
		Me.lvwKeys = New System.Windows.Forms.ListView()
		Me.btnSave = New System.Windows.Forms.Button()
		Me.xtbKey = New xtb.xtb(Me.components)
		Me.SuspendLayout()
		'
		'lvwKeys
		'
		Me.lvwKeys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.lvwKeys.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
		Me.lvwKeys.Location = New System.Drawing.Point(2, 2)
		Me.lvwKeys.Name = "lvwKeys"
		Me.lvwKeys.Size = New System.Drawing.Size(218, 172)
		Me.lvwKeys.TabIndex = 0
		Me.lvwKeys.UseCompatibleStateImageBehavior = False
		'
		'btnSave
		'
		Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnSave.BackColor = System.Drawing.Color.Azure
		Me.btnSave.ForeColor = System.Drawing.Color.Blue
		Me.btnSave.Location = New System.Drawing.Point(163, 178)
		Me.btnSave.Name = "btnSave"
		Me.btnSave.Size = New System.Drawing.Size(58, 23)
		Me.btnSave.TabIndex = 2
		Me.btnSave.Text = "&Save"
		Me.btnSave.UseVisualStyleBackColor = False
		'
		'xtbKey
		'
		Me.xtbKey.Alignment = 0
		Me.xtbKey.AllowNegative = False
		Me.xtbKey.AllowSpaces = True
		Me.xtbKey.AllowSplChars = False
		Me.xtbKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.xtbKey.Appearance = 0
		Me.xtbKey.AssocCtl = ""
		Me.xtbKey.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
		Me.xtbKey.BorderStyle1 = 1
		Me.xtbKey.CaseType = xtb.xtb.eCaseType.UpperCase
		Me.xtbKey.DataType = xtb.xtb.eDataType.xString
		Me.xtbKey.DateMask = "dd/mm/yyyy"
		Me.xtbKey.DecimalPlaces = CType(0, Short)
		Me.xtbKey.DefaultText = ""
		Me.xtbKey.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
		Me.xtbKey.Editable = True
		Me.xtbKey.FieldName = ""
		Me.xtbKey.ForeColor = System.Drawing.Color.Black
		Me.xtbKey.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.xtbKey.InlineLabel = ""
		Me.xtbKey.Location = New System.Drawing.Point(2, 180)
		Me.xtbKey.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
		Me.xtbKey.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.xtbKey.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.xtbKey.MaintainState = True
		Me.xtbKey.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
		Me.xtbKey.Name = "xtbKey"
		Me.xtbKey.Persist = False
		Me.xtbKey.RangeMax = 0
		Me.xtbKey.RangeMin = 0
		Me.xtbKey.Required = True
		Me.xtbKey.SaveData = True
		Me.xtbKey.Size = New System.Drawing.Size(155, 20)
		Me.xtbKey.TabIndex = 3
		Me.xtbKey.TabOnReturnKey = True
		Me.xtbKey.ValidData = False
		Me.xtbKey.ValidKeys = ""
		Me.xtbKey.ValidKeysData = Nothing
		'
		'frmDialog
		'
		Me.AcceptButton = Me.btnSave
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.Azure
		Me.ClientSize = New System.Drawing.Size(222, 205)
		Me.Controls.Add(Me.xtbKey)
		Me.Controls.Add(Me.btnSave)
		Me.Controls.Add(Me.lvwKeys)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
		Me.MaximumSize = New System.Drawing.Size(300, 450)
		Me.MinimumSize = New System.Drawing.Size(230, 230)
		Me.Name = "frmDialog"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmSaveDialog"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lvwKeys As System.Windows.Forms.ListView
	Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents xtbKey As xtb.xtb
End Class
