<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CurrencyMW
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.cmbContracts = New System.Windows.Forms.ComboBox()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblLow = New System.Windows.Forms.Label()
        Me.lblHigh = New System.Windows.Forms.Label()
        Me.lblLastRate = New System.Windows.Forms.Label()
        Me.lblSell = New System.Windows.Forms.Label()
        Me.lblBuy = New System.Windows.Forms.Label()
        Me.lblSpread = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblLineL = New System.Windows.Forms.Label()
        Me.lblLineH = New System.Windows.Forms.Label()
        Me.pnlBestAsk = New System.Windows.Forms.Panel()
        Me.lblBestAsk1 = New System.Windows.Forms.Label()
        Me.lblBestAsk2 = New System.Windows.Forms.Label()
        Me.pnlBestBid = New System.Windows.Forms.Panel()
        Me.lblBestBid1 = New System.Windows.Forms.Label()
        Me.lblBestBid2 = New System.Windows.Forms.Label()
        Me.pnlBestAsk.SuspendLayout()
        Me.pnlBestBid.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbContracts
        '
        Me.cmbContracts.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbContracts.FormattingEnabled = True
        Me.cmbContracts.Location = New System.Drawing.Point(1, 1)
        Me.cmbContracts.Name = "cmbContracts"
        Me.cmbContracts.Size = New System.Drawing.Size(120, 21)
        Me.cmbContracts.TabIndex = 0
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblTime.Location = New System.Drawing.Point(122, 1)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(51, 21)
        Me.lblTime.TabIndex = 1
        Me.lblTime.Text = "12:00:00"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLow
        '
        Me.lblLow.BackColor = System.Drawing.Color.Black
        Me.lblLow.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLow.ForeColor = System.Drawing.Color.Red
        Me.lblLow.Location = New System.Drawing.Point(1, 71)
        Me.lblLow.Name = "lblLow"
        Me.lblLow.Size = New System.Drawing.Size(56, 18)
        Me.lblLow.TabIndex = 2
        Me.lblLow.Text = "L: 00.0000"
        Me.lblLow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHigh
        '
        Me.lblHigh.BackColor = System.Drawing.Color.Black
        Me.lblHigh.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHigh.ForeColor = System.Drawing.Color.Blue
        Me.lblHigh.Location = New System.Drawing.Point(118, 71)
        Me.lblHigh.Name = "lblHigh"
        Me.lblHigh.Size = New System.Drawing.Size(56, 18)
        Me.lblHigh.TabIndex = 9
        Me.lblHigh.Text = "00.0000 :H"
        Me.lblHigh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLastRate
        '
        Me.lblLastRate.BackColor = System.Drawing.Color.Black
        Me.lblLastRate.ForeColor = System.Drawing.Color.Azure
        Me.lblLastRate.Location = New System.Drawing.Point(56, 71)
        Me.lblLastRate.Name = "lblLastRate"
        Me.lblLastRate.Size = New System.Drawing.Size(63, 18)
        Me.lblLastRate.TabIndex = 8
        Me.lblLastRate.Text = "44.5678"
        Me.lblLastRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSell
        '
        Me.lblSell.BackColor = System.Drawing.Color.Black
        Me.lblSell.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSell.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblSell.Location = New System.Drawing.Point(1, 23)
        Me.lblSell.Name = "lblSell"
        Me.lblSell.Size = New System.Drawing.Size(64, 13)
        Me.lblSell.TabIndex = 2
        Me.lblSell.Text = " SELL"
        '
        'lblBuy
        '
        Me.lblBuy.BackColor = System.Drawing.Color.Black
        Me.lblBuy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuy.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblBuy.Location = New System.Drawing.Point(112, 23)
        Me.lblBuy.Name = "lblBuy"
        Me.lblBuy.Size = New System.Drawing.Size(61, 13)
        Me.lblBuy.TabIndex = 4
        Me.lblBuy.Text = "BUY"
        Me.lblBuy.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSpread
        '
        Me.lblSpread.BackColor = System.Drawing.Color.Azure
        Me.lblSpread.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpread.Location = New System.Drawing.Point(63, 23)
        Me.lblSpread.Name = "lblSpread"
        Me.lblSpread.Size = New System.Drawing.Size(49, 13)
        Me.lblSpread.TabIndex = 3
        Me.lblSpread.Text = "00.0"
        Me.lblSpread.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLineL
        '
        Me.lblLineL.Location = New System.Drawing.Point(0, 71)
        Me.lblLineL.Name = "lblLineL"
        Me.lblLineL.Size = New System.Drawing.Size(1, 18)
        Me.lblLineL.TabIndex = 7
        '
        'lblLineH
        '
        Me.lblLineH.Location = New System.Drawing.Point(173, 71)
        Me.lblLineH.Name = "lblLineH"
        Me.lblLineH.Size = New System.Drawing.Size(1, 18)
        Me.lblLineH.TabIndex = 7
        '
        'pnlBestAsk
        '
        Me.pnlBestAsk.BackColor = System.Drawing.Color.Black
        Me.pnlBestAsk.Controls.Add(Me.lblBestAsk1)
        Me.pnlBestAsk.Controls.Add(Me.lblBestAsk2)
        Me.pnlBestAsk.Location = New System.Drawing.Point(88, 37)
        Me.pnlBestAsk.Name = "pnlBestAsk"
        Me.pnlBestAsk.Size = New System.Drawing.Size(85, 33)
        Me.pnlBestAsk.TabIndex = 6
        '
        'lblBestAsk1
        '
        Me.lblBestAsk1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBestAsk1.ForeColor = System.Drawing.Color.Azure
        Me.lblBestAsk1.Location = New System.Drawing.Point(-3, 12)
        Me.lblBestAsk1.Name = "lblBestAsk1"
        Me.lblBestAsk1.Size = New System.Drawing.Size(48, 18)
        Me.lblBestAsk1.TabIndex = 8
        Me.lblBestAsk1.Text = "00.00"
        Me.lblBestAsk1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBestAsk2
        '
        Me.lblBestAsk2.Font = New System.Drawing.Font("Tahoma", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBestAsk2.ForeColor = System.Drawing.Color.Azure
        Me.lblBestAsk2.Location = New System.Drawing.Point(38, -2)
        Me.lblBestAsk2.Name = "lblBestAsk2"
        Me.lblBestAsk2.Size = New System.Drawing.Size(51, 31)
        Me.lblBestAsk2.TabIndex = 9
        Me.lblBestAsk2.Text = "00"
        '
        'pnlBestBid
        '
        Me.pnlBestBid.BackColor = System.Drawing.Color.Black
        Me.pnlBestBid.Controls.Add(Me.lblBestBid1)
        Me.pnlBestBid.Controls.Add(Me.lblBestBid2)
        Me.pnlBestBid.Location = New System.Drawing.Point(1, 37)
        Me.pnlBestBid.Name = "pnlBestBid"
        Me.pnlBestBid.Size = New System.Drawing.Size(85, 33)
        Me.pnlBestBid.TabIndex = 5
        '
        'lblBestBid1
        '
        Me.lblBestBid1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBestBid1.ForeColor = System.Drawing.Color.Azure
        Me.lblBestBid1.Location = New System.Drawing.Point(-3, 12)
        Me.lblBestBid1.Name = "lblBestBid1"
        Me.lblBestBid1.Size = New System.Drawing.Size(48, 18)
        Me.lblBestBid1.TabIndex = 8
        Me.lblBestBid1.Text = "00.00"
        Me.lblBestBid1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBestBid2
        '
        Me.lblBestBid2.Font = New System.Drawing.Font("Tahoma", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBestBid2.ForeColor = System.Drawing.Color.LightBlue
        Me.lblBestBid2.Location = New System.Drawing.Point(38, -2)
        Me.lblBestBid2.Name = "lblBestBid2"
        Me.lblBestBid2.Size = New System.Drawing.Size(51, 31)
        Me.lblBestBid2.TabIndex = 9
        Me.lblBestBid2.Text = "00"
        '
        'CurrencyMW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlBestBid)
        Me.Controls.Add(Me.pnlBestAsk)
        Me.Controls.Add(Me.lblLineH)
        Me.Controls.Add(Me.lblLineL)
        Me.Controls.Add(Me.lblBuy)
        Me.Controls.Add(Me.lblSell)
        Me.Controls.Add(Me.lblHigh)
        Me.Controls.Add(Me.lblLow)
        Me.Controls.Add(Me.lblSpread)
        Me.Controls.Add(Me.lblLastRate)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.cmbContracts)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "CurrencyMW"
        Me.Size = New System.Drawing.Size(174, 90)
        Me.pnlBestAsk.ResumeLayout(False)
        Me.pnlBestBid.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbContracts As System.Windows.Forms.ComboBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblLow As System.Windows.Forms.Label
    Friend WithEvents lblHigh As System.Windows.Forms.Label
    Friend WithEvents lblLastRate As System.Windows.Forms.Label
    Friend WithEvents lblSell As System.Windows.Forms.Label
    Friend WithEvents lblBuy As System.Windows.Forms.Label
    Friend WithEvents lblSpread As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblLineL As System.Windows.Forms.Label
    Friend WithEvents lblLineH As System.Windows.Forms.Label
    Friend WithEvents pnlBestAsk As System.Windows.Forms.Panel
    Friend WithEvents lblBestAsk1 As System.Windows.Forms.Label
    Friend WithEvents lblBestAsk2 As System.Windows.Forms.Label
    Friend WithEvents pnlBestBid As System.Windows.Forms.Panel
    Friend WithEvents lblBestBid1 As System.Windows.Forms.Label
    Friend WithEvents lblBestBid2 As System.Windows.Forms.Label

End Class
