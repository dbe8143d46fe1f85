<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChartProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChartProperties))
        Me.CDlgColor = New System.Windows.Forms.ColorDialog
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.chkPreview = New System.Windows.Forms.CheckBox
        Me.btnFactorySettings = New System.Windows.Forms.Button
        Me.cfgColor = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(146, 254)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 21)
        Me.btnCancel.TabIndex = 46
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(79, 254)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 21)
        Me.btnOK.TabIndex = 45
        Me.btnOK.Text = "Ok"
        '
        'chkPreview
        '
        Me.chkPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Checked = True
        Me.chkPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPreview.Location = New System.Drawing.Point(5, 257)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(64, 17)
        Me.chkPreview.TabIndex = 44
        Me.chkPreview.Text = "Preview"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'btnFactorySettings
        '
        Me.btnFactorySettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFactorySettings.Location = New System.Drawing.Point(79, 229)
        Me.btnFactorySettings.Name = "btnFactorySettings"
        Me.btnFactorySettings.Size = New System.Drawing.Size(135, 21)
        Me.btnFactorySettings.TabIndex = 45
        Me.btnFactorySettings.Text = "Restore Factory Settings"
        '
        'cfgColor
        '
        Me.cfgColor.AllowEditing = False
        Me.cfgColor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cfgColor.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgColor.ColumnInfo = resources.GetString("cfgColor.ColumnInfo")
        Me.cfgColor.Location = New System.Drawing.Point(5, 5)
        Me.cfgColor.Name = "cfgColor"
        Me.cfgColor.Rows.Count = 1
        Me.cfgColor.Rows.DefaultSize = 18
        Me.cfgColor.Size = New System.Drawing.Size(209, 216)
        Me.cfgColor.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgColor.Styles"))
        Me.cfgColor.TabIndex = 47
        '
        'frmChartProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(218, 279)
        Me.Controls.Add(Me.cfgColor)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFactorySettings)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkPreview)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChartProperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Chart Properties"
        CType(Me.cfgColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CDlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkPreview As System.Windows.Forms.CheckBox
    Friend WithEvents btnFactorySettings As System.Windows.Forms.Button
    Friend WithEvents cfgColor As C1.Win.C1FlexGrid.C1FlexGrid
End Class
