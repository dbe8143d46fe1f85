<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMarketDepth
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMarketDepth))
        Me.cfgBest5 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cfgTBOQ = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cfgOHLC = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cfgDetails = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnClose = New System.Windows.Forms.Button
        Me.tlsAddScrip = New System.Windows.Forms.ToolStrip
        Me.tscSegment = New System.Windows.Forms.ToolStripComboBox
        Me.tscNSEScrips = New System.Windows.Forms.ToolStripComboBox
        Me.tscBSEScrips = New System.Windows.Forms.ToolStripComboBox
        Me.tscSeries = New System.Windows.Forms.ToolStripComboBox
        Me.tscNMInstType = New System.Windows.Forms.ToolStripComboBox
        Me.tscUnderlying = New System.Windows.Forms.ToolStripComboBox
        Me.tscICEXUnderlying = New System.Windows.Forms.ToolStripComboBox
        Me.tscInstType = New System.Windows.Forms.ToolStripComboBox
        Me.tscExpiry = New System.Windows.Forms.ToolStripComboBox
        Me.tscStrikePrice = New System.Windows.Forms.ToolStripComboBox
        Me.pnlCash = New System.Windows.Forms.Panel
        Me.cfgCash = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblLine = New System.Windows.Forms.Label
        Me.pnlFNO = New System.Windows.Forms.Panel
        Me.cfgFNO = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgBest5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cfgTBOQ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cfgOHLC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cfgDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlsAddScrip.SuspendLayout()
        Me.pnlCash.SuspendLayout()
        CType(Me.cfgCash, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFNO.SuspendLayout()
        CType(Me.cfgFNO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgBest5
        '
        Me.cfgBest5.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.cfgBest5.AllowEditing = False
        Me.cfgBest5.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.cfgBest5.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgBest5.AutoResize = False
        Me.cfgBest5.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.cfgBest5.ColumnInfo = "6,0,0,0,0,90,Columns:0{Width:25;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:55;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:65;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:65;}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:" & _
            "55;}" & Global.Microsoft.VisualBasic.ChrW(9) & "5{Width:25;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.cfgBest5.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.cfgBest5.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cfgBest5.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.cfgBest5.Location = New System.Drawing.Point(0, 89)
        Me.cfgBest5.Name = "cfgBest5"
        Me.cfgBest5.Rows.Count = 6
        Me.cfgBest5.Rows.DefaultSize = 18
        Me.cfgBest5.Rows.MaxSize = 16
        Me.cfgBest5.Rows.MinSize = 16
        Me.cfgBest5.Size = New System.Drawing.Size(290, 96)
        Me.cfgBest5.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgBest5.Styles"))
        Me.cfgBest5.TabIndex = 0
        '
        'cfgTBOQ
        '
        Me.cfgTBOQ.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.cfgTBOQ.AllowEditing = False
        Me.cfgTBOQ.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.cfgTBOQ.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgTBOQ.AutoResize = False
        Me.cfgTBOQ.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.cfgTBOQ.ColumnInfo = "4,0,0,45,150,90,Columns:0{Width:28;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:58;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.cfgTBOQ.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.cfgTBOQ.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cfgTBOQ.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.cfgTBOQ.Location = New System.Drawing.Point(0, 185)
        Me.cfgTBOQ.Name = "cfgTBOQ"
        Me.cfgTBOQ.Rows.Count = 1
        Me.cfgTBOQ.Rows.DefaultSize = 18
        Me.cfgTBOQ.Rows.Fixed = 0
        Me.cfgTBOQ.Rows.MaxSize = 16
        Me.cfgTBOQ.Rows.MinSize = 16
        Me.cfgTBOQ.Size = New System.Drawing.Size(290, 16)
        Me.cfgTBOQ.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgTBOQ.Styles"))
        Me.cfgTBOQ.TabIndex = 1
        '
        'cfgOHLC
        '
        Me.cfgOHLC.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.cfgOHLC.AllowEditing = False
        Me.cfgOHLC.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.cfgOHLC.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgOHLC.AutoResize = False
        Me.cfgOHLC.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.cfgOHLC.ColumnInfo = "6,0,0,36,100,90,Columns:0{Width:36;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:60;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:36;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:60;}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:36;}" & Global.Microsoft.VisualBasic.ChrW(9) & "5{Width:" & _
            "60;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.cfgOHLC.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.cfgOHLC.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cfgOHLC.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.cfgOHLC.Location = New System.Drawing.Point(0, 57)
        Me.cfgOHLC.Name = "cfgOHLC"
        Me.cfgOHLC.Rows.Count = 2
        Me.cfgOHLC.Rows.DefaultSize = 18
        Me.cfgOHLC.Rows.Fixed = 0
        Me.cfgOHLC.Rows.MaxSize = 16
        Me.cfgOHLC.Rows.MinSize = 16
        Me.cfgOHLC.Size = New System.Drawing.Size(290, 32)
        Me.cfgOHLC.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgOHLC.Styles"))
        Me.cfgOHLC.TabIndex = 2
        '
        'cfgDetails
        '
        Me.cfgDetails.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.cfgDetails.AllowEditing = False
        Me.cfgDetails.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.cfgDetails.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgDetails.AutoResize = False
        Me.cfgDetails.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.cfgDetails.ColumnInfo = "3,0,0,60,290,60,Columns:0{Width:150;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:150;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:210;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.cfgDetails.ExtendLastCol = True
        Me.cfgDetails.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.cfgDetails.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cfgDetails.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.cfgDetails.Location = New System.Drawing.Point(0, 25)
        Me.cfgDetails.Name = "cfgDetails"
        Me.cfgDetails.Rows.Count = 2
        Me.cfgDetails.Rows.DefaultSize = 18
        Me.cfgDetails.Rows.Fixed = 0
        Me.cfgDetails.Rows.MaxSize = 16
        Me.cfgDetails.Rows.MinSize = 16
        Me.cfgDetails.Size = New System.Drawing.Size(528, 32)
        Me.cfgDetails.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgDetails.Styles"))
        Me.cfgDetails.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(355, 246)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        Me.btnClose.Visible = False
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(524, 27)
        Me.tlsAddScrip.TabIndex = 5
        Me.tlsAddScrip.Text = "ToolStrip1"
        '
        'tscSegment
        '
        Me.tscSegment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSegment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSegment.AutoSize = False
        Me.tscSegment.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSegment.Name = "tscSegment"
        Me.tscSegment.Size = New System.Drawing.Size(90, 23)
        '
        'tscNSEScrips
        '
        Me.tscNSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNSEScrips.AutoSize = False
        Me.tscNSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNSEScrips.Name = "tscNSEScrips"
        Me.tscNSEScrips.Size = New System.Drawing.Size(100, 23)
        Me.tscNSEScrips.Visible = False
        '
        'tscBSEScrips
        '
        Me.tscBSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscBSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscBSEScrips.AutoSize = False
        Me.tscBSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscBSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscBSEScrips.Name = "tscBSEScrips"
        Me.tscBSEScrips.Size = New System.Drawing.Size(100, 23)
        Me.tscBSEScrips.Visible = False
        '
        'tscSeries
        '
        Me.tscSeries.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSeries.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSeries.AutoSize = False
        Me.tscSeries.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSeries.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSeries.Name = "tscSeries"
        Me.tscSeries.Size = New System.Drawing.Size(45, 23)
        Me.tscSeries.Visible = False
        '
        'tscNMInstType
        '
        Me.tscNMInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNMInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNMInstType.AutoSize = False
        Me.tscNMInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNMInstType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNMInstType.Name = "tscNMInstType"
        Me.tscNMInstType.Size = New System.Drawing.Size(84, 23)
        Me.tscNMInstType.Visible = False
        '
        'tscUnderlying
        '
        Me.tscUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscUnderlying.AutoSize = False
        Me.tscUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscUnderlying.Name = "tscUnderlying"
        Me.tscUnderlying.Size = New System.Drawing.Size(110, 23)
        Me.tscUnderlying.Visible = False
        '
        'tscICEXUnderlying
        '
        Me.tscICEXUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscICEXUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscICEXUnderlying.AutoSize = False
        Me.tscICEXUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscICEXUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscICEXUnderlying.Name = "tscICEXUnderlying"
        Me.tscICEXUnderlying.Size = New System.Drawing.Size(110, 23)
        Me.tscICEXUnderlying.Visible = False
        '
        'tscInstType
        '
        Me.tscInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscInstType.AutoSize = False
        Me.tscInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscInstType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscInstType.Name = "tscInstType"
        Me.tscInstType.Size = New System.Drawing.Size(75, 23)
        Me.tscInstType.Visible = False
        '
        'tscExpiry
        '
        Me.tscExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscExpiry.AutoSize = False
        Me.tscExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscExpiry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscExpiry.Name = "tscExpiry"
        Me.tscExpiry.Size = New System.Drawing.Size(75, 23)
        Me.tscExpiry.Visible = False
        '
        'tscStrikePrice
        '
        Me.tscStrikePrice.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscStrikePrice.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscStrikePrice.AutoSize = False
        Me.tscStrikePrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscStrikePrice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscStrikePrice.Name = "tscStrikePrice"
        Me.tscStrikePrice.Size = New System.Drawing.Size(75, 23)
        Me.tscStrikePrice.Visible = False
        '
        'pnlCash
        '
        Me.pnlCash.Controls.Add(Me.cfgCash)
        Me.pnlCash.Location = New System.Drawing.Point(289, 57)
        Me.pnlCash.Name = "pnlCash"
        Me.pnlCash.Size = New System.Drawing.Size(239, 144)
        Me.pnlCash.TabIndex = 6
        '
        'cfgCash
        '
        Me.cfgCash.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.cfgCash.AllowEditing = False
        Me.cfgCash.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.cfgCash.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgCash.AutoResize = False
        Me.cfgCash.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.cfgCash.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:95;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:144;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.cfgCash.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.cfgCash.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cfgCash.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.cfgCash.Location = New System.Drawing.Point(0, 0)
        Me.cfgCash.Name = "cfgCash"
        Me.cfgCash.Rows.Count = 8
        Me.cfgCash.Rows.DefaultSize = 16
        Me.cfgCash.Rows.Fixed = 0
        Me.cfgCash.Size = New System.Drawing.Size(239, 160)
        Me.cfgCash.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgCash.Styles"))
        Me.cfgCash.TabIndex = 0
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.Color.Blue
        Me.lblLine.Location = New System.Drawing.Point(288, 57)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(1, 144)
        Me.lblLine.TabIndex = 7
        '
        'pnlFNO
        '
        Me.pnlFNO.Controls.Add(Me.cfgFNO)
        Me.pnlFNO.Location = New System.Drawing.Point(289, 57)
        Me.pnlFNO.Name = "pnlFNO"
        Me.pnlFNO.Size = New System.Drawing.Size(239, 144)
        Me.pnlFNO.TabIndex = 7
        '
        'cfgFNO
        '
        Me.cfgFNO.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.cfgFNO.AllowEditing = False
        Me.cfgFNO.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.cfgFNO.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgFNO.AutoResize = False
        Me.cfgFNO.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.cfgFNO.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:95;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:144;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.cfgFNO.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.cfgFNO.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cfgFNO.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.cfgFNO.Location = New System.Drawing.Point(0, 0)
        Me.cfgFNO.Name = "cfgFNO"
        Me.cfgFNO.Rows.Count = 8
        Me.cfgFNO.Rows.DefaultSize = 18
        Me.cfgFNO.Rows.Fixed = 0
        Me.cfgFNO.Size = New System.Drawing.Size(239, 160)
        Me.cfgFNO.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgFNO.Styles"))
        Me.cfgFNO.TabIndex = 0
        '
        'frmMarketDepth
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(524, 202)
        Me.Controls.Add(Me.pnlFNO)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.pnlCash)
        Me.Controls.Add(Me.tlsAddScrip)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cfgDetails)
        Me.Controls.Add(Me.cfgOHLC)
        Me.Controls.Add(Me.cfgTBOQ)
        Me.Controls.Add(Me.cfgBest5)
        Me.ForeColor = System.Drawing.Color.Coral
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(540, 236)
        Me.MinimumSize = New System.Drawing.Size(305, 236)
        Me.Name = "frmMarketDepth"
        Me.Text = "Market Depth"
        CType(Me.cfgBest5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cfgTBOQ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cfgOHLC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cfgDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.pnlCash.ResumeLayout(False)
        CType(Me.cfgCash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFNO.ResumeLayout(False)
        CType(Me.cfgFNO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cfgBest5 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cfgTBOQ As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cfgOHLC As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cfgDetails As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tscSegment As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscBSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscSeries As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscICEXUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscExpiry As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscStrikePrice As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents pnlCash As System.Windows.Forms.Panel
    Friend WithEvents cfgCash As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents pnlFNO As System.Windows.Forms.Panel
    Friend WithEvents cfgFNO As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tscNMInstType As System.Windows.Forms.ToolStripComboBox

End Class
