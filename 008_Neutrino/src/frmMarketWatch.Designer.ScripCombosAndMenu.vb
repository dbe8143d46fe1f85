Partial Class frmMarketWatch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents, so any method in the class whose Handles clause names one of these
    ''' combo boxes is attached when an instance is assigned to the field, and detached when the
    ''' field is reassigned or set to Nothing.
    ''' </summary>
    Friend WithEvents tscSegment As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscBSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscSeries As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscExpiry As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscStrikePrice As System.Windows.Forms.ToolStripComboBox
    ''' <summary>
    ''' The order in which items show on this context menu comes from the order they are added to
    ''' its Items collection, not from the order of these declarations.
    ''' </summary>
    Friend WithEvents mnuMarketWatch As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuBuy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSell As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators only draw dividing lines; the numeric and lettered suffixes in their names do not
    ''' fix where they sit.
    ''' </summary>
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSaveStockList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScrip_Lookup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_RemoveScrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_RemoveAllScrips As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_AddFNO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrip_GetPriceInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScrip_OptionChain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTickList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTickQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripMenuItem can hold child items in DropDownItems; which items nest under which is
    ''' decided where they are added, not here.
    ''' </summary>
    Friend WithEvents mnuMarketAlert_Simple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarketAlert_Order As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep0 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Friend access lets any code in the same assembly read or replace this control, and replacing
    ''' it moves its Handles-clause wiring to the new instance.
    ''' </summary>
    Friend WithEvents tscICEXUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents mnuLoadStockList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUndoSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep2a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScripInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScrip_FutureChain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContractInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDDE2XL As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' As a ToolStripComboBox, it can only be hosted on a ToolStrip-derived container.
    ''' </summary>
    Friend WithEvents tscNMInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents mnuShowHideSSTL As System.Windows.Forms.ToolStripMenuItem
End Class
