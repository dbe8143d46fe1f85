Imports C1.Win.C1FlexGrid
Imports GalneVex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpreadMW
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose. On the finalizer path, disposing is
        ' False and these managed objects may already be collected, so they must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container also disposes mnuMarketWatch and ToolTip1, because both were
            ' constructed with Me.components and so registered in it; child controls such as the
            ' grid and panel are released by MyBase.Dispose through the form's Controls
            ' collection.
            components.Dispose()
        End If
        ' The base form has to be released in both cases, so this call stays outside the If.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpreadMW))
        Me.tlsAddScrip = New System.Windows.Forms.ToolStrip()
        Me.tscSegment = New System.Windows.Forms.ToolStripComboBox()
        Me.tscUnderlying = New System.Windows.Forms.ToolStripComboBox()
        Me.tscNrMonExpiry = New System.Windows.Forms.ToolStripComboBox()
        Me.tscFrMonExpiry = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuMarketWatch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuBuy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSell = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1a = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSaveStockList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadStockList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUndoSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowHideSSTL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2a = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuScrip_RemoveScrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrip_RemoveAllScrips = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTickList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTickQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert_Simple = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarketAlert_Order = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDDE2XL = New System.Windows.Forms.ToolStripMenuItem()
        Me.cfgMarketWatch = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlToolbar = New System.Windows.Forms.Panel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.picSpace = New System.Windows.Forms.PictureBox()
        Me.picRAF = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlsAddScrip.SuspendLayout()
        Me.mnuMarketWatch.SuspendLayout()
        CType(Me.cfgMarketWatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlToolbar.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRAF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.Dock = System.Windows.Forms.DockStyle.None
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscUnderlying, Me.tscNrMonExpiry, Me.tscFrMonExpiry})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(452, 27)
        Me.tlsAddScrip.TabIndex = 0
        Me.tlsAddScrip.Text = "ToolStrip1"
        '
        'tscSegment
        '
        Me.tscSegment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSegment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSegment.AutoSize = False
        Me.tscSegment.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscSegment.DropDownWidth = 110
        Me.tscSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSegment.Name = "tscSegment"
        Me.tscSegment.Size = New System.Drawing.Size(110, 23)
        '
        'tscUnderlying
        '
        Me.tscUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscUnderlying.AutoSize = False
        Me.tscUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscUnderlying.Name = "tscUnderlying"
        Me.tscUnderlying.Size = New System.Drawing.Size(121, 23)
        Me.tscUnderlying.Sorted = True
        Me.tscUnderlying.Visible = False
        '
        'tscNrMonExpiry
        '
        Me.tscNrMonExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNrMonExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNrMonExpiry.AutoSize = False
        Me.tscNrMonExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNrMonExpiry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNrMonExpiry.Name = "tscNrMonExpiry"
        Me.tscNrMonExpiry.Size = New System.Drawing.Size(84, 23)
        Me.tscNrMonExpiry.Visible = False
        '
        'tscFrMonExpiry
        '
        Me.tscFrMonExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscFrMonExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscFrMonExpiry.AutoSize = False
        Me.tscFrMonExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscFrMonExpiry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscFrMonExpiry.Name = "tscFrMonExpiry"
        Me.tscFrMonExpiry.Size = New System.Drawing.Size(84, 23)
        Me.tscFrMonExpiry.Visible = False
        '
        'mnuMarketWatch
        '
        Me.mnuMarketWatch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBuy, Me.mnuSell, Me.mnuSep1a, Me.mnuSaveStockList, Me.mnuLoadStockList, Me.mnuSep2, Me.mnuUndoSort, Me.mnuShowHideSSTL, Me.mnuSep2a, Me.mnuScrip_RemoveScrip, Me.mnuScrip_RemoveAllScrips, Me.mnuSep4, Me.mnuTickList, Me.mnuSep5, Me.mnuTickQuery, Me.mnuMarketAlert, Me.mnuDDE2XL})
        Me.mnuMarketWatch.Name = "cmnuMarketWatch"
        Me.mnuMarketWatch.ShowCheckMargin = True
        Me.mnuMarketWatch.ShowImageMargin = False
        Me.mnuMarketWatch.Size = New System.Drawing.Size(224, 298)
        '
        'mnuBuy
        '
        Me.mnuBuy.Name = "mnuBuy"
        Me.mnuBuy.Size = New System.Drawing.Size(223, 22)
        Me.mnuBuy.Text = "Buy       [Ctl + F1/+]"
        '
        'mnuSell
        '
        Me.mnuSell.Name = "mnuSell"
        Me.mnuSell.Size = New System.Drawing.Size(223, 22)
        Me.mnuSell.Text = "Sell        [Ctl + F2/-]"
        '
        'mnuSep1a
        '
        Me.mnuSep1a.Name = "mnuSep1a"
        Me.mnuSep1a.Size = New System.Drawing.Size(220, 6)
        '
        'mnuSaveStockList
        '
        Me.mnuSaveStockList.Name = "mnuSaveStockList"
        Me.mnuSaveStockList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSaveStockList.Size = New System.Drawing.Size(223, 22)
        Me.mnuSaveStockList.Text = "Save StockList"
        '
        'mnuLoadStockList
        '
        Me.mnuLoadStockList.Name = "mnuLoadStockList"
        Me.mnuLoadStockList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuLoadStockList.Size = New System.Drawing.Size(223, 22)
        Me.mnuLoadStockList.Text = "Load Stocklist"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(220, 6)
        '
        'mnuUndoSort
        '
        Me.mnuUndoSort.Name = "mnuUndoSort"
        Me.mnuUndoSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndoSort.Size = New System.Drawing.Size(223, 22)
        Me.mnuUndoSort.Text = "Undo Sort"
        '
        'mnuShowHideSSTL
        '
        Me.mnuShowHideSSTL.Name = "mnuShowHideSSTL"
        Me.mnuShowHideSSTL.Size = New System.Drawing.Size(223, 22)
        Me.mnuShowHideSSTL.Text = "Hide Scrip Selection Toolbar"
        '
        'mnuSep2a
        '
        Me.mnuSep2a.Name = "mnuSep2a"
        Me.mnuSep2a.Size = New System.Drawing.Size(220, 6)
        '
        'mnuScrip_RemoveScrip
        '
        Me.mnuScrip_RemoveScrip.Name = "mnuScrip_RemoveScrip"
        Me.mnuScrip_RemoveScrip.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuScrip_RemoveScrip.Size = New System.Drawing.Size(223, 22)
        Me.mnuScrip_RemoveScrip.Text = "Remove Scrip"
        '
        'mnuScrip_RemoveAllScrips
        '
        Me.mnuScrip_RemoveAllScrips.Name = "mnuScrip_RemoveAllScrips"
        Me.mnuScrip_RemoveAllScrips.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuScrip_RemoveAllScrips.Size = New System.Drawing.Size(223, 22)
        Me.mnuScrip_RemoveAllScrips.Text = "Remove All Scrips"
        '
        'mnuSep4
        '
        Me.mnuSep4.Name = "mnuSep4"
        Me.mnuSep4.Size = New System.Drawing.Size(220, 6)
        '
        'mnuTickList
        '
        Me.mnuTickList.Name = "mnuTickList"
        Me.mnuTickList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuTickList.Size = New System.Drawing.Size(223, 22)
        Me.mnuTickList.Text = "TickList"
        '
        'mnuSep5
        '
        Me.mnuSep5.Name = "mnuSep5"
        Me.mnuSep5.Size = New System.Drawing.Size(220, 6)
        '
        'mnuTickQuery
        '
        Me.mnuTickQuery.Name = "mnuTickQuery"
        Me.mnuTickQuery.Size = New System.Drawing.Size(223, 22)
        Me.mnuTickQuery.Text = "TickQuery"
        Me.mnuTickQuery.Visible = False
        '
        'mnuMarketAlert
        '
        Me.mnuMarketAlert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarketAlert_Simple, Me.mnuMarketAlert_Order})
        Me.mnuMarketAlert.Name = "mnuMarketAlert"
        Me.mnuMarketAlert.Size = New System.Drawing.Size(223, 22)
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
        'mnuDDE2XL
        '
        Me.mnuDDE2XL.Name = "mnuDDE2XL"
        Me.mnuDDE2XL.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDDE2XL.Size = New System.Drawing.Size(223, 22)
        Me.mnuDDE2XL.Text = "DDE to Excel"
        '
        'cfgMarketWatch
        '
        Me.cfgMarketWatch.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.cfgMarketWatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgMarketWatch.Location = New System.Drawing.Point(0, 25)
        Me.cfgMarketWatch.Name = "cfgMarketWatch"
        Me.cfgMarketWatch.Rows.Count = 1
        Me.cfgMarketWatch.Rows.DefaultSize = 17
        Me.cfgMarketWatch.Size = New System.Drawing.Size(978, 142)
        Me.cfgMarketWatch.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgMarketWatch.Styles"))
        Me.cfgMarketWatch.TabIndex = 1
        Me.cfgMarketWatch.Tag = "SpreadMW"
        '
        'pnlToolbar
        '
        Me.pnlToolbar.Controls.Add(Me.picLogo)
        Me.pnlToolbar.Controls.Add(Me.picSpace)
        Me.pnlToolbar.Controls.Add(Me.picRAF)
        Me.pnlToolbar.Controls.Add(Me.tlsAddScrip)
        Me.pnlToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlToolbar.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolbar.Name = "pnlToolbar"
        Me.pnlToolbar.Size = New System.Drawing.Size(978, 25)
        Me.pnlToolbar.TabIndex = 2
        '
        'picLogo
        '
        Me.picLogo.Dock = System.Windows.Forms.DockStyle.Right
        Me.picLogo.Location = New System.Drawing.Point(814, 0)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(121, 25)
        Me.picLogo.TabIndex = 3
        Me.picLogo.TabStop = False
        '
        'picSpace
        '
        Me.picSpace.Dock = System.Windows.Forms.DockStyle.Right
        Me.picSpace.Location = New System.Drawing.Point(935, 0)
        Me.picSpace.Name = "picSpace"
        Me.picSpace.Size = New System.Drawing.Size(18, 25)
        Me.picSpace.TabIndex = 5
        Me.picSpace.TabStop = False
        '
        'picRAF
        '
        Me.picRAF.Dock = System.Windows.Forms.DockStyle.Right
        Me.picRAF.Location = New System.Drawing.Point(953, 0)
        Me.picRAF.Name = "picRAF"
        Me.picRAF.Size = New System.Drawing.Size(25, 25)
        Me.picRAF.TabIndex = 4
        Me.picRAF.TabStop = False
        '
        'frmSpreadMW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(978, 167)
        Me.Controls.Add(Me.cfgMarketWatch)
        Me.Controls.Add(Me.pnlToolbar)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(-5000, -5000)
        Me.MaximizeBox = False
        Me.Name = "frmSpreadMW"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmSpreadMW"
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.mnuMarketWatch.ResumeLayout(False)
        CType(Me.cfgMarketWatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlToolbar.ResumeLayout(False)
        Me.pnlToolbar.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRAF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Each WithEvents field is assigned in InitializeComponent. Renaming one here without matching
    ''' the designer code breaks that assignment and any Handles clause that names it.
    ''' </summary>
    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Of the four combo boxes on tlsAddScrip, only tscSegment starts visible, and as a
    ''' DropDownList it accepts only its own list items; tscUnderlying and both expiry boxes start
    ''' hidden and allow typing, with suggestions appended from their list items, and tscUnderlying
    ''' keeps its items sorted.
    ''' </summary>
    Friend WithEvents tscSegment As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNrMonExpiry As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents mnuMarketWatch As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' The key hints in the Buy and Sell captions are plain text: neither item sets ShortcutKeys,
    ''' so the menu binds no key to them, while the form's KeyPreview lets its own key events see
    ''' keystrokes before the focused control does.
    ''' </summary>
    Friend WithEvents mnuBuy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveStockList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScrip_RemoveScrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_RemoveAllScrips As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTickList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep5 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' mnuTickQuery starts hidden, as do both MarketAlert sub-items, so the MarketAlert submenu
    ''' opens with no visible entries until code shows them.
    ''' </summary>
    Friend WithEvents mnuTickQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert_Simple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert_Order As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadStockList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUndoSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep2a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSep1a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDDE2XL As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The caption starts as "Hide Scrip Selection Toolbar", which matches the toolbar panel being
    ''' visible when the form is built.
    ''' </summary>
    Friend WithEvents mnuShowHideSSTL As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The grid starts with a single row of height 17 and its styles come from the form's
    ''' resources; it is docked Fill and added to Controls before pnlToolbar, so the top-docked
    ''' panel is laid out first and the grid takes the space below it.
    ''' </summary>
    Friend WithEvents cfgMarketWatch As C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' The three picture boxes are docked right in the order picLogo, picSpace, picRAF, which
    ''' places picRAF at the far right edge (x 953), picSpace at x 935 and picLogo at x 814.
    ''' </summary>
    Friend WithEvents pnlToolbar As System.Windows.Forms.Panel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents picRAF As System.Windows.Forms.PictureBox
    Friend WithEvents picSpace As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tscFrMonExpiry As System.Windows.Forms.ToolStripComboBox

    ''' <summary>
    ''' None of the private fields below is assigned in the code shown, so each starts at its type
    ''' default: False for Booleans, 0 for Integers and Keys, and Nothing for objects and
    ''' CellStyles.
    ''' </summary>
    Private m_xlWB As Microsoft.Office.Interop.Excel.Workbook
    Private m_xlSheet As Microsoft.Office.Interop.Excel.Worksheet
    Private m_bAltPressed As Boolean
    Private m_bCtrlPressed As Boolean
    Private m_bShiftPressed As Boolean
    Private m_LastKey As Keys
    Private m_iPrevCol As Integer
    Private m_iPrevRow As Integer
    Private m_bBeginColMove As Boolean
    Private m_bBeginRowMove As Boolean
    Private m_bRowSelector As Boolean
    Private m_bDirty As Boolean
    Private m_bDirty1 As Boolean
    Private m_bSaveMWDef As Boolean
    Private m_bDefSaved As Boolean
    ''' <summary>
    ''' Declared without bounds, this array is Nothing until it is assigned or sized with ReDim, so
    ''' reading its length or elements before then fails.
    ''' </summary>
    Private m_aScripOrder() As String
    Private m_iID As Integer
    Private m_UpStyleCurr As CellStyle
    Private m_DnStyleCurr As CellStyle
    Private m_EqStyleCurr As CellStyle
    Private m_AltStyle As CellStyle
    Private m_nmStyle As CellStyle
    ''' <summary>
    ''' The string value identifies an entry, not the constant name. Any two constants here with
    ''' equal text refer to the same thing.
    ''' </summary>
    Private Const cSEGMENT As String = "Segment"
    Private Const cNRMONTOKEN As String = "NrMonToken"
    Private Const cFRMONTOKEN As String = "FrMonToken"
    Private Const cSPDSYMBOL As String = "SpdSymbol"
    Private Const cNRMONEXPIRY As String = "NrMonExpiry"
    Private Const cFRMONEXPIRY As String = "FrMonExpiry"
    Private Const cINDICATOR As String = "Indicator"
    Private Const cBUYQTY As String = "BuyQty"
    Private Const cBUYRATE As String = "BuyRate"
    Private Const cSELLRATE As String = "SellRate"
    Private Const cSELLQTY As String = "SellQty"
    Private Const cLASTRATE As String = "LastRate"
    Private Const cVOLUME As String = "Volume"
    Private Const cTIME As String = "Time"
    ''' <summary>
    ''' cLTT ("LastTrdTime") and cTIME ("Time") have different text, so they name two separate
    ''' entries.
    ''' </summary>
    Private Const cLTT As String = "LastTrdTime"
    Private Const cLASTQTY As String = "LastQty"
    Private Const cPERC As String = "Perc"
    Private Const cOPEN As String = "Open"
    Private Const cHIGH As String = "High"
    Private Const cLOW As String = "Low"
    Private Const cPCLOSE As String = "PClose"
    Private Const cTOTBUYQTY As String = "TotBuyQty"
    Private Const cTOTSELLQTY As String = "TotSellQty"
    Private Const cNEAROI As String = "NearOI"
    Private Const cFAROI As String = "FarOI"
    Private Const cOPENINT As String = "OpenInt"
    Private Const cUPPERCIR As String = "UpperCir"
    Private Const cLOWERCIR As String = "LowerCir"
    Private Const cTENDERPERIOD As String = "TenderPeriod"
    ''' <summary>
    ''' cISTP ("IsTenderPeriod") is distinct from cTENDERPERIOD ("TenderPeriod").
    ''' </summary>
    Private Const cISTP As String = "IsTenderPeriod"
    ''' <summary>
    ''' cPCHG has the same text as cPERC ("Perc"), so the two names are interchangeable. The aliases
    ''' below work the same way: cBIDQTY and cBUYQTY are both "BuyQty", cTOTQTY and cVOLUME are both
    ''' "Volume", and cPRCLOSE and cPCLOSE are both "PClose". Changing the text of one member of a
    ''' pair splits them apart.
    ''' </summary>
    Private Const cPCHG As String = "Perc"
    ''' <summary>
    ''' cNetChg ("NetChange") is not an alias of cPCHG; the two name separate entries.
    ''' </summary>
    Private Const cNetChg As String = "NetChange"
    Private Const cBIDQTY As String = "BuyQty"
    ''' <summary>
    ''' cBIDRATE has the same text as cBUYRATE ("BuyRate"), so they are interchangeable.
    ''' </summary>
    Private Const cBIDRATE As String = "BuyRate"
    ''' <summary>
    ''' cOFFQTY matches cSELLQTY ("SellQty") and cOFFRATE matches cSELLRATE ("SellRate").
    ''' </summary>
    Private Const cOFFQTY As String = "SellQty"
    Private Const cOFFRATE As String = "SellRate"
    Private Const cPRCLOSE As String = "PClose"
    Private Const cWAVGRATE As String = "WAvgRt"
    Private Const cTOTQTY As String = "Volume"
    Private Const cVALUE As String = "Turnover"
    ''' <summary>
    ''' cTotalBidQty matches cTOTBUYQTY ("TotBuyQty") and cTotalOffQty matches cTOTSELLQTY
    ''' ("TotSellQty").
    ''' </summary>
    Private Const cTotalBidQty As String = "TotBuyQty"
    Private Const cTotalOffQty As String = "TotSellQty"
    Private Const cSeparator As String = "Separator"
    Private Const cMKTTYPE As String = "MktType"
    ''' <summary>
    ''' These three are Integers 0, 1 and 2 rather than text, so they never compare equal to the
    ''' string constants around them.
    ''' </summary>
    Private Const cSTKLSTNM As Integer = 0
    Private Const cDIRTY As Integer = 1
    Private Const cTOKENS As Integer = 2
    ''' <summary>
    ''' From here the constants are text again, like those before the three Integers.
    ''' </summary>
    Private Const cOIHIGH As String = "OIHigh"
    Private Const cOILOW As String = "OILow"

    ''' <summary>
    ''' A String field starts as Nothing, not an empty string, until a value is assigned.
    ''' </summary>
    Private m_sDDEFileName As String
End Class
