Partial Class frmChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents, so any procedure whose Handles clause names this field is hooked up
    ''' when an instance is assigned to the field and unhooked from the previous instance. Until
    ''' that assignment the field is Nothing. Friend scope lets any code in the same assembly reach
    ''' it.
    ''' </summary>
    Friend WithEvents tsbCrosshair As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Separators follow the same WithEvents assignment rules as the buttons, though nothing
    ''' declared here handles their events.
    ''' </summary>
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbChart As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ToolStripButton, a ToolStripDropDownButton and a run of ToolStripMenuItem fields make up
    ''' each group here. Declaring them does not add the items to any drop-down; that happens
    ''' wherever the fields are assigned and the strips are filled.
    ''' </summary>
    Friend WithEvents tsdbChart As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmLineChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmBarChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCandleChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLines As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsdbLines As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmTrendLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmVertLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHorizLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbShapes As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsdbShapes As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmRect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCircle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbFib As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsdbFib As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmFibRet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFibFan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFibArc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbPeriods As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsdbPeriods As System.Windows.Forms.ToolStripDropDownButton
    ''' <summary>
    ''' Thirteen menu item fields follow the tsdbPeriods declaration, which is the longest run in
    ''' the list. Each is a separate WithEvents field, so each can have its own handler.
    ''' </summary>
    Friend WithEvents tsm0Min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm1Min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm2Min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm3Min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm5Min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm10Min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm15Min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm30Min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm1Hour As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm4Hour As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDaily As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmWeekly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMonthly As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Two plain ToolStripButton fields close the list, with no drop-down or menu items declared
    ''' after them.
    ''' </summary>
    Friend WithEvents tsbChartGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbVol As System.Windows.Forms.ToolStripButton
End Class
