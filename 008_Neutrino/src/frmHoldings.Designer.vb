<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHoldings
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
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.cmbClientCode = New System.Windows.Forms.ComboBox
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.lblClient = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.lvwHoldings = New System.Windows.Forms.ListView
        Me.colScrip = New System.Windows.Forms.ColumnHeader
        Me.colNSECode = New System.Windows.Forms.ColumnHeader
        Me.colBSECode = New System.Windows.Forms.ColumnHeader
        Me.colBoDQty = New System.Windows.Forms.ColumnHeader
        Me.colSoldNSE = New System.Windows.Forms.ColumnHeader
        Me.colSoldBSE = New System.Windows.Forms.ColumnHeader
        Me.colFreeQty = New System.Windows.Forms.ColumnHeader
        Me.colBuyMgn = New System.Windows.Forms.ColumnHeader
        Me.colDP = New System.Windows.Forms.ColumnHeader
        Me.colBEN = New System.Windows.Forms.ColumnHeader
        Me.colSIT = New System.Windows.Forms.ColumnHeader
        Me.colLTP = New System.Windows.Forms.ColumnHeader
        Me.colValue = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(760, 30)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'lblClientCode
        '
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.Location = New System.Drawing.Point(6, 8)
        Me.lblClientCode.Text = "Client Code"
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.TabIndex = 1
        '
        'cmbClientCode
        '
        Me.cmbClientCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClientCode.Location = New System.Drawing.Point(74, 4)
        Me.cmbClientCode.Size = New System.Drawing.Size(160, 21)
        Me.cmbClientCode.Name = "cmbClientCode"
        Me.cmbClientCode.TabIndex = 2
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(240, 3)
        Me.btnRefresh.Size = New System.Drawing.Size(70, 24)
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.TabIndex = 3
        '
        'lblClient
        '
        Me.lblClient.AutoSize = True
        Me.lblClient.Location = New System.Drawing.Point(320, 8)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.TabIndex = 4
        '
        'lblTotal
        '
        Me.lblTotal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTotal.Size = New System.Drawing.Size(760, 18)
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.TabIndex = 5
        '
        'lvwHoldings
        '
        Me.lvwHoldings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colScrip, Me.colNSECode, Me.colBSECode, Me.colBoDQty, Me.colSoldNSE, Me.colSoldBSE, Me.colFreeQty, Me.colBuyMgn, Me.colDP, Me.colBEN, Me.colSIT, Me.colLTP, Me.colValue})
        Me.lvwHoldings.FullRowSelect = True
        Me.lvwHoldings.GridLines = True
        Me.lvwHoldings.HideSelection = False
        Me.lvwHoldings.MultiSelect = False
        Me.lvwHoldings.View = System.Windows.Forms.View.Details
        Me.lvwHoldings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwHoldings.Location = New System.Drawing.Point(0, 30)
        Me.lvwHoldings.Size = New System.Drawing.Size(760, 250)
        Me.lvwHoldings.Name = "lvwHoldings"
        Me.lvwHoldings.TabIndex = 6
        '
        'colScrip
        '
        Me.colScrip.Text = "Scrip"
        Me.colScrip.Width = 120
        '
        'colNSECode
        '
        Me.colNSECode.Text = "NSE Code"
        Me.colNSECode.Width = 70
        '
        'colBSECode
        '
        Me.colBSECode.Text = "BSE Code"
        Me.colBSECode.Width = 70
        '
        'colBoDQty
        '
        Me.colBoDQty.Text = "BoD Qty"
        Me.colBoDQty.Width = 65
        '
        'colSoldNSE
        '
        Me.colSoldNSE.Text = "Sold NSE"
        Me.colSoldNSE.Width = 65
        '
        'colSoldBSE
        '
        Me.colSoldBSE.Text = "Sold BSE"
        Me.colSoldBSE.Width = 65
        '
        'colFreeQty
        '
        Me.colFreeQty.Text = "Free Qty"
        Me.colFreeQty.Width = 65
        '
        'colBuyMgn
        '
        Me.colBuyMgn.Text = "Buy Margin"
        Me.colBuyMgn.Width = 70
        '
        'colDP
        '
        Me.colDP.Text = "DP"
        Me.colDP.Width = 50
        '
        'colBEN
        '
        Me.colBEN.Text = "BEN"
        Me.colBEN.Width = 50
        '
        'colSIT
        '
        Me.colSIT.Text = "SIT"
        Me.colSIT.Width = 50
        '
        'colLTP
        '
        Me.colLTP.Text = "Last Rate"
        Me.colLTP.Width = 70
        '
        'colValue
        '
        Me.colValue.Text = "Value"
        Me.colValue.Width = 90
        Me.pnlTop.Controls.Add(Me.lblClientCode)
        Me.pnlTop.Controls.Add(Me.cmbClientCode)
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.pnlTop.Controls.Add(Me.lblClient)
        '
        'frmHoldings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 300)
        Me.Controls.Add(Me.lvwHoldings)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lblTotal)
        Me.KeyPreview = True
        Me.Name = "frmHoldings"
        Me.Text = "Holdings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents cmbClientCode As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblClient As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lvwHoldings As System.Windows.Forms.ListView
    Friend WithEvents colScrip As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNSECode As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBSECode As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBoDQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSoldNSE As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSoldBSE As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFreeQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBuyMgn As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDP As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBEN As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSIT As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLTP As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
End Class
