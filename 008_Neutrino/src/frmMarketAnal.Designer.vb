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
        Me.lvwGainers = New System.Windows.Forms.ListView
        Me.colGScrip = New System.Windows.Forms.ColumnHeader
        Me.colGLTP = New System.Windows.Forms.ColumnHeader
        Me.colGPClose = New System.Windows.Forms.ColumnHeader
        Me.colGChg = New System.Windows.Forms.ColumnHeader
        Me.colGPChg = New System.Windows.Forms.ColumnHeader
        Me.tpgLosers = New System.Windows.Forms.TabPage
        Me.lvwLosers = New System.Windows.Forms.ListView
        Me.colLScrip = New System.Windows.Forms.ColumnHeader
        Me.colLLTP = New System.Windows.Forms.ColumnHeader
        Me.colLPClose = New System.Windows.Forms.ColumnHeader
        Me.colLChg = New System.Windows.Forms.ColumnHeader
        Me.colLPChg = New System.Windows.Forms.ColumnHeader
        Me.tpgTraded = New System.Windows.Forms.TabPage
        Me.lvwTraded = New System.Windows.Forms.ListView
        Me.colTScrip = New System.Windows.Forms.ColumnHeader
        Me.colTLTP = New System.Windows.Forms.ColumnHeader
        Me.colTValue = New System.Windows.Forms.ColumnHeader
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
        'lvwGainers
        '
        Me.lvwGainers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colGScrip, Me.colGLTP, Me.colGPClose, Me.colGChg, Me.colGPChg})
        Me.lvwGainers.FullRowSelect = True
        Me.lvwGainers.GridLines = True
        Me.lvwGainers.HideSelection = False
        Me.lvwGainers.MultiSelect = False
        Me.lvwGainers.View = System.Windows.Forms.View.Details
        Me.lvwGainers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwGainers.Name = "lvwGainers"
        Me.lvwGainers.TabIndex = 4
        '
        'colGScrip
        '
        Me.colGScrip.Text = "Scrip"
        Me.colGScrip.Width = 140
        '
        'colGLTP
        '
        Me.colGLTP.Text = "Last Rate"
        Me.colGLTP.Width = 70
        '
        'colGPClose
        '
        Me.colGPClose.Text = "Prev. Close"
        Me.colGPClose.Width = 70
        '
        'colGChg
        '
        Me.colGChg.Text = "Change"
        Me.colGChg.Width = 60
        '
        'colGPChg
        '
        Me.colGPChg.Text = "% Chg"
        Me.colGPChg.Width = 55
        '
        'tpgLosers
        '
        Me.tpgLosers.Text = "Top Losers"
        Me.tpgLosers.UseVisualStyleBackColor = True
        Me.tpgLosers.Name = "tpgLosers"
        '
        'lvwLosers
        '
        Me.lvwLosers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colLScrip, Me.colLLTP, Me.colLPClose, Me.colLChg, Me.colLPChg})
        Me.lvwLosers.FullRowSelect = True
        Me.lvwLosers.GridLines = True
        Me.lvwLosers.HideSelection = False
        Me.lvwLosers.MultiSelect = False
        Me.lvwLosers.View = System.Windows.Forms.View.Details
        Me.lvwLosers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwLosers.Name = "lvwLosers"
        Me.lvwLosers.TabIndex = 5
        '
        'colLScrip
        '
        Me.colLScrip.Text = "Scrip"
        Me.colLScrip.Width = 140
        '
        'colLLTP
        '
        Me.colLLTP.Text = "Last Rate"
        Me.colLLTP.Width = 70
        '
        'colLPClose
        '
        Me.colLPClose.Text = "Prev. Close"
        Me.colLPClose.Width = 70
        '
        'colLChg
        '
        Me.colLChg.Text = "Change"
        Me.colLChg.Width = 60
        '
        'colLPChg
        '
        Me.colLPChg.Text = "% Chg"
        Me.colLPChg.Width = 55
        '
        'tpgTraded
        '
        Me.tpgTraded.Text = "Most Traded"
        Me.tpgTraded.UseVisualStyleBackColor = True
        Me.tpgTraded.Name = "tpgTraded"
        '
        'lvwTraded
        '
        Me.lvwTraded.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTScrip, Me.colTLTP, Me.colTValue})
        Me.lvwTraded.FullRowSelect = True
        Me.lvwTraded.GridLines = True
        Me.lvwTraded.HideSelection = False
        Me.lvwTraded.MultiSelect = False
        Me.lvwTraded.View = System.Windows.Forms.View.Details
        Me.lvwTraded.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwTraded.Name = "lvwTraded"
        Me.lvwTraded.TabIndex = 6
        '
        'colTScrip
        '
        Me.colTScrip.Text = "Scrip"
        Me.colTScrip.Width = 140
        '
        'colTLTP
        '
        Me.colTLTP.Text = "Last Rate"
        Me.colTLTP.Width = 70
        '
        'colTValue
        '
        Me.colTValue.Text = "Traded Value"
        Me.colTValue.Width = 100
        Me.pnlTop.Controls.Add(Me.cmbSegment)
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.tabAnal.Controls.Add(Me.tpgGainers)
        Me.tpgGainers.Controls.Add(Me.lvwGainers)
        Me.tabAnal.Controls.Add(Me.tpgLosers)
        Me.tpgLosers.Controls.Add(Me.lvwLosers)
        Me.tabAnal.Controls.Add(Me.tpgTraded)
        Me.tpgTraded.Controls.Add(Me.lvwTraded)
        '
        'frmMarketAnal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 340)
        Me.Controls.Add(Me.tabAnal)
        Me.Controls.Add(Me.pnlTop)
        Me.KeyPreview = True
        Me.Name = "frmMarketAnal"
        Me.Text = "Market Activity"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cmbSegment As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents tabAnal As System.Windows.Forms.TabControl
    Friend WithEvents tpgGainers As System.Windows.Forms.TabPage
    Friend WithEvents lvwGainers As System.Windows.Forms.ListView
    Friend WithEvents colGScrip As System.Windows.Forms.ColumnHeader
    Friend WithEvents colGLTP As System.Windows.Forms.ColumnHeader
    Friend WithEvents colGPClose As System.Windows.Forms.ColumnHeader
    Friend WithEvents colGChg As System.Windows.Forms.ColumnHeader
    Friend WithEvents colGPChg As System.Windows.Forms.ColumnHeader
    Friend WithEvents tpgLosers As System.Windows.Forms.TabPage
    Friend WithEvents lvwLosers As System.Windows.Forms.ListView
    Friend WithEvents colLScrip As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLLTP As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLPClose As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLChg As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLPChg As System.Windows.Forms.ColumnHeader
    Friend WithEvents tpgTraded As System.Windows.Forms.TabPage
    Friend WithEvents lvwTraded As System.Windows.Forms.ListView
    Friend WithEvents colTScrip As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTLTP As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTValue As System.Windows.Forms.ColumnHeader
End Class
