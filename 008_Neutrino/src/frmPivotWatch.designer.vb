<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPivotWatch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPivotWatch))
        Me.cfgPivotWatch = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnSelGrp = New System.Windows.Forms.Button
        Me.lblGroup = New System.Windows.Forms.Label
        CType(Me.cfgPivotWatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgPivotWatch
        '
        Me.cfgPivotWatch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cfgPivotWatch.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgPivotWatch.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgPivotWatch.Location = New System.Drawing.Point(12, 41)
        Me.cfgPivotWatch.Name = "cfgPivotWatch"
        Me.cfgPivotWatch.Rows.DefaultSize = 18
        Me.cfgPivotWatch.Size = New System.Drawing.Size(729, 278)
        Me.cfgPivotWatch.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgPivotWatch.Styles"))
        Me.cfgPivotWatch.TabIndex = 6
        '
        'btnSelGrp
        '
        Me.btnSelGrp.Location = New System.Drawing.Point(9, 12)
        Me.btnSelGrp.Name = "btnSelGrp"
        Me.btnSelGrp.Size = New System.Drawing.Size(90, 23)
        Me.btnSelGrp.TabIndex = 4
        Me.btnSelGrp.Text = "Select Group"
        Me.btnSelGrp.UseVisualStyleBackColor = False
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(116, 17)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(0, 13)
        Me.lblGroup.TabIndex = 10
        '
        'frmPivotWatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(752, 331)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.cfgPivotWatch)
        Me.Controls.Add(Me.btnSelGrp)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmPivotWatch"
        Me.Text = "Pivot Watch"
        CType(Me.cfgPivotWatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cfgPivotWatch As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnSelGrp As System.Windows.Forms.Button
    Friend WithEvents lblGroup As System.Windows.Forms.Label
End Class
