<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMarketAnal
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
        Me.cmbSegment = New System.Windows.Forms.ComboBox
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.tabAnal = New System.Windows.Forms.TabControl
        Me.tpgGainers = New System.Windows.Forms.TabPage
        Me.cfgGainers = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgGainers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgLosers = New System.Windows.Forms.TabPage
        Me.cfgLosers = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgLosers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgTraded = New System.Windows.Forms.TabPage
        Me.cfgTraded = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgTraded, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(420, 30)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'cmbSegment
        '
        Me.cmbSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSegment.Location = New System.Drawing.Point(4, 4)
        Me.cmbSegment.Size = New System.Drawing.Size(90, 21)
        Me.cmbSegment.Name = "cmbSegment"
        Me.cmbSegment.TabIndex = 1
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(100, 3)
        Me.btnRefresh.Size = New System.Drawing.Size(70, 24)
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.TabIndex = 2
        '
        'tabAnal
        '
        Me.tabAnal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabAnal.Name = "tabAnal"
        Me.tabAnal.TabIndex = 3
        '
        'tpgGainers
        '
        Me.tpgGainers.Text = "Top Gainers"
        Me.tpgGainers.UseVisualStyleBackColor = True
        Me.tpgGainers.Name = "tpgGainers"
        '
        'cfgGainers
        '
        Me.cfgGainers.AllowEditing = False
        Me.cfgGainers.ColumnInfo = "7,0,0,0,0,90,Columns:"
        Me.cfgGainers.Rows.Count = 1
        Me.cfgGainers.Rows.DefaultSize = 18
        Me.cfgGainers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgGainers.Name = "cfgGainers"
        Me.cfgGainers.TabIndex = 4
        '
        'tpgLosers
        '
        Me.tpgLosers.Text = "Top Losers"
        Me.tpgLosers.UseVisualStyleBackColor = True
        Me.tpgLosers.Name = "tpgLosers"
        '
        'cfgLosers
        '
        Me.cfgLosers.AllowEditing = False
        Me.cfgLosers.ColumnInfo = "7,0,0,0,0,90,Columns:"
        Me.cfgLosers.Rows.Count = 1
        Me.cfgLosers.Rows.DefaultSize = 18
        Me.cfgLosers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgLosers.Name = "cfgLosers"
        Me.cfgLosers.TabIndex = 5
        '
        'tpgTraded
        '
        Me.tpgTraded.Text = "Most Traded"
        Me.tpgTraded.UseVisualStyleBackColor = True
        Me.tpgTraded.Name = "tpgTraded"
        '
        'cfgTraded
        '
        Me.cfgTraded.AllowEditing = False
        Me.cfgTraded.ColumnInfo = "7,0,0,0,0,90,Columns:"
        Me.cfgTraded.Rows.Count = 1
        Me.cfgTraded.Rows.DefaultSize = 18
        Me.cfgTraded.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgTraded.Name = "cfgTraded"
        Me.cfgTraded.TabIndex = 6
        Me.pnlTop.Controls.Add(Me.cmbSegment)
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.tabAnal.Controls.Add(Me.tpgGainers)
        Me.tpgGainers.Controls.Add(Me.cfgGainers)
        Me.tabAnal.Controls.Add(Me.tpgLosers)
        Me.tpgLosers.Controls.Add(Me.cfgLosers)
        Me.tabAnal.Controls.Add(Me.tpgTraded)
        Me.tpgTraded.Controls.Add(Me.cfgTraded)
        '
        'frmMarketAnal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 340)
        Me.Controls.Add(Me.tabAnal)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmMarketAnal"
        Me.Text = "Market Activity"
        CType(Me.cfgGainers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cfgLosers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cfgTraded, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cmbSegment As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents tabAnal As System.Windows.Forms.TabControl
    Friend WithEvents tpgGainers As System.Windows.Forms.TabPage
    Friend WithEvents cfgGainers As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpgLosers As System.Windows.Forms.TabPage
    Friend WithEvents cfgLosers As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpgTraded As System.Windows.Forms.TabPage
    Friend WithEvents cfgTraded As C1.Win.C1FlexGrid.C1FlexGrid
End Class
