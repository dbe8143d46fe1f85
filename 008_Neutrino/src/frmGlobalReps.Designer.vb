<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGlobalReps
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
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.tabReps = New System.Windows.Forms.TabControl
        Me.tpgDlrExp = New System.Windows.Forms.TabPage
        Me.lvwDlrExp = New System.Windows.Forms.ListView
        Me.tpgClExp = New System.Windows.Forms.TabPage
        Me.lvwClExp = New System.Windows.Forms.ListView
        Me.tpgScripNP = New System.Windows.Forms.TabPage
        Me.lvwScripNP = New System.Windows.Forms.ListView
        Me.tpgCSNP = New System.Windows.Forms.TabPage
        Me.lvwCSNP = New System.Windows.Forms.ListView
        Me.tpgSCNP = New System.Windows.Forms.TabPage
        Me.lvwSCNP = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(760, 30)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(4, 3)
        Me.btnRefresh.Size = New System.Drawing.Size(75, 24)
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.TabIndex = 1
        '
        'tabReps
        '
        Me.tabReps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabReps.Location = New System.Drawing.Point(0, 30)
        Me.tabReps.Size = New System.Drawing.Size(760, 300)
        Me.tabReps.Name = "tabReps"
        Me.tabReps.TabIndex = 2
        '
        'tpgDlrExp
        '
        Me.tpgDlrExp.Text = "Dealer-wise Exposure"
        Me.tpgDlrExp.UseVisualStyleBackColor = True
        Me.tpgDlrExp.Name = "tpgDlrExp"
        '
        'lvwDlrExp
        '
        Me.lvwDlrExp.Columns.Clear()
        Me.lvwDlrExp.FullRowSelect = True
        Me.lvwDlrExp.GridLines = True
        Me.lvwDlrExp.HideSelection = False
        Me.lvwDlrExp.MultiSelect = False
        Me.lvwDlrExp.View = System.Windows.Forms.View.Details
        Me.lvwDlrExp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwDlrExp.Name = "lvwDlrExp"
        Me.lvwDlrExp.TabIndex = 3
        '
        'tpgClExp
        '
        Me.tpgClExp.Text = "Client-wise Exposure"
        Me.tpgClExp.UseVisualStyleBackColor = True
        Me.tpgClExp.Name = "tpgClExp"
        '
        'lvwClExp
        '
        Me.lvwClExp.Columns.Clear()
        Me.lvwClExp.FullRowSelect = True
        Me.lvwClExp.GridLines = True
        Me.lvwClExp.HideSelection = False
        Me.lvwClExp.MultiSelect = False
        Me.lvwClExp.View = System.Windows.Forms.View.Details
        Me.lvwClExp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwClExp.Name = "lvwClExp"
        Me.lvwClExp.TabIndex = 4
        '
        'tpgScripNP
        '
        Me.tpgScripNP.Text = "Scrip-wise Net Position"
        Me.tpgScripNP.UseVisualStyleBackColor = True
        Me.tpgScripNP.Name = "tpgScripNP"
        '
        'lvwScripNP
        '
        Me.lvwScripNP.Columns.Clear()
        Me.lvwScripNP.FullRowSelect = True
        Me.lvwScripNP.GridLines = True
        Me.lvwScripNP.HideSelection = False
        Me.lvwScripNP.MultiSelect = False
        Me.lvwScripNP.View = System.Windows.Forms.View.Details
        Me.lvwScripNP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwScripNP.Name = "lvwScripNP"
        Me.lvwScripNP.TabIndex = 5
        '
        'tpgCSNP
        '
        Me.tpgCSNP.Text = "Client Positions"
        Me.tpgCSNP.UseVisualStyleBackColor = True
        Me.tpgCSNP.Name = "tpgCSNP"
        '
        'lvwCSNP
        '
        Me.lvwCSNP.Columns.Clear()
        Me.lvwCSNP.FullRowSelect = True
        Me.lvwCSNP.GridLines = True
        Me.lvwCSNP.HideSelection = False
        Me.lvwCSNP.MultiSelect = False
        Me.lvwCSNP.View = System.Windows.Forms.View.Details
        Me.lvwCSNP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwCSNP.Name = "lvwCSNP"
        Me.lvwCSNP.TabIndex = 6
        '
        'tpgSCNP
        '
        Me.tpgSCNP.Text = "Scrip Positions"
        Me.tpgSCNP.UseVisualStyleBackColor = True
        Me.tpgSCNP.Name = "tpgSCNP"
        '
        'lvwSCNP
        '
        Me.lvwSCNP.Columns.Clear()
        Me.lvwSCNP.FullRowSelect = True
        Me.lvwSCNP.GridLines = True
        Me.lvwSCNP.HideSelection = False
        Me.lvwSCNP.MultiSelect = False
        Me.lvwSCNP.View = System.Windows.Forms.View.Details
        Me.lvwSCNP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwSCNP.Name = "lvwSCNP"
        Me.lvwSCNP.TabIndex = 7
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.tabReps.Controls.Add(Me.tpgDlrExp)
        Me.tpgDlrExp.Controls.Add(Me.lvwDlrExp)
        Me.tabReps.Controls.Add(Me.tpgClExp)
        Me.tpgClExp.Controls.Add(Me.lvwClExp)
        Me.tabReps.Controls.Add(Me.tpgScripNP)
        Me.tpgScripNP.Controls.Add(Me.lvwScripNP)
        Me.tabReps.Controls.Add(Me.tpgCSNP)
        Me.tpgCSNP.Controls.Add(Me.lvwCSNP)
        Me.tabReps.Controls.Add(Me.tpgSCNP)
        Me.tpgSCNP.Controls.Add(Me.lvwSCNP)
        '
        'frmGlobalReps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 330)
        Me.Controls.Add(Me.tabReps)
        Me.Controls.Add(Me.pnlTop)
        Me.KeyPreview = True
        Me.Name = "frmGlobalReps"
        Me.Text = "Dealer Book"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents tabReps As System.Windows.Forms.TabControl
    Friend WithEvents tpgDlrExp As System.Windows.Forms.TabPage
    Friend WithEvents lvwDlrExp As System.Windows.Forms.ListView
    Friend WithEvents tpgClExp As System.Windows.Forms.TabPage
    Friend WithEvents lvwClExp As System.Windows.Forms.ListView
    Friend WithEvents tpgScripNP As System.Windows.Forms.TabPage
    Friend WithEvents lvwScripNP As System.Windows.Forms.ListView
    Friend WithEvents tpgCSNP As System.Windows.Forms.TabPage
    Friend WithEvents lvwCSNP As System.Windows.Forms.ListView
    Friend WithEvents tpgSCNP As System.Windows.Forms.TabPage
    Friend WithEvents lvwSCNP As System.Windows.Forms.ListView
End Class
