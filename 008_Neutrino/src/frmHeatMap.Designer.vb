<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeatMap
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHeatMap))
        Me.cmsHeatMap = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuBuy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSell = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContractInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScripInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1a = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLoadStockList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuScrip_FutureChain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrip_OptionChain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTickList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTickQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert_Simple = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert_Order = New System.Windows.Forms.ToolStripMenuItem()
        Me.cfgScrips = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmsHeatMap.SuspendLayout()
        CType(Me.cfgScrips, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsHeatMap
        '
        Me.cmsHeatMap.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBuy, Me.mnuSell, Me.mnuSep1, Me.mnuContractInfo, Me.mnuScripInfo, Me.mnuSep1a, Me.mnuLoadStockList, Me.mnuSep2, Me.mnuScrip_FutureChain, Me.mnuScrip_OptionChain, Me.mnuSep4, Me.mnuTickList, Me.mnuSep5, Me.mnuTickQuery, Me.mnuMarketAlert})
        Me.cmsHeatMap.Name = "cmnuMarketWatch"
        Me.cmsHeatMap.ShowCheckMargin = True
        Me.cmsHeatMap.ShowImageMargin = False
        Me.cmsHeatMap.Size = New System.Drawing.Size(196, 254)
        '
        'mnuBuy
        '
        Me.mnuBuy.Name = "mnuBuy"
        Me.mnuBuy.Size = New System.Drawing.Size(195, 22)
        Me.mnuBuy.Text = "Buy       [F1/+]"
        '
        'mnuSell
        '
        Me.mnuSell.Name = "mnuSell"
        Me.mnuSell.Size = New System.Drawing.Size(195, 22)
        Me.mnuSell.Text = "Sell        [F2/-]"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(192, 6)
        '
        'mnuContractInfo
        '
        Me.mnuContractInfo.Name = "mnuContractInfo"
        Me.mnuContractInfo.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.mnuContractInfo.Size = New System.Drawing.Size(195, 22)
        Me.mnuContractInfo.Text = "Contract Info"
        '
        'mnuScripInfo
        '
        Me.mnuScripInfo.Name = "mnuScripInfo"
        Me.mnuScripInfo.Size = New System.Drawing.Size(195, 22)
        Me.mnuScripInfo.Text = "Scrip Info"
        '
        'mnuSep1a
        '
        Me.mnuSep1a.Name = "mnuSep1a"
        Me.mnuSep1a.Size = New System.Drawing.Size(192, 6)
        '
        'mnuLoadStockList
        '
        Me.mnuLoadStockList.Name = "mnuLoadStockList"
        Me.mnuLoadStockList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuLoadStockList.Size = New System.Drawing.Size(195, 22)
        Me.mnuLoadStockList.Text = "Load Stocklist"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(192, 6)
        '
        'mnuScrip_FutureChain
        '
        Me.mnuScrip_FutureChain.Name = "mnuScrip_FutureChain"
        Me.mnuScrip_FutureChain.Size = New System.Drawing.Size(195, 22)
        Me.mnuScrip_FutureChain.Text = "Future Chain"
        '
        'mnuScrip_OptionChain
        '
        Me.mnuScrip_OptionChain.Name = "mnuScrip_OptionChain"
        Me.mnuScrip_OptionChain.Size = New System.Drawing.Size(195, 22)
        Me.mnuScrip_OptionChain.Text = "Option Chain"
        '
        'mnuSep4
        '
        Me.mnuSep4.Name = "mnuSep4"
        Me.mnuSep4.Size = New System.Drawing.Size(192, 6)
        '
        'mnuTickList
        '
        Me.mnuTickList.Name = "mnuTickList"
        Me.mnuTickList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuTickList.Size = New System.Drawing.Size(195, 22)
        Me.mnuTickList.Text = "TickList"
        '
        'mnuSep5
        '
        Me.mnuSep5.Name = "mnuSep5"
        Me.mnuSep5.Size = New System.Drawing.Size(192, 6)
        '
        'mnuTickQuery
        '
        Me.mnuTickQuery.Name = "mnuTickQuery"
        Me.mnuTickQuery.Size = New System.Drawing.Size(195, 22)
        Me.mnuTickQuery.Text = "TickQuery"
        Me.mnuTickQuery.Visible = False
        '
        'mnuMarketAlert
        '
        Me.mnuMarketAlert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarketAlert_Simple, Me.mnuMarketAlert_Order})
        Me.mnuMarketAlert.Name = "mnuMarketAlert"
        Me.mnuMarketAlert.Size = New System.Drawing.Size(195, 22)
        Me.mnuMarketAlert.Text = "MarketAlert"
        '
        'mnuMarketAlert_Simple
        '
        Me.mnuMarketAlert_Simple.Name = "mnuMarketAlert_Simple"
        Me.mnuMarketAlert_Simple.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuMarketAlert_Simple.Size = New System.Drawing.Size(155, 22)
        Me.mnuMarketAlert_Simple.Text = "Simple"
        Me.mnuMarketAlert_Simple.Visible = False
        '
        'mnuMarketAlert_Order
        '
        Me.mnuMarketAlert_Order.Name = "mnuMarketAlert_Order"
        Me.mnuMarketAlert_Order.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuMarketAlert_Order.Size = New System.Drawing.Size(155, 22)
        Me.mnuMarketAlert_Order.Text = "Order"
        Me.mnuMarketAlert_Order.Visible = False
        '
        'cfgScrips
        '
        Me.cfgScrips.ColumnInfo = "3,1,0,0,0,90,Columns:0{Width:13;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Wid" & _
            "th:100;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:100;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.cfgScrips.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgScrips.Location = New System.Drawing.Point(0, 0)
        Me.cfgScrips.Name = "cfgScrips"
        Me.cfgScrips.Rows.Count = 2
        Me.cfgScrips.Rows.DefaultSize = 18
        Me.cfgScrips.Rows.Fixed = 0
        Me.cfgScrips.Rows.MaxSize = 50
        Me.cfgScrips.Rows.MinSize = 50
        Me.cfgScrips.Size = New System.Drawing.Size(284, 262)
        Me.cfgScrips.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgScrips.Styles"))
        Me.cfgScrips.TabIndex = 7
        Me.cfgScrips.Tag = "CashLookup"
        '
        'frmHeatMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.ContextMenuStrip = Me.cmsHeatMap
        Me.Controls.Add(Me.cfgScrips)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmHeatMap"
        Me.Text = "Heat Map"
        Me.cmsHeatMap.ResumeLayout(False)
        CType(Me.cfgScrips, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmsHeatMap As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuBuy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContractInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScripInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLoadStockList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScrip_FutureChain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_OptionChain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTickList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTickQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert_Simple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert_Order As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cfgScrips As C1.Win.C1FlexGrid.C1FlexGrid
End Class
