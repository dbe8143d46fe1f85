<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMargin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMargin))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDetails = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.cmbClientCode = New System.Windows.Forms.ComboBox
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblClient = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.tbpgCommodity = New System.Windows.Forms.TabPage
        Me.cfgMarginComm = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tbpgCurrency = New System.Windows.Forms.TabPage
        Me.cfgMarginCurr = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tbpgCASH_FNO = New System.Windows.Forms.TabPage
        Me.cfgMargin = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tabMargin = New System.Windows.Forms.TabControl
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tbpgCommodity.SuspendLayout()
        CType(Me.cfgMarginComm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpgCurrency.SuspendLayout()
        CType(Me.cfgMarginCurr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpgCASH_FNO.SuspendLayout()
        CType(Me.cfgMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMargin.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(513, 468)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        Me.btnClose.Visible = False
        '
        'btnDetails
        '
        Me.btnDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetails.Location = New System.Drawing.Point(321, 6)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(107, 23)
        Me.btnDetails.TabIndex = 3
        Me.btnDetails.Text = "Scripwise Breakup"
        Me.btnDetails.UseVisualStyleBackColor = False
        '
        'lblMsg
        '
        Me.lblMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMsg.AutoSize = True
        Me.lblMsg.BackColor = System.Drawing.Color.LightYellow
        Me.lblMsg.ForeColor = System.Drawing.Color.Maroon
        Me.lblMsg.Location = New System.Drawing.Point(4, 3)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(365, 13)
        Me.lblMsg.TabIndex = 4
        Me.lblMsg.Text = "For FNO, Margin shown is not on each Contract but for individual Underlying"
        '
        'lblClientCode
        '
        Me.lblClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.Location = New System.Drawing.Point(4, 11)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(58, 13)
        Me.lblClientCode.TabIndex = 33
        Me.lblClientCode.Text = "ClientCode"
        '
        'cmbClientCode
        '
        Me.cmbClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbClientCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmbClientCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Int32), CType(CType(227, Byte), Int32), CType(CType(247, Byte), Int32))
        Me.cmbClientCode.FormattingEnabled = True
        Me.cmbClientCode.Location = New System.Drawing.Point(61, 6)
        Me.cmbClientCode.Name = "cmbClientCode"
        Me.cmbClientCode.Size = New System.Drawing.Size(84, 21)
        Me.cmbClientCode.Sorted = True
        Me.cmbClientCode.TabIndex = 34
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(427, 6)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblClient)
        Me.Panel1.Controls.Add(Me.cmbClientCode)
        Me.Panel1.Controls.Add(Me.btnDetails)
        Me.Panel1.Controls.Add(Me.lblClientCode)
        Me.Panel1.Controls.Add(Me.btnRefresh)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 426)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(503, 34)
        Me.Panel1.TabIndex = 35
        '
        'lblClient
        '
        Me.lblClient.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.ForeColor = System.Drawing.Color.White
        Me.lblClient.Location = New System.Drawing.Point(151, 3)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(165, 28)
        Me.lblClient.TabIndex = 35
        Me.lblClient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblMsg)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 374)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(489, 23)
        Me.Panel2.TabIndex = 36
        Me.Panel2.Visible = False
        '
        'tbpgCommodity
        '
        Me.tbpgCommodity.Controls.Add(Me.cfgMarginComm)
        Me.tbpgCommodity.Location = New System.Drawing.Point(4, 22)
        Me.tbpgCommodity.Name = "tbpgCommodity"
        Me.tbpgCommodity.Size = New System.Drawing.Size(495, 400)
        Me.tbpgCommodity.TabIndex = 2
        Me.tbpgCommodity.Text = "Commodity"
        Me.tbpgCommodity.UseVisualStyleBackColor = True
        '
        'cfgMarginComm
        '
        Me.cfgMarginComm.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgMarginComm.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgMarginComm.ColumnInfo = "4,1,0,0,0,85,Columns:0{Width:12;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:300;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:93;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:88;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.cfgMarginComm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgMarginComm.Location = New System.Drawing.Point(0, 0)
        Me.cfgMarginComm.Name = "cfgMarginComm"
        Me.cfgMarginComm.Rows.Count = 22
        Me.cfgMarginComm.Rows.DefaultSize = 17
        Me.cfgMarginComm.Size = New System.Drawing.Size(495, 400)
        Me.cfgMarginComm.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgMarginComm.Styles"))
        Me.cfgMarginComm.TabIndex = 1
        Me.cfgMarginComm.Tag = "Margin"
        '
        'tbpgCurrency
        '
        Me.tbpgCurrency.Controls.Add(Me.cfgMarginCurr)
        Me.tbpgCurrency.Location = New System.Drawing.Point(4, 22)
        Me.tbpgCurrency.Name = "tbpgCurrency"
        Me.tbpgCurrency.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgCurrency.Size = New System.Drawing.Size(495, 400)
        Me.tbpgCurrency.TabIndex = 1
        Me.tbpgCurrency.Text = "NSE/MCX Curr"
        Me.tbpgCurrency.UseVisualStyleBackColor = True
        '
        'cfgMarginCurr
        '
        Me.cfgMarginCurr.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgMarginCurr.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgMarginCurr.ColumnInfo = "4,1,0,0,0,85,Columns:0{Width:12;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:300;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:90;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.cfgMarginCurr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgMarginCurr.Location = New System.Drawing.Point(3, 3)
        Me.cfgMarginCurr.Name = "cfgMarginCurr"
        Me.cfgMarginCurr.Rows.Count = 22
        Me.cfgMarginCurr.Rows.DefaultSize = 17
        Me.cfgMarginCurr.Size = New System.Drawing.Size(489, 394)
        Me.cfgMarginCurr.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgMarginCurr.Styles"))
        Me.cfgMarginCurr.TabIndex = 1
        Me.cfgMarginCurr.Tag = "Margin"
        '
        'tbpgCASH_FNO
        '
        Me.tbpgCASH_FNO.Controls.Add(Me.Panel2)
        Me.tbpgCASH_FNO.Controls.Add(Me.cfgMargin)
        Me.tbpgCASH_FNO.Location = New System.Drawing.Point(4, 22)
        Me.tbpgCASH_FNO.Name = "tbpgCASH_FNO"
        Me.tbpgCASH_FNO.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgCASH_FNO.Size = New System.Drawing.Size(495, 400)
        Me.tbpgCASH_FNO.TabIndex = 0
        Me.tbpgCASH_FNO.Text = "CASH & FNO"
        Me.tbpgCASH_FNO.UseVisualStyleBackColor = True
        '
        'cfgMargin
        '
        Me.cfgMargin.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.cfgMargin.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgMargin.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgMargin.ColumnInfo = "4,1,0,0,0,85,Columns:0{Width:12;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:310;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:90;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.cfgMargin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgMargin.Location = New System.Drawing.Point(3, 3)
        Me.cfgMargin.Name = "cfgMargin"
        Me.cfgMargin.Rows.Count = 22
        Me.cfgMargin.Rows.DefaultSize = 17
        Me.cfgMargin.Size = New System.Drawing.Size(489, 394)
        Me.cfgMargin.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgMargin.Styles"))
        Me.cfgMargin.TabIndex = 0
        Me.cfgMargin.Tag = "Margin"
        '
        'tabMargin
        '
        Me.tabMargin.Controls.Add(Me.tbpgCASH_FNO)
        Me.tabMargin.Controls.Add(Me.tbpgCurrency)
        Me.tabMargin.Controls.Add(Me.tbpgCommodity)
        Me.tabMargin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMargin.Location = New System.Drawing.Point(0, 0)
        Me.tabMargin.Name = "tabMargin"
        Me.tabMargin.SelectedIndex = 0
        Me.tabMargin.Size = New System.Drawing.Size(503, 426)
        Me.tabMargin.TabIndex = 4
        '
        'frmMargin
        '
        Me.AcceptButton = Me.btnRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(503, 460)
        Me.Controls.Add(Me.tabMargin)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnClose)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(519, 494)
        Me.MinimumSize = New System.Drawing.Size(400, 263)
        Me.Name = "frmMargin"
        Me.Text = "Margin Report"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tbpgCommodity.ResumeLayout(False)
        CType(Me.cfgMarginComm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpgCurrency.ResumeLayout(False)
        CType(Me.cfgMarginCurr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpgCASH_FNO.ResumeLayout(False)
        CType(Me.cfgMargin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMargin.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDetails As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents cmbClientCode As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents tbpgCommodity As System.Windows.Forms.TabPage
    Friend WithEvents cfgMarginComm As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tbpgCurrency As System.Windows.Forms.TabPage
    Friend WithEvents cfgMarginCurr As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tbpgCASH_FNO As System.Windows.Forms.TabPage
    Friend WithEvents cfgMargin As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tabMargin As System.Windows.Forms.TabControl
    Friend WithEvents lblClient As System.Windows.Forms.Label
End Class
