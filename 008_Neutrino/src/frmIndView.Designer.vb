<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndView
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
        Me.cfgIndView = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgIndView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgIndView
        '
        Me.cfgIndView.AllowEditing = False
        Me.cfgIndView.ColumnInfo = "4,0,0,0,0,90,Columns:"
        Me.cfgIndView.Rows.Count = 1
        Me.cfgIndView.Rows.DefaultSize = 24
        Me.cfgIndView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cfgIndView.BackColor = System.Drawing.Color.Black
        Me.cfgIndView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgIndView.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cfgIndView.ForeColor = System.Drawing.Color.White
        Me.cfgIndView.Location = New System.Drawing.Point(0, 0)
        Me.cfgIndView.Name = "cfgIndView"
        Me.cfgIndView.Size = New System.Drawing.Size(300, 240)
        Me.cfgIndView.TabIndex = 0
        '
        'frmIndView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 240)
        Me.Controls.Add(Me.cfgIndView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmIndView"
        Me.Text = "Indices View"
        CType(Me.cfgIndView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cfgIndView As C1.Win.C1FlexGrid.C1FlexGrid
End Class
