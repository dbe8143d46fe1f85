<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTickList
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
        Me.cfgTicks = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgTicks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgTicks
        '
        Me.cfgTicks.AllowEditing = False
        Me.cfgTicks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgTicks.Location = New System.Drawing.Point(0, 0)
        Me.cfgTicks.Name = "cfgTicks"
        Me.cfgTicks.Rows.Count = 1
        Me.cfgTicks.Rows.DefaultSize = 18
        Me.cfgTicks.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgTicks.Size = New System.Drawing.Size(360, 380)
        Me.cfgTicks.TabIndex = 0
        '
        'frmTickList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 380)
        Me.Controls.Add(Me.cfgTicks)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmTickList"
        Me.Text = "Tick List"
        CType(Me.cfgTicks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cfgTicks As C1.Win.C1FlexGrid.C1FlexGrid
End Class
