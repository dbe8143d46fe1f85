<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerDet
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
        Me.cfgVer = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.SuspendLayout()
        '
        'cfgVer
        '
        Me.cfgVer.AllowEditing = False
        Me.cfgVer.Cols.Count = 2
        Me.cfgVer.Cols.Fixed = 0
        Me.cfgVer.Rows.Count = 1
        Me.cfgVer.Rows.Fixed = 1
        Me.cfgVer.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgVer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgVer.Location = New System.Drawing.Point(0, 0)
        Me.cfgVer.Name = "cfgVer"
        Me.cfgVer.Size = New System.Drawing.Size(420, 260)
        Me.cfgVer.TabIndex = 0
        '
        'frmVerDet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 260)
        Me.Controls.Add(Me.cfgVer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVerDet"
        Me.Text = "Version Details"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cfgVer As C1.Win.C1FlexGrid.C1FlexGrid
End Class
