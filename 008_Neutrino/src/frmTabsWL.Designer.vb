<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTabsWL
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
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.btnCloseTab = New System.Windows.Forms.Button
        Me.tabForms = New System.Windows.Forms.TabControl
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(800, 30)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'btnCloseTab
        '
        Me.btnCloseTab.Location = New System.Drawing.Point(4, 3)
        Me.btnCloseTab.Size = New System.Drawing.Size(80, 24)
        Me.btnCloseTab.Text = "Close Tab"
        Me.btnCloseTab.UseVisualStyleBackColor = True
        Me.btnCloseTab.Name = "btnCloseTab"
        Me.btnCloseTab.TabIndex = 1
        '
        'tabForms
        '
        Me.tabForms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabForms.Name = "tabForms"
        Me.tabForms.TabIndex = 2
        Me.pnlTop.Controls.Add(Me.btnCloseTab)
        '
        'frmTabsWL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 560)
        Me.Controls.Add(Me.tabForms)
        Me.Controls.Add(Me.pnlTop)
        Me.KeyPreview = True
        Me.Name = "frmTabsWL"
        Me.Text = "Web Links"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnCloseTab As System.Windows.Forms.Button
    Friend WithEvents tabForms As System.Windows.Forms.TabControl
End Class
