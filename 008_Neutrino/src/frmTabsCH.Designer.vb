<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTabsCH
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
        Me.tabForms = New System.Windows.Forms.TabControl
        Me.cmsTabs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabForms
        '
        Me.tabForms.ContextMenuStrip = Me.cmsTabs
        Me.tabForms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabForms.Location = New System.Drawing.Point(0, 0)
        Me.tabForms.Name = "tabForms"
        Me.tabForms.SelectedIndex = 0
        Me.tabForms.Size = New System.Drawing.Size(292, 266)
        Me.tabForms.TabIndex = 0
        '
        'cmsTabs
        '
        Me.cmsTabs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuClose})
        Me.cmsTabs.Name = "ContextMenuStrip1"
        Me.cmsTabs.Size = New System.Drawing.Size(153, 48)
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(152, 22)
        Me.mnuClose.Text = "Close"
        '
        'frmTabsCH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.tabForms)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmTabs"
        Me.Text = "frmTabs"
        Me.cmsTabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabForms As System.Windows.Forms.TabControl
    Friend WithEvents cmsTabs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
End Class
