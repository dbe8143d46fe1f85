<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdMargin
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
        Me.lblClCd = New System.Windows.Forms.Label
        Me.txtClientCode = New System.Windows.Forms.TextBox
        Me.btnGet = New System.Windows.Forms.Button
        Me.lblClientName = New System.Windows.Forms.Label
        Me.cfgMargin = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblAdhoc = New System.Windows.Forms.Label
        Me.txtAdhoc = New System.Windows.Forms.TextBox
        Me.lblAvlbMgn = New System.Windows.Forms.Label
        Me.txtAvlbMgn = New System.Windows.Forms.TextBox
        Me.lblMgrMgn = New System.Windows.Forms.Label
        Me.txtMgrMgn = New System.Windows.Forms.TextBox
        Me.btnUpdMargin = New System.Windows.Forms.Button
        Me.lblSegment = New System.Windows.Forms.Label
        Me.cmbSegment = New System.Windows.Forms.ComboBox
        Me.pgLimit = New System.Windows.Forms.PropertyGrid
        Me.btnUpdLimits = New System.Windows.Forms.Button
        Me.lblPendOrd = New System.Windows.Forms.Label
        Me.txtPendOrdLimit = New System.Windows.Forms.TextBox
        Me.btnUpdPendOrd = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblClCd
        '
        Me.lblClCd.AutoSize = True
        Me.lblClCd.Location = New System.Drawing.Point(8, 11)
        Me.lblClCd.Text = "Client Code"
        Me.lblClCd.Name = "lblClCd"
        Me.lblClCd.TabIndex = 0
        '
        'txtClientCode
        '
        Me.txtClientCode.Location = New System.Drawing.Point(80, 8)
        Me.txtClientCode.Size = New System.Drawing.Size(110, 20)
        Me.txtClientCode.Name = "txtClientCode"
        Me.txtClientCode.TabIndex = 1
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(196, 6)
        Me.btnGet.Size = New System.Drawing.Size(60, 24)
        Me.btnGet.Text = "Get"
        Me.btnGet.UseVisualStyleBackColor = True
        Me.btnGet.Name = "btnGet"
        Me.btnGet.TabIndex = 2
        '
        'lblClientName
        '
        Me.lblClientName.AutoSize = True
        Me.lblClientName.Location = New System.Drawing.Point(264, 11)
        Me.lblClientName.Text = ""
        Me.lblClientName.Name = "lblClientName"
        Me.lblClientName.TabIndex = 3
        '
        'cfgMargin
        '
        Me.cfgMargin.AllowEditing = False
        Me.cfgMargin.Cols.Count = 3
        Me.cfgMargin.Cols.Fixed = 1
        Me.cfgMargin.Rows.Count = 1
        Me.cfgMargin.Rows.Fixed = 1
        Me.cfgMargin.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgMargin.Location = New System.Drawing.Point(8, 36)
        Me.cfgMargin.Size = New System.Drawing.Size(260, 300)
        Me.cfgMargin.Name = "cfgMargin"
        Me.cfgMargin.TabIndex = 4
        '
        'lblAdhoc
        '
        Me.lblAdhoc.AutoSize = True
        Me.lblAdhoc.Location = New System.Drawing.Point(280, 40)
        Me.lblAdhoc.Text = "Ad hoc"
        Me.lblAdhoc.Name = "lblAdhoc"
        Me.lblAdhoc.TabIndex = 5
        '
        'txtAdhoc
        '
        Me.txtAdhoc.Location = New System.Drawing.Point(380, 37)
        Me.txtAdhoc.Size = New System.Drawing.Size(100, 20)
        Me.txtAdhoc.Name = "txtAdhoc"
        Me.txtAdhoc.TabIndex = 6
        '
        'lblAvlbMgn
        '
        Me.lblAvlbMgn.AutoSize = True
        Me.lblAvlbMgn.Location = New System.Drawing.Point(280, 66)
        Me.lblAvlbMgn.Text = "Available Margin"
        Me.lblAvlbMgn.Name = "lblAvlbMgn"
        Me.lblAvlbMgn.TabIndex = 7
        '
        'txtAvlbMgn
        '
        Me.txtAvlbMgn.Location = New System.Drawing.Point(380, 63)
        Me.txtAvlbMgn.Size = New System.Drawing.Size(100, 20)
        Me.txtAvlbMgn.Name = "txtAvlbMgn"
        Me.txtAvlbMgn.TabIndex = 8
        '
        'lblMgrMgn
        '
        Me.lblMgrMgn.AutoSize = True
        Me.lblMgrMgn.Location = New System.Drawing.Point(280, 92)
        Me.lblMgrMgn.Text = "Manager Margin"
        Me.lblMgrMgn.Name = "lblMgrMgn"
        Me.lblMgrMgn.TabIndex = 9
        '
        'txtMgrMgn
        '
        Me.txtMgrMgn.Location = New System.Drawing.Point(380, 89)
        Me.txtMgrMgn.Size = New System.Drawing.Size(100, 20)
        Me.txtMgrMgn.Name = "txtMgrMgn"
        Me.txtMgrMgn.TabIndex = 10
        '
        'btnUpdMargin
        '
        Me.btnUpdMargin.Location = New System.Drawing.Point(380, 114)
        Me.btnUpdMargin.Size = New System.Drawing.Size(100, 24)
        Me.btnUpdMargin.Text = "Update Margin"
        Me.btnUpdMargin.UseVisualStyleBackColor = True
        Me.btnUpdMargin.Name = "btnUpdMargin"
        Me.btnUpdMargin.TabIndex = 11
        '
        'lblSegment
        '
        Me.lblSegment.AutoSize = True
        Me.lblSegment.Location = New System.Drawing.Point(280, 150)
        Me.lblSegment.Text = "Limits of segment"
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.TabIndex = 12
        '
        'cmbSegment
        '
        Me.cmbSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSegment.Location = New System.Drawing.Point(380, 147)
        Me.cmbSegment.Size = New System.Drawing.Size(100, 21)
        Me.cmbSegment.Name = "cmbSegment"
        Me.cmbSegment.TabIndex = 13
        '
        'pgLimit
        '
        Me.pgLimit.HelpVisible = False
        Me.pgLimit.ToolbarVisible = False
        Me.pgLimit.Location = New System.Drawing.Point(280, 174)
        Me.pgLimit.Size = New System.Drawing.Size(290, 132)
        Me.pgLimit.Name = "pgLimit"
        Me.pgLimit.TabIndex = 14
        '
        'btnUpdLimits
        '
        Me.btnUpdLimits.Location = New System.Drawing.Point(380, 312)
        Me.btnUpdLimits.Size = New System.Drawing.Size(100, 24)
        Me.btnUpdLimits.Text = "Update Limits"
        Me.btnUpdLimits.UseVisualStyleBackColor = True
        Me.btnUpdLimits.Name = "btnUpdLimits"
        Me.btnUpdLimits.TabIndex = 15
        '
        'lblPendOrd
        '
        Me.lblPendOrd.AutoSize = True
        Me.lblPendOrd.Location = New System.Drawing.Point(280, 348)
        Me.lblPendOrd.Text = "Pending Order Limit"
        Me.lblPendOrd.Name = "lblPendOrd"
        Me.lblPendOrd.TabIndex = 16
        '
        'txtPendOrdLimit
        '
        Me.txtPendOrdLimit.Location = New System.Drawing.Point(390, 345)
        Me.txtPendOrdLimit.Size = New System.Drawing.Size(90, 20)
        Me.txtPendOrdLimit.Name = "txtPendOrdLimit"
        Me.txtPendOrdLimit.TabIndex = 17
        '
        'btnUpdPendOrd
        '
        Me.btnUpdPendOrd.Location = New System.Drawing.Point(486, 343)
        Me.btnUpdPendOrd.Size = New System.Drawing.Size(70, 24)
        Me.btnUpdPendOrd.Text = "Update"
        Me.btnUpdPendOrd.UseVisualStyleBackColor = True
        Me.btnUpdPendOrd.Name = "btnUpdPendOrd"
        Me.btnUpdPendOrd.TabIndex = 18
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStatus.Size = New System.Drawing.Size(580, 18)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.TabIndex = 19
        '
        'frmUpdMargin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 400)
        Me.Controls.Add(Me.lblClCd)
        Me.Controls.Add(Me.txtClientCode)
        Me.Controls.Add(Me.btnGet)
        Me.Controls.Add(Me.lblClientName)
        Me.Controls.Add(Me.cfgMargin)
        Me.Controls.Add(Me.lblAdhoc)
        Me.Controls.Add(Me.txtAdhoc)
        Me.Controls.Add(Me.lblAvlbMgn)
        Me.Controls.Add(Me.txtAvlbMgn)
        Me.Controls.Add(Me.lblMgrMgn)
        Me.Controls.Add(Me.txtMgrMgn)
        Me.Controls.Add(Me.btnUpdMargin)
        Me.Controls.Add(Me.lblSegment)
        Me.Controls.Add(Me.cmbSegment)
        Me.Controls.Add(Me.pgLimit)
        Me.Controls.Add(Me.btnUpdLimits)
        Me.Controls.Add(Me.lblPendOrd)
        Me.Controls.Add(Me.txtPendOrdLimit)
        Me.Controls.Add(Me.btnUpdPendOrd)
        Me.Controls.Add(Me.lblStatus)
        Me.KeyPreview = True
        Me.Name = "frmUpdMargin"
        Me.Text = "Update Client Margin / Limits"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblClCd As System.Windows.Forms.Label
    Friend WithEvents txtClientCode As System.Windows.Forms.TextBox
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents lblClientName As System.Windows.Forms.Label
    Friend WithEvents cfgMargin As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblAdhoc As System.Windows.Forms.Label
    Friend WithEvents txtAdhoc As System.Windows.Forms.TextBox
    Friend WithEvents lblAvlbMgn As System.Windows.Forms.Label
    Friend WithEvents txtAvlbMgn As System.Windows.Forms.TextBox
    Friend WithEvents lblMgrMgn As System.Windows.Forms.Label
    Friend WithEvents txtMgrMgn As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdMargin As System.Windows.Forms.Button
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Friend WithEvents cmbSegment As System.Windows.Forms.ComboBox
    Friend WithEvents pgLimit As System.Windows.Forms.PropertyGrid
    Friend WithEvents btnUpdLimits As System.Windows.Forms.Button
    Friend WithEvents lblPendOrd As System.Windows.Forms.Label
    Friend WithEvents txtPendOrdLimit As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdPendOrd As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
