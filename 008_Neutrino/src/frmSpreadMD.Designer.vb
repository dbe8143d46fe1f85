<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpreadMD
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
        Me.lblContract = New System.Windows.Forms.Label
        Me.lvwDepth = New System.Windows.Forms.ListView
        Me.colBidOrd = New System.Windows.Forms.ColumnHeader
        Me.colBidQty = New System.Windows.Forms.ColumnHeader
        Me.colBidRate = New System.Windows.Forms.ColumnHeader
        Me.colOffRate = New System.Windows.Forms.ColumnHeader
        Me.colOffQty = New System.Windows.Forms.ColumnHeader
        Me.colOffOrd = New System.Windows.Forms.ColumnHeader
        Me.lblTotals = New System.Windows.Forms.Label
        Me.lblLast = New System.Windows.Forms.Label
        Me.lblOHLC = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblContract
        '
        Me.lblContract.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblContract.Location = New System.Drawing.Point(8, 6)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.Size = New System.Drawing.Size(414, 16)
        Me.lblContract.TabIndex = 0
        '
        'lvwDepth
        '
        Me.lvwDepth.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBidOrd, Me.colBidQty, Me.colBidRate, Me.colOffRate, Me.colOffQty, Me.colOffOrd})
        Me.lvwDepth.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwDepth.FullRowSelect = True
        Me.lvwDepth.GridLines = True
        Me.lvwDepth.HideSelection = False
        Me.lvwDepth.Location = New System.Drawing.Point(8, 26)
        Me.lvwDepth.Name = "lvwDepth"
        Me.lvwDepth.Size = New System.Drawing.Size(414, 130)
        Me.lvwDepth.TabIndex = 1
        Me.lvwDepth.View = System.Windows.Forms.View.Details
        '
        'colBidOrd
        '
        Me.colBidOrd.Name = "colBidOrd"
        Me.colBidOrd.Text = "Orders"
        Me.colBidOrd.Width = 55
        '
        'colBidQty
        '
        Me.colBidQty.Name = "colBidQty"
        Me.colBidQty.Text = "Bid Qty"
        Me.colBidQty.Width = 75
        '
        'colBidRate
        '
        Me.colBidRate.Name = "colBidRate"
        Me.colBidRate.Text = "Bid"
        Me.colBidRate.Width = 70
        '
        'colOffRate
        '
        Me.colOffRate.Name = "colOffRate"
        Me.colOffRate.Text = "Offer"
        Me.colOffRate.Width = 70
        '
        'colOffQty
        '
        Me.colOffQty.Name = "colOffQty"
        Me.colOffQty.Text = "Offer Qty"
        Me.colOffQty.Width = 75
        '
        'colOffOrd
        '
        Me.colOffOrd.Name = "colOffOrd"
        Me.colOffOrd.Text = "Orders"
        Me.colOffOrd.Width = 55
        '
        'lblTotals
        '
        Me.lblTotals.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotals.Location = New System.Drawing.Point(8, 162)
        Me.lblTotals.Name = "lblTotals"
        Me.lblTotals.Size = New System.Drawing.Size(414, 13)
        Me.lblTotals.TabIndex = 2
        '
        'lblLast
        '
        Me.lblLast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLast.Location = New System.Drawing.Point(8, 180)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(414, 13)
        Me.lblLast.TabIndex = 3
        '
        'lblOHLC
        '
        Me.lblOHLC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOHLC.Location = New System.Drawing.Point(8, 198)
        Me.lblOHLC.Name = "lblOHLC"
        Me.lblOHLC.Size = New System.Drawing.Size(414, 13)
        Me.lblOHLC.TabIndex = 4
        '
        'frmSpreadMD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 220)
        Me.Controls.Add(Me.lblOHLC)
        Me.Controls.Add(Me.lblLast)
        Me.Controls.Add(Me.lblTotals)
        Me.Controls.Add(Me.lvwDepth)
        Me.Controls.Add(Me.lblContract)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmSpreadMD"
        Me.Text = "Spread Market Depth"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblContract As System.Windows.Forms.Label
    Friend WithEvents lvwDepth As System.Windows.Forms.ListView
    Friend WithEvents colBidOrd As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBidQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBidRate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOffRate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOffQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOffOrd As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTotals As System.Windows.Forms.Label
    Friend WithEvents lblLast As System.Windows.Forms.Label
    Friend WithEvents lblOHLC As System.Windows.Forms.Label
End Class
