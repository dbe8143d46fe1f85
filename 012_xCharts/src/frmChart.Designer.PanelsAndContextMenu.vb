Partial Class frmChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field is declared WithEvents, so any handler with a Handles clause on it follows
    ''' whatever instance is assigned. A field is Nothing until a control is assigned, and assigning
    ''' a new control moves the handlers off the old one.
    ''' </summary>
    Friend WithEvents picTime As System.Windows.Forms.PictureBox
    Friend WithEvents picStatus As System.Windows.Forms.PictureBox
    Friend WithEvents sptChart As System.Windows.Forms.SplitContainer
    Friend WithEvents picChart As System.Windows.Forms.PictureBox
    Friend WithEvents picVol As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Each context menu item has its own WithEvents field, so the form can bind handlers to each
    ''' item's events by name through Handles clauses.
    ''' </summary>
    Friend WithEvents cmsOpt As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsOpt_DispProp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_LogScale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_SaveJPG As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators only draw dividing lines between groups of items. Suffixed names such as Sep4a
    ''' and Sep6b simply keep the field names distinct.
    ''' </summary>
    Friend WithEvents cmsOpt_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsOpt_ManageStudies As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_AddStudy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsOpt_SaveStudies As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_LoadStudies As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_Sep4a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsOpt_ShowLines As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_ShowPivot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_ShowBest5BO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsOpt_ShowDataWnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_ShowTickList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsOpt_Zoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_ZoomPlus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_ZoomMinus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_ZoomReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_Sep6a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsOpt_ZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_Sep6b As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsOpt_ZoomUnzoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_XAxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_LeftXAxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_RightXAxis As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These labels are plain controls, but because they are declared WithEvents the form can still
    ''' handle their events, such as Click or TextChanged.
    ''' </summary>
    Friend WithEvents lblEndPosForZoom As System.Windows.Forms.Label
    Friend WithEvents lblCrossHairTopDetails As System.Windows.Forms.Label
    Friend WithEvents lblStartPosForZoom As System.Windows.Forms.Label
    ''' <summary>
    ''' ToolTip1 and ToolTip2 are independent components. Each keeps its own delays and its own
    ''' per-control text, so a control can take its text from either one.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents sptStudies As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Unlike the fields above, these types are written without a namespace and resolve through the
    ''' project's imported namespaces.
    ''' </summary>
    Friend WithEvents picStudies As PictureBox
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsbPointer As ToolStripButton
End Class
