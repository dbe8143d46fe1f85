<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventTracker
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEventTracker))
        Me.btnSelGrp = New System.Windows.Forms.Button
        Me.btnSendReq = New System.Windows.Forms.Button
        Me.lblEvents = New System.Windows.Forms.Label
        Me.cfgEvents = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.chkB2F = New System.Windows.Forms.CheckBox
        Me.btnPause = New System.Windows.Forms.Button
        Me.btnStart = New System.Windows.Forms.Button
        Me.lblGrp = New System.Windows.Forms.Label
        Me.lblSelGrp = New System.Windows.Forms.Label
        Me.btnSelEvent = New System.Windows.Forms.Button
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.cmsOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cms_ShowPnl = New System.Windows.Forms.ToolStripMenuItem
        Me.cms_HidePnl = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.cfgEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.cmsOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSelGrp
        '
        Me.btnSelGrp.Location = New System.Drawing.Point(2, 3)
        Me.btnSelGrp.Name = "btnSelGrp"
        Me.btnSelGrp.Size = New System.Drawing.Size(90, 23)
        Me.btnSelGrp.TabIndex = 0
        Me.btnSelGrp.Text = "Select Group"
        Me.btnSelGrp.UseVisualStyleBackColor = False
        '
        'btnSendReq
        '
        Me.btnSendReq.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSendReq.Location = New System.Drawing.Point(505, 3)
        Me.btnSendReq.Name = "btnSendReq"
        Me.btnSendReq.Size = New System.Drawing.Size(90, 23)
        Me.btnSendReq.TabIndex = 1
        Me.btnSendReq.Text = "Send Request"
        Me.btnSendReq.UseVisualStyleBackColor = False
        '
        'lblEvents
        '
        Me.lblEvents.AutoSize = True
        Me.lblEvents.Location = New System.Drawing.Point(0, 26)
        Me.lblEvents.Name = "lblEvents"
        Me.lblEvents.Size = New System.Drawing.Size(40, 13)
        Me.lblEvents.TabIndex = 2
        Me.lblEvents.Text = "Events"
        '
        'cfgEvents
        '
        Me.cfgEvents.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgEvents.ContextMenuStrip = Me.cmsOptions
        Me.cfgEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgEvents.Location = New System.Drawing.Point(0, 29)
        Me.cfgEvents.Name = "cfgEvents"
        Me.cfgEvents.Rows.DefaultSize = 18
        Me.cfgEvents.Size = New System.Drawing.Size(598, 276)
        Me.cfgEvents.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgEvents.Styles"))
        Me.cfgEvents.TabIndex = 3
        '
        'chkB2F
        '
        Me.chkB2F.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkB2F.AutoSize = True
        Me.chkB2F.Location = New System.Drawing.Point(3, 7)
        Me.chkB2F.Name = "chkB2F"
        Me.chkB2F.Size = New System.Drawing.Size(162, 17)
        Me.chkB2F.TabIndex = 4
        Me.chkB2F.Text = "Bring to Front on New Event"
        Me.chkB2F.UseVisualStyleBackColor = True
        '
        'btnPause
        '
        Me.btnPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPause.Location = New System.Drawing.Point(519, 4)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(75, 23)
        Me.btnPause.TabIndex = 4
        Me.btnPause.Text = "Pause"
        Me.btnPause.UseVisualStyleBackColor = False
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(520, 4)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 5
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'lblGrp
        '
        Me.lblGrp.AutoSize = True
        Me.lblGrp.Location = New System.Drawing.Point(92, 8)
        Me.lblGrp.Name = "lblGrp"
        Me.lblGrp.Size = New System.Drawing.Size(80, 13)
        Me.lblGrp.TabIndex = 6
        Me.lblGrp.Text = "Selected Group"
        '
        'lblSelGrp
        '
        Me.lblSelGrp.AutoSize = True
        Me.lblSelGrp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelGrp.Location = New System.Drawing.Point(172, 7)
        Me.lblSelGrp.Name = "lblSelGrp"
        Me.lblSelGrp.Size = New System.Drawing.Size(0, 13)
        Me.lblSelGrp.TabIndex = 7
        '
        'btnSelEvent
        '
        Me.btnSelEvent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelEvent.Location = New System.Drawing.Point(416, 3)
        Me.btnSelEvent.Name = "btnSelEvent"
        Me.btnSelEvent.Size = New System.Drawing.Size(90, 23)
        Me.btnSelEvent.TabIndex = 8
        Me.btnSelEvent.Text = "Select Events"
        Me.btnSelEvent.UseVisualStyleBackColor = False
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.btnSelEvent)
        Me.pnlTop.Controls.Add(Me.lblSelGrp)
        Me.pnlTop.Controls.Add(Me.lblGrp)
        Me.pnlTop.Controls.Add(Me.btnSendReq)
        Me.pnlTop.Controls.Add(Me.btnSelGrp)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(598, 29)
        Me.pnlTop.TabIndex = 9
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.chkB2F)
        Me.pnlBottom.Controls.Add(Me.btnStart)
        Me.pnlBottom.Controls.Add(Me.btnPause)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 305)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(598, 27)
        Me.pnlBottom.TabIndex = 10
        '
        'cmsOptions
        '
        Me.cmsOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms_ShowPnl, Me.cms_HidePnl})
        Me.cmsOptions.Name = "cmsOptions"
        Me.cmsOptions.Size = New System.Drawing.Size(181, 70)
        '
        'cms_ShowPnl
        '
        Me.cms_ShowPnl.Name = "cms_ShowPnl"
        Me.cms_ShowPnl.Size = New System.Drawing.Size(180, 22)
        Me.cms_ShowPnl.Text = "Show Options Panel"
        '
        'cms_HidePnl
        '
        Me.cms_HidePnl.Name = "cms_HidePnl"
        Me.cms_HidePnl.Size = New System.Drawing.Size(180, 22)
        Me.cms_HidePnl.Text = "Hide Options Panel"
        '
        'frmEventTracker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(598, 332)
        Me.Controls.Add(Me.cfgEvents)
        Me.Controls.Add(Me.lblEvents)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmEventTracker"
        Me.Text = "Event Tracker"
        CType(Me.cfgEvents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        Me.cmsOptions.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSelGrp As System.Windows.Forms.Button
    Friend WithEvents btnSendReq As System.Windows.Forms.Button
    Friend WithEvents lblEvents As System.Windows.Forms.Label
    Friend WithEvents cfgEvents As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chkB2F As System.Windows.Forms.CheckBox
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lblGrp As System.Windows.Forms.Label
    Friend WithEvents lblSelGrp As System.Windows.Forms.Label
    Friend WithEvents btnSelEvent As System.Windows.Forms.Button
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents cmsOptions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cms_ShowPnl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms_HidePnl As System.Windows.Forms.ToolStripMenuItem
End Class
