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
        Me.cfgDlrExp = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tpgClExp = New System.Windows.Forms.TabPage
        Me.cfgClExp = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tpgScripNP = New System.Windows.Forms.TabPage
        Me.cfgScripNP = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tpgCSNP = New System.Windows.Forms.TabPage
        Me.cfgCSNP = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tpgSCNP = New System.Windows.Forms.TabPage
        Me.cfgSCNP = New C1.Win.C1FlexGrid.C1FlexGrid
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
        'cfgDlrExp
        '
        Me.cfgDlrExp.AllowEditing = False
        Me.cfgDlrExp.Cols.Count = 15
        Me.cfgDlrExp.Cols.Fixed = 1
        Me.cfgDlrExp.Rows.Count = 1
        Me.cfgDlrExp.Rows.Fixed = 1
        Me.cfgDlrExp.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgDlrExp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgDlrExp.Name = "cfgDlrExp"
        Me.cfgDlrExp.TabIndex = 3
        '
        'tpgClExp
        '
        Me.tpgClExp.Text = "Client-wise Exposure"
        Me.tpgClExp.UseVisualStyleBackColor = True
        Me.tpgClExp.Name = "tpgClExp"
        '
        'cfgClExp
        '
        Me.cfgClExp.AllowEditing = False
        Me.cfgClExp.Cols.Count = 15
        Me.cfgClExp.Cols.Fixed = 1
        Me.cfgClExp.Rows.Count = 1
        Me.cfgClExp.Rows.Fixed = 1
        Me.cfgClExp.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgClExp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgClExp.Name = "cfgClExp"
        Me.cfgClExp.TabIndex = 4
        '
        'tpgScripNP
        '
        Me.tpgScripNP.Text = "Scrip-wise Net Position"
        Me.tpgScripNP.UseVisualStyleBackColor = True
        Me.tpgScripNP.Name = "tpgScripNP"
        '
        'cfgScripNP
        '
        Me.cfgScripNP.AllowEditing = False
        Me.cfgScripNP.Cols.Count = 5
        Me.cfgScripNP.Cols.Fixed = 1
        Me.cfgScripNP.Rows.Count = 1
        Me.cfgScripNP.Rows.Fixed = 1
        Me.cfgScripNP.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgScripNP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgScripNP.Name = "cfgScripNP"
        Me.cfgScripNP.TabIndex = 5
        '
        'tpgCSNP
        '
        Me.tpgCSNP.Text = "Client Positions"
        Me.tpgCSNP.UseVisualStyleBackColor = True
        Me.tpgCSNP.Name = "tpgCSNP"
        '
        'cfgCSNP
        '
        Me.cfgCSNP.AllowEditing = False
        Me.cfgCSNP.Cols.Count = 23
        Me.cfgCSNP.Cols.Fixed = 1
        Me.cfgCSNP.Rows.Count = 1
        Me.cfgCSNP.Rows.Fixed = 1
        Me.cfgCSNP.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgCSNP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgCSNP.Name = "cfgCSNP"
        Me.cfgCSNP.TabIndex = 6
        '
        'tpgSCNP
        '
        Me.tpgSCNP.Text = "Scrip Positions"
        Me.tpgSCNP.UseVisualStyleBackColor = True
        Me.tpgSCNP.Name = "tpgSCNP"
        '
        'cfgSCNP
        '
        Me.cfgSCNP.AllowEditing = False
        Me.cfgSCNP.Cols.Count = 23
        Me.cfgSCNP.Cols.Fixed = 1
        Me.cfgSCNP.Rows.Count = 1
        Me.cfgSCNP.Rows.Fixed = 1
        Me.cfgSCNP.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgSCNP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgSCNP.Name = "cfgSCNP"
        Me.cfgSCNP.TabIndex = 7
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.tabReps.Controls.Add(Me.tpgDlrExp)
        Me.tpgDlrExp.Controls.Add(Me.cfgDlrExp)
        Me.tabReps.Controls.Add(Me.tpgClExp)
        Me.tpgClExp.Controls.Add(Me.cfgClExp)
        Me.tabReps.Controls.Add(Me.tpgScripNP)
        Me.tpgScripNP.Controls.Add(Me.cfgScripNP)
        Me.tabReps.Controls.Add(Me.tpgCSNP)
        Me.tpgCSNP.Controls.Add(Me.cfgCSNP)
        Me.tabReps.Controls.Add(Me.tpgSCNP)
        Me.tpgSCNP.Controls.Add(Me.cfgSCNP)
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
    Friend WithEvents cfgDlrExp As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpgClExp As System.Windows.Forms.TabPage
    Friend WithEvents cfgClExp As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpgScripNP As System.Windows.Forms.TabPage
    Friend WithEvents cfgScripNP As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpgCSNP As System.Windows.Forms.TabPage
    Friend WithEvents cfgCSNP As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpgSCNP As System.Windows.Forms.TabPage
    Friend WithEvents cfgSCNP As C1.Win.C1FlexGrid.C1FlexGrid
End Class
