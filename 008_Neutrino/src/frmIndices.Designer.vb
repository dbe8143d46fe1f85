<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndices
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
        Me.cfgIndices = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgIndices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgIndices
        '
        Me.cfgIndices.AllowEditing = True
        Me.cfgIndices.ColumnInfo = "9,0,0,0,0,90,Columns:"
        Me.cfgIndices.Rows.Count = 1
        Me.cfgIndices.Rows.DefaultSize = 18
        Me.cfgIndices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cfgIndices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgIndices.Location = New System.Drawing.Point(0, 0)
        Me.cfgIndices.Name = "cfgIndices"
        Me.cfgIndices.Size = New System.Drawing.Size(560, 260)
        Me.cfgIndices.TabIndex = 0
        '
        'frmIndices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 260)
        Me.Controls.Add(Me.cfgIndices)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmIndices"
        Me.Text = "Indices"
        CType(Me.cfgIndices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cfgIndices As C1.Win.C1FlexGrid.C1FlexGrid
End Class
