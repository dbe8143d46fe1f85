Partial Class frmChart
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChart))
        Me.sptChart = New System.Windows.Forms.SplitContainer()
        Me.lblStartPosForZoom = New System.Windows.Forms.Label()
        Me.lblEndPosForZoom = New System.Windows.Forms.Label()
        Me.lblCrossHairLeftDetails = New System.Windows.Forms.Label()
        Me.lblCrossHairTopDetails = New System.Windows.Forms.Label()
        Me.picChart = New System.Windows.Forms.PictureBox()
        Me.cmsOpt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsOpt_ChgScrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsOpt_DispProp = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_LogScale = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_SaveJPG = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsOpt_ManageStudies = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_AddStudy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsOpt_SaveStudies = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_LoadStudies = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_Sep4a = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsOpt_ShowLines = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_ShowPivot = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_ShowBest5BO = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_VolInChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsOpt_ShowDataWnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_ShowTickList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsOpt_Zoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_ZoomPlus = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_ZoomMinus = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_ZoomReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_Sep6a = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsOpt_ZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_Sep6b = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsOpt_ZoomUnzoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_XAxis = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_LeftXAxis = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOpt_RightXAxis = New System.Windows.Forms.ToolStripMenuItem()
        Me.picVol = New System.Windows.Forms.PictureBox()
        Me.picTime = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbPointer = New System.Windows.Forms.ToolStripButton()
        Me.tsbCrosshair = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbChart = New System.Windows.Forms.ToolStripButton()
        Me.tsdbChart = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmLineChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBarChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCandleChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmJapCndlChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbChartGrid = New System.Windows.Forms.ToolStripButton()
        Me.tsbVol = New System.Windows.Forms.ToolStripButton()
        Me.tsbDataWnd = New System.Windows.Forms.ToolStripButton()
        Me.tsbPeriods = New System.Windows.Forms.ToolStripButton()
        Me.tsdbPeriods = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsm0Min = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm1Min = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm2Min = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm3Min = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm5Min = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm10Min = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm15Min = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm30Min = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm1Hour = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm4Hour = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDaily = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWeekly = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMonthly = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbLines = New System.Windows.Forms.ToolStripButton()
        Me.tsdbLines = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmTrendLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVertLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHorizLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbShapes = New System.Windows.Forms.ToolStripButton()
        Me.tsdbShapes = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmRect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCircle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFib = New System.Windows.Forms.ToolStripButton()
        Me.tsdbFib = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmFibRet = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFibFan = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFibArc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.picStatus = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.sptStudies = New System.Windows.Forms.SplitContainer()
        Me.picStudies = New System.Windows.Forms.PictureBox()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmsDrawObj = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmChgForeColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmChgFillColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.sptChart.Panel1.SuspendLayout()
        Me.sptChart.Panel2.SuspendLayout()
        Me.sptChart.SuspendLayout()
        CType(Me.picChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsOpt.SuspendLayout()
        CType(Me.picVol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sptStudies.Panel1.SuspendLayout()
        Me.sptStudies.Panel2.SuspendLayout()
        Me.sptStudies.SuspendLayout()
        CType(Me.picStudies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsDrawObj.SuspendLayout()
        Me.SuspendLayout()
        '
        'sptChart
        '
        Me.sptChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sptChart.Location = New System.Drawing.Point(0, 0)
        Me.sptChart.Name = "sptChart"
        Me.sptChart.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'sptChart.Panel1
        '
        Me.sptChart.Panel1.Controls.Add(Me.lblStartPosForZoom)
        Me.sptChart.Panel1.Controls.Add(Me.lblEndPosForZoom)
        Me.sptChart.Panel1.Controls.Add(Me.lblCrossHairLeftDetails)
        Me.sptChart.Panel1.Controls.Add(Me.lblCrossHairTopDetails)
        Me.sptChart.Panel1.Controls.Add(Me.picChart)
        '
        'sptChart.Panel2
        '
        Me.sptChart.Panel2.Controls.Add(Me.picVol)
        Me.sptChart.Size = New System.Drawing.Size(420, 129)
        Me.sptChart.SplitterDistance = 84
        Me.sptChart.SplitterWidth = 1
        Me.sptChart.TabIndex = 11
        '
        'lblStartPosForZoom
        '
        Me.lblStartPosForZoom.BackColor = System.Drawing.Color.Transparent
        Me.lblStartPosForZoom.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblStartPosForZoom.Location = New System.Drawing.Point(160, 12)
        Me.lblStartPosForZoom.Name = "lblStartPosForZoom"
        Me.lblStartPosForZoom.Size = New System.Drawing.Size(10, 99)
        Me.lblStartPosForZoom.TabIndex = 23
        Me.lblStartPosForZoom.Text = "Label1"
        Me.lblStartPosForZoom.Visible = False
        '
        'lblEndPosForZoom
        '
        Me.lblEndPosForZoom.Location = New System.Drawing.Point(244, 40)
        Me.lblEndPosForZoom.Name = "lblEndPosForZoom"
        Me.lblEndPosForZoom.Size = New System.Drawing.Size(10, 87)
        Me.lblEndPosForZoom.TabIndex = 13
        Me.lblEndPosForZoom.Text = "Label1"
        Me.lblEndPosForZoom.Visible = False
        '
        'lblCrossHairLeftDetails
        '
        Me.lblCrossHairLeftDetails.AutoSize = True
        Me.lblCrossHairLeftDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblCrossHairLeftDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblCrossHairLeftDetails.Location = New System.Drawing.Point(155, 72)
        Me.lblCrossHairLeftDetails.Name = "lblCrossHairLeftDetails"
        Me.lblCrossHairLeftDetails.Size = New System.Drawing.Size(39, 13)
        Me.lblCrossHairLeftDetails.TabIndex = 9
        Me.lblCrossHairLeftDetails.Text = "Label1"
        Me.lblCrossHairLeftDetails.Visible = False
        '
        'lblCrossHairTopDetails
        '
        Me.lblCrossHairTopDetails.AutoSize = True
        Me.lblCrossHairTopDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblCrossHairTopDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblCrossHairTopDetails.Location = New System.Drawing.Point(147, 64)
        Me.lblCrossHairTopDetails.Name = "lblCrossHairTopDetails"
        Me.lblCrossHairTopDetails.Size = New System.Drawing.Size(39, 13)
        Me.lblCrossHairTopDetails.TabIndex = 8
        Me.lblCrossHairTopDetails.Text = "Label1"
        Me.lblCrossHairTopDetails.Visible = False
        '
        'picChart
        '
        Me.picChart.BackColor = System.Drawing.Color.Black
        Me.picChart.ContextMenuStrip = Me.cmsOpt
        Me.picChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picChart.Location = New System.Drawing.Point(0, 0)
        Me.picChart.Name = "picChart"
        Me.picChart.Size = New System.Drawing.Size(420, 84)
        Me.picChart.TabIndex = 3
        Me.picChart.TabStop = False
        '
        'cmsOpt
        '
        Me.cmsOpt.AllowDrop = True
        Me.cmsOpt.BackColor = System.Drawing.Color.Transparent
        Me.cmsOpt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmsOpt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmsOpt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsOpt_ChgScrip, Me.cmsOpt_Sep1, Me.cmsOpt_DispProp, Me.cmsOpt_LogScale, Me.cmsOpt_SaveJPG, Me.cmsOpt_Sep2, Me.cmsOpt_ManageStudies, Me.cmsOpt_AddStudy, Me.cmsOpt_Sep4, Me.cmsOpt_SaveStudies, Me.cmsOpt_LoadStudies, Me.cmsOpt_Sep4a, Me.cmsOpt_ShowLines, Me.cmsOpt_ShowPivot, Me.cmsOpt_ShowBest5BO, Me.cmsOpt_VolInChart, Me.cmsOpt_Sep5, Me.cmsOpt_ShowDataWnd, Me.cmsOpt_ShowTickList, Me.cmsOpt_Sep6, Me.cmsOpt_Zoom, Me.cmsOpt_XAxis})
        Me.cmsOpt.Name = "ContextMenuStrip1"
        Me.cmsOpt.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.cmsOpt.Size = New System.Drawing.Size(261, 392)
        Me.cmsOpt.Text = "Chart Options"
        '
        'cmsOpt_ChgScrip
        '
        Me.cmsOpt_ChgScrip.AutoToolTip = True
        Me.cmsOpt_ChgScrip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmsOpt_ChgScrip.Name = "cmsOpt_ChgScrip"
        Me.cmsOpt_ChgScrip.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmsOpt_ChgScrip.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_ChgScrip.Text = "Change Scrip/ Contract"
        '
        'cmsOpt_Sep1
        '
        Me.cmsOpt_Sep1.Name = "cmsOpt_Sep1"
        Me.cmsOpt_Sep1.Size = New System.Drawing.Size(257, 6)
        '
        'cmsOpt_DispProp
        '
        Me.cmsOpt_DispProp.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmsOpt_DispProp.Name = "cmsOpt_DispProp"
        Me.cmsOpt_DispProp.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_DispProp.Text = "Display Properties"
        '
        'cmsOpt_LogScale
        '
        Me.cmsOpt_LogScale.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmsOpt_LogScale.Name = "cmsOpt_LogScale"
        Me.cmsOpt_LogScale.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_LogScale.Text = "Log Scale"
        '
        'cmsOpt_SaveJPG
        '
        Me.cmsOpt_SaveJPG.Name = "cmsOpt_SaveJPG"
        Me.cmsOpt_SaveJPG.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.cmsOpt_SaveJPG.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_SaveJPG.Text = "Save Chart as"
        '
        'cmsOpt_Sep2
        '
        Me.cmsOpt_Sep2.Name = "cmsOpt_Sep2"
        Me.cmsOpt_Sep2.Size = New System.Drawing.Size(257, 6)
        '
        'cmsOpt_ManageStudies
        '
        Me.cmsOpt_ManageStudies.Name = "cmsOpt_ManageStudies"
        Me.cmsOpt_ManageStudies.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.cmsOpt_ManageStudies.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_ManageStudies.Text = "Manage Studies"
        '
        'cmsOpt_AddStudy
        '
        Me.cmsOpt_AddStudy.AutoToolTip = True
        Me.cmsOpt_AddStudy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmsOpt_AddStudy.Name = "cmsOpt_AddStudy"
        Me.cmsOpt_AddStudy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.cmsOpt_AddStudy.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_AddStudy.Text = "Add Study"
        '
        'cmsOpt_Sep4
        '
        Me.cmsOpt_Sep4.Name = "cmsOpt_Sep4"
        Me.cmsOpt_Sep4.Size = New System.Drawing.Size(257, 6)
        '
        'cmsOpt_SaveStudies
        '
        Me.cmsOpt_SaveStudies.AutoToolTip = True
        Me.cmsOpt_SaveStudies.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmsOpt_SaveStudies.Name = "cmsOpt_SaveStudies"
        Me.cmsOpt_SaveStudies.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.cmsOpt_SaveStudies.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_SaveStudies.Text = "Save Studies"
        '
        'cmsOpt_LoadStudies
        '
        Me.cmsOpt_LoadStudies.AutoToolTip = True
        Me.cmsOpt_LoadStudies.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmsOpt_LoadStudies.Name = "cmsOpt_LoadStudies"
        Me.cmsOpt_LoadStudies.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.cmsOpt_LoadStudies.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_LoadStudies.Text = "Load Studies"
        '
        'cmsOpt_Sep4a
        '
        Me.cmsOpt_Sep4a.Name = "cmsOpt_Sep4a"
        Me.cmsOpt_Sep4a.Size = New System.Drawing.Size(257, 6)
        '
        'cmsOpt_ShowLines
        '
        Me.cmsOpt_ShowLines.CheckOnClick = True
        Me.cmsOpt_ShowLines.Name = "cmsOpt_ShowLines"
        Me.cmsOpt_ShowLines.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_ShowLines.Text = "Show/Hide Lines(Open/P.Close/ATP)"
        '
        'cmsOpt_ShowPivot
        '
        Me.cmsOpt_ShowPivot.CheckOnClick = True
        Me.cmsOpt_ShowPivot.Name = "cmsOpt_ShowPivot"
        Me.cmsOpt_ShowPivot.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_ShowPivot.Text = "Show/Hide Pivot Lines"
        '
        'cmsOpt_ShowBest5BO
        '
        Me.cmsOpt_ShowBest5BO.CheckOnClick = True
        Me.cmsOpt_ShowBest5BO.Name = "cmsOpt_ShowBest5BO"
        Me.cmsOpt_ShowBest5BO.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_ShowBest5BO.Text = "Best 5 Bid/Offer Lines"
        '
        'cmsOpt_VolInChart
        '
        Me.cmsOpt_VolInChart.CheckOnClick = True
        Me.cmsOpt_VolInChart.Name = "cmsOpt_VolInChart"
        Me.cmsOpt_VolInChart.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmsOpt_VolInChart.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_VolInChart.Text = "Show Volume in Chart"
        '
        'cmsOpt_Sep5
        '
        Me.cmsOpt_Sep5.Name = "cmsOpt_Sep5"
        Me.cmsOpt_Sep5.Size = New System.Drawing.Size(257, 6)
        '
        'cmsOpt_ShowDataWnd
        '
        Me.cmsOpt_ShowDataWnd.Name = "cmsOpt_ShowDataWnd"
        Me.cmsOpt_ShowDataWnd.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.cmsOpt_ShowDataWnd.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_ShowDataWnd.Text = "Show Data Window"
        Me.cmsOpt_ShowDataWnd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmsOpt_ShowTickList
        '
        Me.cmsOpt_ShowTickList.Name = "cmsOpt_ShowTickList"
        Me.cmsOpt_ShowTickList.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_ShowTickList.Text = "Show Ticklisting"
        Me.cmsOpt_ShowTickList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmsOpt_Sep6
        '
        Me.cmsOpt_Sep6.Name = "cmsOpt_Sep6"
        Me.cmsOpt_Sep6.Size = New System.Drawing.Size(257, 6)
        '
        'cmsOpt_Zoom
        '
        Me.cmsOpt_Zoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsOpt_ZoomPlus, Me.cmsOpt_ZoomMinus, Me.cmsOpt_ZoomReset, Me.cmsOpt_Sep6a, Me.cmsOpt_ZoomIn, Me.cmsOpt_Sep6b, Me.cmsOpt_ZoomUnzoom})
        Me.cmsOpt_Zoom.Name = "cmsOpt_Zoom"
        Me.cmsOpt_Zoom.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_Zoom.Text = "Zoom Options"
        '
        'cmsOpt_ZoomPlus
        '
        Me.cmsOpt_ZoomPlus.Name = "cmsOpt_ZoomPlus"
        Me.cmsOpt_ZoomPlus.Size = New System.Drawing.Size(222, 22)
        Me.cmsOpt_ZoomPlus.Text = "ZOOM +                             +"
        '
        'cmsOpt_ZoomMinus
        '
        Me.cmsOpt_ZoomMinus.Name = "cmsOpt_ZoomMinus"
        Me.cmsOpt_ZoomMinus.Size = New System.Drawing.Size(222, 22)
        Me.cmsOpt_ZoomMinus.Text = "ZOOM -                               -"
        '
        'cmsOpt_ZoomReset
        '
        Me.cmsOpt_ZoomReset.Name = "cmsOpt_ZoomReset"
        Me.cmsOpt_ZoomReset.ShortcutKeyDisplayString = "A"
        Me.cmsOpt_ZoomReset.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.cmsOpt_ZoomReset.ShowShortcutKeys = False
        Me.cmsOpt_ZoomReset.Size = New System.Drawing.Size(222, 22)
        Me.cmsOpt_ZoomReset.Text = "Reset Zoom                        A"
        '
        'cmsOpt_Sep6a
        '
        Me.cmsOpt_Sep6a.Name = "cmsOpt_Sep6a"
        Me.cmsOpt_Sep6a.Size = New System.Drawing.Size(219, 6)
        '
        'cmsOpt_ZoomIn
        '
        Me.cmsOpt_ZoomIn.Name = "cmsOpt_ZoomIn"
        Me.cmsOpt_ZoomIn.Size = New System.Drawing.Size(222, 22)
        Me.cmsOpt_ZoomIn.Text = "Zoomin"
        '
        'cmsOpt_Sep6b
        '
        Me.cmsOpt_Sep6b.Name = "cmsOpt_Sep6b"
        Me.cmsOpt_Sep6b.Size = New System.Drawing.Size(219, 6)
        '
        'cmsOpt_ZoomUnzoom
        '
        Me.cmsOpt_ZoomUnzoom.Name = "cmsOpt_ZoomUnzoom"
        Me.cmsOpt_ZoomUnzoom.Size = New System.Drawing.Size(222, 22)
        Me.cmsOpt_ZoomUnzoom.Text = "Maximize/Minimize               Z"
        '
        'cmsOpt_XAxis
        '
        Me.cmsOpt_XAxis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsOpt_LeftXAxis, Me.cmsOpt_RightXAxis})
        Me.cmsOpt_XAxis.Name = "cmsOpt_XAxis"
        Me.cmsOpt_XAxis.Size = New System.Drawing.Size(260, 22)
        Me.cmsOpt_XAxis.Text = "X Axis"
        '
        'cmsOpt_LeftXAxis
        '
        Me.cmsOpt_LeftXAxis.CheckOnClick = True
        Me.cmsOpt_LeftXAxis.Name = "cmsOpt_LeftXAxis"
        Me.cmsOpt_LeftXAxis.Size = New System.Drawing.Size(115, 22)
        Me.cmsOpt_LeftXAxis.Text = "Left"
        '
        'cmsOpt_RightXAxis
        '
        Me.cmsOpt_RightXAxis.Checked = True
        Me.cmsOpt_RightXAxis.CheckOnClick = True
        Me.cmsOpt_RightXAxis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmsOpt_RightXAxis.Name = "cmsOpt_RightXAxis"
        Me.cmsOpt_RightXAxis.Size = New System.Drawing.Size(115, 22)
        Me.cmsOpt_RightXAxis.Text = "RIght "
        '
        'picVol
        '
        Me.picVol.BackColor = System.Drawing.Color.Black
        Me.picVol.ContextMenuStrip = Me.cmsOpt
        Me.picVol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picVol.Location = New System.Drawing.Point(0, 0)
        Me.picVol.Name = "picVol"
        Me.picVol.Size = New System.Drawing.Size(420, 44)
        Me.picVol.TabIndex = 11
        Me.picVol.TabStop = False
        Me.picVol.Visible = False
        '
        'picTime
        '
        Me.picTime.BackColor = System.Drawing.Color.Black
        Me.picTime.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picTime.ContextMenuStrip = Me.cmsOpt
        Me.picTime.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picTime.Location = New System.Drawing.Point(0, 210)
        Me.picTime.Name = "picTime"
        Me.picTime.Size = New System.Drawing.Size(420, 12)
        Me.picTime.TabIndex = 9
        Me.picTime.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPointer, Me.tsbCrosshair, Me.ToolStripSeparator1, Me.tsbChart, Me.tsdbChart, Me.tsbChartGrid, Me.tsbVol, Me.tsbDataWnd, Me.tsbPeriods, Me.tsdbPeriods, Me.ToolStripSeparator2, Me.tsbLines, Me.tsdbLines, Me.ToolStripSeparator3, Me.tsbShapes, Me.tsdbShapes, Me.ToolStripSeparator4, Me.tsbFib, Me.tsdbFib, Me.ToolStripSeparator5})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(420, 25)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbPointer
        '
        Me.tsbPointer.CheckOnClick = True
        Me.tsbPointer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPointer.Image = CType(resources.GetObject("tsbPointer.Image"), System.Drawing.Image)
        Me.tsbPointer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPointer.Name = "tsbPointer"
        Me.tsbPointer.Size = New System.Drawing.Size(23, 22)
        Me.tsbPointer.Text = "ToolStripButton1"
        Me.tsbPointer.ToolTipText = "Pointer"
        '
        'tsbCrosshair
        '
        Me.tsbCrosshair.CheckOnClick = True
        Me.tsbCrosshair.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCrosshair.Image = CType(resources.GetObject("tsbCrosshair.Image"), System.Drawing.Image)
        Me.tsbCrosshair.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCrosshair.Name = "tsbCrosshair"
        Me.tsbCrosshair.Size = New System.Drawing.Size(23, 22)
        Me.tsbCrosshair.Text = "tsbCrosshair"
        Me.tsbCrosshair.ToolTipText = "Crosshair"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbChart
        '
        Me.tsbChart.CheckOnClick = True
        Me.tsbChart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbChart.Name = "tsbChart"
        Me.tsbChart.Size = New System.Drawing.Size(23, 22)
        Me.tsbChart.Text = "tsbChart"
        Me.tsbChart.ToolTipText = "Chart Types"
        '
        'tsdbChart
        '
        Me.tsdbChart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.tsdbChart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmLineChart, Me.tsmBarChart, Me.tsmCandleChart, Me.tsmJapCndlChart})
        Me.tsdbChart.Image = CType(resources.GetObject("tsdbChart.Image"), System.Drawing.Image)
        Me.tsdbChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsdbChart.Name = "tsdbChart"
        Me.tsdbChart.Size = New System.Drawing.Size(13, 22)
        Me.tsdbChart.Tag = ""
        Me.tsdbChart.Text = "Chart Types"
        Me.tsdbChart.ToolTipText = "Chart Types"
        '
        'tsmLineChart
        '
        Me.tsmLineChart.Name = "tsmLineChart"
        Me.tsmLineChart.Size = New System.Drawing.Size(173, 22)
        Me.tsmLineChart.Text = "&Line Chart"
        Me.tsmLineChart.ToolTipText = "Line Chart"
        '
        'tsmBarChart
        '
        Me.tsmBarChart.Name = "tsmBarChart"
        Me.tsmBarChart.Size = New System.Drawing.Size(173, 22)
        Me.tsmBarChart.Text = "&Bar Chart"
        Me.tsmBarChart.ToolTipText = "Bar Chart"
        '
        'tsmCandleChart
        '
        Me.tsmCandleChart.Name = "tsmCandleChart"
        Me.tsmCandleChart.Size = New System.Drawing.Size(173, 22)
        Me.tsmCandleChart.Text = "&Candle Stick Chart"
        Me.tsmCandleChart.ToolTipText = "Candle Stick Chart"
        '
        'tsmJapCndlChart
        '
        Me.tsmJapCndlChart.Name = "tsmJapCndlChart"
        Me.tsmJapCndlChart.Size = New System.Drawing.Size(173, 22)
        Me.tsmJapCndlChart.Text = "&Japanese Candle"
        '
        'tsbChartGrid
        '
        Me.tsbChartGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbChartGrid.Image = CType(resources.GetObject("tsbChartGrid.Image"), System.Drawing.Image)
        Me.tsbChartGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbChartGrid.Name = "tsbChartGrid"
        Me.tsbChartGrid.Size = New System.Drawing.Size(23, 22)
        Me.tsbChartGrid.Text = "Chart Grid"
        '
        'tsbVol
        '
        Me.tsbVol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbVol.Image = CType(resources.GetObject("tsbVol.Image"), System.Drawing.Image)
        Me.tsbVol.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVol.Name = "tsbVol"
        Me.tsbVol.Size = New System.Drawing.Size(23, 22)
        Me.tsbVol.Text = "Volume Panel"
        '
        'tsbDataWnd
        '
        Me.tsbDataWnd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDataWnd.Image = CType(resources.GetObject("tsbDataWnd.Image"), System.Drawing.Image)
        Me.tsbDataWnd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDataWnd.Name = "tsbDataWnd"
        Me.tsbDataWnd.Size = New System.Drawing.Size(23, 22)
        Me.tsbDataWnd.Text = "Data Window"
        '
        'tsbPeriods
        '
        Me.tsbPeriods.CheckOnClick = True
        Me.tsbPeriods.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPeriods.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPeriods.Name = "tsbPeriods"
        Me.tsbPeriods.Size = New System.Drawing.Size(23, 22)
        Me.tsbPeriods.Text = "tsbPeriods"
        Me.tsbPeriods.ToolTipText = "Periods"
        '
        'tsdbPeriods
        '
        Me.tsdbPeriods.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.tsdbPeriods.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm0Min, Me.tsm1Min, Me.tsm2Min, Me.tsm3Min, Me.tsm5Min, Me.tsm10Min, Me.tsm15Min, Me.tsm30Min, Me.tsm1Hour, Me.tsm4Hour, Me.tsmDaily, Me.tsmWeekly, Me.tsmMonthly})
        Me.tsdbPeriods.Image = CType(resources.GetObject("tsdbPeriods.Image"), System.Drawing.Image)
        Me.tsdbPeriods.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsdbPeriods.Name = "tsdbPeriods"
        Me.tsdbPeriods.Size = New System.Drawing.Size(13, 22)
        Me.tsdbPeriods.Tag = ""
        Me.tsdbPeriods.Text = "Periods"
        '
        'tsm0Min
        '
        Me.tsm0Min.Name = "tsm0Min"
        Me.tsm0Min.Size = New System.Drawing.Size(159, 22)
        Me.tsm0Min.Text = "Tick by Tick [0]"
        Me.tsm0Min.ToolTipText = "Tick by Tick"
        '
        'tsm1Min
        '
        Me.tsm1Min.Name = "tsm1Min"
        Me.tsm1Min.Size = New System.Drawing.Size(159, 22)
        Me.tsm1Min.Text = "1 Minute [1]"
        Me.tsm1Min.ToolTipText = "1 Minute"
        '
        'tsm2Min
        '
        Me.tsm2Min.Name = "tsm2Min"
        Me.tsm2Min.Size = New System.Drawing.Size(159, 22)
        Me.tsm2Min.Text = "2 Minutes [2]"
        Me.tsm2Min.ToolTipText = "2 Minutes"
        '
        'tsm3Min
        '
        Me.tsm3Min.Name = "tsm3Min"
        Me.tsm3Min.Size = New System.Drawing.Size(159, 22)
        Me.tsm3Min.Text = "3 Minutes [3]"
        Me.tsm3Min.ToolTipText = "3 Minutes"
        '
        'tsm5Min
        '
        Me.tsm5Min.Name = "tsm5Min"
        Me.tsm5Min.Size = New System.Drawing.Size(159, 22)
        Me.tsm5Min.Text = "5 Minutes [5]"
        Me.tsm5Min.ToolTipText = "5 Minutes"
        '
        'tsm10Min
        '
        Me.tsm10Min.Name = "tsm10Min"
        Me.tsm10Min.Size = New System.Drawing.Size(159, 22)
        Me.tsm10Min.Text = "10 Minutes "
        Me.tsm10Min.ToolTipText = "10 Minutes"
        '
        'tsm15Min
        '
        Me.tsm15Min.Name = "tsm15Min"
        Me.tsm15Min.Size = New System.Drawing.Size(159, 22)
        Me.tsm15Min.Text = "15 Minutes"
        Me.tsm15Min.ToolTipText = "15 Minutes"
        '
        'tsm30Min
        '
        Me.tsm30Min.Name = "tsm30Min"
        Me.tsm30Min.Size = New System.Drawing.Size(159, 22)
        Me.tsm30Min.Text = "30 Minutes"
        Me.tsm30Min.ToolTipText = "30 Minutes"
        '
        'tsm1Hour
        '
        Me.tsm1Hour.Name = "tsm1Hour"
        Me.tsm1Hour.Size = New System.Drawing.Size(159, 22)
        Me.tsm1Hour.Text = "1 Hour [Ctrl+1]"
        Me.tsm1Hour.ToolTipText = "1 Hour"
        '
        'tsm4Hour
        '
        Me.tsm4Hour.Name = "tsm4Hour"
        Me.tsm4Hour.Size = New System.Drawing.Size(159, 22)
        Me.tsm4Hour.Text = "4 Hour [Ctrl+4]"
        Me.tsm4Hour.ToolTipText = "4 Hour"
        '
        'tsmDaily
        '
        Me.tsmDaily.Name = "tsmDaily"
        Me.tsmDaily.Size = New System.Drawing.Size(159, 22)
        Me.tsmDaily.Text = "Daily [D]"
        Me.tsmDaily.ToolTipText = "Daily"
        '
        'tsmWeekly
        '
        Me.tsmWeekly.Name = "tsmWeekly"
        Me.tsmWeekly.Size = New System.Drawing.Size(159, 22)
        Me.tsmWeekly.Text = "Weekly [W]"
        Me.tsmWeekly.ToolTipText = "Weekly"
        '
        'tsmMonthly
        '
        Me.tsmMonthly.Name = "tsmMonthly"
        Me.tsmMonthly.Size = New System.Drawing.Size(159, 22)
        Me.tsmMonthly.Text = "Monthly [M]"
        Me.tsmMonthly.ToolTipText = "Monthly"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLines
        '
        Me.tsbLines.CheckOnClick = True
        Me.tsbLines.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLines.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLines.Name = "tsbLines"
        Me.tsbLines.Size = New System.Drawing.Size(23, 22)
        Me.tsbLines.Text = "tsbLines"
        Me.tsbLines.ToolTipText = "Lines"
        '
        'tsdbLines
        '
        Me.tsdbLines.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.tsdbLines.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTrendLine, Me.tsmVertLine, Me.tsmHorizLine})
        Me.tsdbLines.Image = CType(resources.GetObject("tsdbLines.Image"), System.Drawing.Image)
        Me.tsdbLines.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsdbLines.Name = "tsdbLines"
        Me.tsdbLines.Size = New System.Drawing.Size(13, 22)
        Me.tsdbLines.Tag = ""
        Me.tsdbLines.Text = "Lines"
        '
        'tsmTrendLine
        '
        Me.tsmTrendLine.Name = "tsmTrendLine"
        Me.tsmTrendLine.Size = New System.Drawing.Size(155, 22)
        Me.tsmTrendLine.Text = "&Trend Line"
        Me.tsmTrendLine.ToolTipText = "Trend Line"
        '
        'tsmVertLine
        '
        Me.tsmVertLine.Name = "tsmVertLine"
        Me.tsmVertLine.Size = New System.Drawing.Size(155, 22)
        Me.tsmVertLine.Text = "&Vertival Line"
        Me.tsmVertLine.ToolTipText = "Vertical Line"
        '
        'tsmHorizLine
        '
        Me.tsmHorizLine.Name = "tsmHorizLine"
        Me.tsmHorizLine.Size = New System.Drawing.Size(155, 22)
        Me.tsmHorizLine.Text = "&Horizontal Line"
        Me.tsmHorizLine.ToolTipText = "Horizontal Line"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbShapes
        '
        Me.tsbShapes.CheckOnClick = True
        Me.tsbShapes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShapes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShapes.Name = "tsbShapes"
        Me.tsbShapes.Size = New System.Drawing.Size(23, 22)
        Me.tsbShapes.Text = "tsbShapes"
        Me.tsbShapes.ToolTipText = "Shapes"
        '
        'tsdbShapes
        '
        Me.tsdbShapes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.tsdbShapes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRect, Me.tsmCircle})
        Me.tsdbShapes.Image = CType(resources.GetObject("tsdbShapes.Image"), System.Drawing.Image)
        Me.tsdbShapes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsdbShapes.Name = "tsdbShapes"
        Me.tsdbShapes.Size = New System.Drawing.Size(13, 22)
        Me.tsdbShapes.Tag = ""
        Me.tsdbShapes.Text = "Shapes"
        '
        'tsmRect
        '
        Me.tsmRect.Name = "tsmRect"
        Me.tsmRect.Size = New System.Drawing.Size(133, 22)
        Me.tsmRect.Text = "&Rectangle"
        Me.tsmRect.ToolTipText = "Rectangle"
        '
        'tsmCircle
        '
        Me.tsmCircle.Name = "tsmCircle"
        Me.tsmCircle.Size = New System.Drawing.Size(133, 22)
        Me.tsmCircle.Text = "&Circle"
        Me.tsmCircle.ToolTipText = "Circle"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbFib
        '
        Me.tsbFib.CheckOnClick = True
        Me.tsbFib.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFib.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFib.Name = "tsbFib"
        Me.tsbFib.Size = New System.Drawing.Size(23, 22)
        Me.tsbFib.Text = "tsbFib"
        Me.tsbFib.ToolTipText = "Fibonnaci Lines"
        '
        'tsdbFib
        '
        Me.tsdbFib.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.tsdbFib.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFibRet, Me.tsmFibFan, Me.tsmFibArc})
        Me.tsdbFib.Image = CType(resources.GetObject("tsdbFib.Image"), System.Drawing.Image)
        Me.tsdbFib.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsdbFib.Name = "tsdbFib"
        Me.tsdbFib.Size = New System.Drawing.Size(13, 22)
        Me.tsdbFib.Tag = ""
        Me.tsdbFib.Text = "tssbFib"
        Me.tsdbFib.ToolTipText = "Fibonnaci Lines"
        '
        'tsmFibRet
        '
        Me.tsmFibRet.CheckOnClick = True
        Me.tsmFibRet.Name = "tsmFibRet"
        Me.tsmFibRet.Size = New System.Drawing.Size(201, 22)
        Me.tsmFibRet.Text = "Fibonnnaci Retracement"
        Me.tsmFibRet.ToolTipText = "Fibonnnaci Retracement"
        '
        'tsmFibFan
        '
        Me.tsmFibFan.CheckOnClick = True
        Me.tsmFibFan.Name = "tsmFibFan"
        Me.tsmFibFan.Size = New System.Drawing.Size(201, 22)
        Me.tsmFibFan.Text = "Fibonnaci Fan"
        Me.tsmFibFan.ToolTipText = "Fibonnaci Fan"
        '
        'tsmFibArc
        '
        Me.tsmFibArc.CheckOnClick = True
        Me.tsmFibArc.Name = "tsmFibArc"
        Me.tsmFibArc.Size = New System.Drawing.Size(201, 22)
        Me.tsmFibArc.Text = "Fibonnaci Arc"
        Me.tsmFibArc.ToolTipText = "Fibonnaci Arc"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'picStatus
        '
        Me.picStatus.BackColor = System.Drawing.Color.Black
        Me.picStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picStatus.ContextMenuStrip = Me.cmsOpt
        Me.picStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.picStatus.Location = New System.Drawing.Point(0, 25)
        Me.picStatus.Name = "picStatus"
        Me.picStatus.Size = New System.Drawing.Size(420, 12)
        Me.picStatus.TabIndex = 8
        Me.picStatus.TabStop = False
        '
        'sptStudies
        '
        Me.sptStudies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sptStudies.Location = New System.Drawing.Point(0, 37)
        Me.sptStudies.Name = "sptStudies"
        Me.sptStudies.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'sptStudies.Panel1
        '
        Me.sptStudies.Panel1.Controls.Add(Me.sptChart)
        '
        'sptStudies.Panel2
        '
        Me.sptStudies.Panel2.Controls.Add(Me.picStudies)
        Me.sptStudies.Size = New System.Drawing.Size(420, 173)
        Me.sptStudies.SplitterDistance = 129
        Me.sptStudies.SplitterWidth = 1
        Me.sptStudies.TabIndex = 12
        '
        'picStudies
        '
        Me.picStudies.BackColor = System.Drawing.Color.Black
        Me.picStudies.ContextMenuStrip = Me.cmsOpt
        Me.picStudies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picStudies.Location = New System.Drawing.Point(0, 0)
        Me.picStudies.Name = "picStudies"
        Me.picStudies.Size = New System.Drawing.Size(420, 43)
        Me.picStudies.TabIndex = 24
        Me.picStudies.TabStop = False
        '
        'cmsDrawObj
        '
        Me.cmsDrawObj.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmChgForeColor, Me.tsmChgFillColor})
        Me.cmsDrawObj.Name = "cmsDrawObj"
        Me.cmsDrawObj.Size = New System.Drawing.Size(173, 48)
        '
        'tsmChgForeColor
        '
        Me.tsmChgForeColor.Name = "tsmChgForeColor"
        Me.tsmChgForeColor.Size = New System.Drawing.Size(172, 22)
        Me.tsmChgForeColor.Text = "&Change ForeColor"
        '
        'tsmChgFillColor
        '
        Me.tsmChgFillColor.Name = "tsmChgFillColor"
        Me.tsmChgFillColor.Size = New System.Drawing.Size(172, 22)
        Me.tsmChgFillColor.Text = "Change &FillColor"
        '
        'frmChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 222)
        Me.ContextMenuStrip = Me.cmsOpt
        Me.Controls.Add(Me.sptStudies)
        Me.Controls.Add(Me.picTime)
        Me.Controls.Add(Me.picStatus)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(316, 222)
        Me.Name = "frmChart"
        Me.Text = "frmChart"
        Me.sptChart.Panel1.ResumeLayout(False)
        Me.sptChart.Panel1.PerformLayout()
        Me.sptChart.Panel2.ResumeLayout(False)
        Me.sptChart.ResumeLayout(False)
        CType(Me.picChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsOpt.ResumeLayout(False)
        CType(Me.picVol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sptStudies.Panel1.ResumeLayout(False)
        Me.sptStudies.Panel2.ResumeLayout(False)
        Me.sptStudies.ResumeLayout(False)
        CType(Me.picStudies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsDrawObj.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
