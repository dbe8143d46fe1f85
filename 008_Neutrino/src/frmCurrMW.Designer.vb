<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCurrMW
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
        Me.cmnuCurrMW = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuLayoutPref = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuCurrMW.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmnuCurrMW
        '
        Me.cmnuCurrMW.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuLayoutPref})
        Me.cmnuCurrMW.Name = "cmnuCurrMW"
        Me.cmnuCurrMW.Size = New System.Drawing.Size(180, 26)
        '
        'cmnuLayoutPref
        '
        Me.cmnuLayoutPref.Name = "cmnuLayoutPref"
        Me.cmnuLayoutPref.Size = New System.Drawing.Size(179, 22)
        Me.cmnuLayoutPref.Text = "Layout Preferences"
        '
        'frmCurrMW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Location = New System.Drawing.Point(-1000, -1000)
        Me.ClientSize = New System.Drawing.Size(174, 90)
        Me.ContextMenuStrip = Me.cmnuCurrMW
        Me.ForeColor = System.Drawing.Color.Blue
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmCurrMW"
        Me.Text = "Currency Market Watch"
        Me.cmnuCurrMW.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmnuCurrMW As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuLayoutPref As System.Windows.Forms.ToolStripMenuItem
End Class
