<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbacus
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
        Me.lblCommCap = New System.Windows.Forms.Label
        Me.txtCommCode = New System.Windows.Forms.TextBox
        Me.lblTokenCap = New System.Windows.Forms.Label
        Me.txtToken = New System.Windows.Forms.TextBox
        Me.lblContract = New System.Windows.Forms.Label
        Me.lblLot = New System.Windows.Forms.Label
        Me.lblNoCap = New System.Windows.Forms.Label
        Me.txtNoOfOrds = New System.Windows.Forms.TextBox
        Me.lblTickGapCap = New System.Windows.Forms.Label
        Me.txtTickGap = New System.Windows.Forms.TextBox
        Me.lblInitGapCap = New System.Windows.Forms.Label
        Me.txtInitGap = New System.Windows.Forms.TextBox
        Me.lblQtyCap = New System.Windows.Forms.Label
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.chkRndQty = New System.Windows.Forms.CheckBox
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.lblState = New System.Windows.Forms.Label
        Me.lblLastRate = New System.Windows.Forms.Label
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblCommCap
        '
        Me.lblCommCap.Location = New System.Drawing.Point(8, 11)
        Me.lblCommCap.Text = "Commodity Code"
        Me.lblCommCap.AutoSize = True
        Me.lblCommCap.Name = "lblCommCap"
        Me.lblCommCap.TabIndex = 0
        '
        'txtCommCode
        '
        Me.txtCommCode.Location = New System.Drawing.Point(110, 8)
        Me.txtCommCode.Size = New System.Drawing.Size(90, 20)
        Me.txtCommCode.Name = "txtCommCode"
        Me.txtCommCode.TabIndex = 1
        '
        'lblTokenCap
        '
        Me.lblTokenCap.Location = New System.Drawing.Point(8, 37)
        Me.lblTokenCap.Text = "Contract Token"
        Me.lblTokenCap.AutoSize = True
        Me.lblTokenCap.Name = "lblTokenCap"
        Me.lblTokenCap.TabIndex = 2
        '
        'txtToken
        '
        Me.txtToken.Location = New System.Drawing.Point(110, 34)
        Me.txtToken.Size = New System.Drawing.Size(90, 20)
        Me.txtToken.Name = "txtToken"
        Me.txtToken.TabIndex = 3
        '
        'lblContract
        '
        Me.lblContract.Location = New System.Drawing.Point(206, 37)
        Me.lblContract.Text = ""
        Me.lblContract.Size = New System.Drawing.Size(200, 16)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.TabIndex = 4
        '
        'lblLot
        '
        Me.lblLot.Location = New System.Drawing.Point(206, 56)
        Me.lblLot.Text = ""
        Me.lblLot.Size = New System.Drawing.Size(200, 16)
        Me.lblLot.Name = "lblLot"
        Me.lblLot.TabIndex = 5
        '
        'lblNoCap
        '
        Me.lblNoCap.Location = New System.Drawing.Point(8, 80)
        Me.lblNoCap.Text = "No. of Orders"
        Me.lblNoCap.AutoSize = True
        Me.lblNoCap.Name = "lblNoCap"
        Me.lblNoCap.TabIndex = 6
        '
        'txtNoOfOrds
        '
        Me.txtNoOfOrds.Location = New System.Drawing.Point(110, 77)
        Me.txtNoOfOrds.Size = New System.Drawing.Size(60, 20)
        Me.txtNoOfOrds.Text = "5"
        Me.txtNoOfOrds.Name = "txtNoOfOrds"
        Me.txtNoOfOrds.TabIndex = 7
        '
        'lblTickGapCap
        '
        Me.lblTickGapCap.Location = New System.Drawing.Point(190, 80)
        Me.lblTickGapCap.Text = "Tick Gap"
        Me.lblTickGapCap.AutoSize = True
        Me.lblTickGapCap.Name = "lblTickGapCap"
        Me.lblTickGapCap.TabIndex = 8
        '
        'txtTickGap
        '
        Me.txtTickGap.Location = New System.Drawing.Point(260, 77)
        Me.txtTickGap.Size = New System.Drawing.Size(60, 20)
        Me.txtTickGap.Text = "1"
        Me.txtTickGap.Name = "txtTickGap"
        Me.txtTickGap.TabIndex = 9
        '
        'lblInitGapCap
        '
        Me.lblInitGapCap.Location = New System.Drawing.Point(8, 106)
        Me.lblInitGapCap.Text = "Initial Gap"
        Me.lblInitGapCap.AutoSize = True
        Me.lblInitGapCap.Name = "lblInitGapCap"
        Me.lblInitGapCap.TabIndex = 10
        '
        'txtInitGap
        '
        Me.txtInitGap.Location = New System.Drawing.Point(110, 103)
        Me.txtInitGap.Size = New System.Drawing.Size(60, 20)
        Me.txtInitGap.Text = "2"
        Me.txtInitGap.Name = "txtInitGap"
        Me.txtInitGap.TabIndex = 11
        '
        'lblQtyCap
        '
        Me.lblQtyCap.Location = New System.Drawing.Point(190, 106)
        Me.lblQtyCap.Text = "Quantity"
        Me.lblQtyCap.AutoSize = True
        Me.lblQtyCap.Name = "lblQtyCap"
        Me.lblQtyCap.TabIndex = 12
        '
        'txtQty
        '
        Me.txtQty.Location = New System.Drawing.Point(260, 103)
        Me.txtQty.Size = New System.Drawing.Size(60, 20)
        Me.txtQty.Text = "1"
        Me.txtQty.Name = "txtQty"
        Me.txtQty.TabIndex = 13
        '
        'chkRndQty
        '
        Me.chkRndQty.Location = New System.Drawing.Point(110, 130)
        Me.chkRndQty.AutoSize = True
        Me.chkRndQty.Text = "Random quantity"
        Me.chkRndQty.Name = "chkRndQty"
        Me.chkRndQty.TabIndex = 14
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(8, 156)
        Me.btnStart.Size = New System.Drawing.Size(75, 24)
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        Me.btnStart.Name = "btnStart"
        Me.btnStart.TabIndex = 15
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(90, 156)
        Me.btnStop.Size = New System.Drawing.Size(75, 24)
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        Me.btnStop.Name = "btnStop"
        Me.btnStop.TabIndex = 16
        '
        'lblState
        '
        Me.lblState.Location = New System.Drawing.Point(180, 161)
        Me.lblState.Text = ""
        Me.lblState.Size = New System.Drawing.Size(80, 16)
        Me.lblState.Name = "lblState"
        Me.lblState.TabIndex = 17
        '
        'lblLastRate
        '
        Me.lblLastRate.Location = New System.Drawing.Point(8, 188)
        Me.lblLastRate.Text = ""
        Me.lblLastRate.Size = New System.Drawing.Size(400, 16)
        Me.lblLastRate.Name = "lblLastRate"
        Me.lblLastRate.TabIndex = 18
        '
        'txtLog
        '
        Me.txtLog.Multiline = True
        Me.txtLog.Location = New System.Drawing.Point(8, 208)
        Me.txtLog.Size = New System.Drawing.Size(400, 150)
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Name = "txtLog"
        Me.txtLog.TabIndex = 19
        '
        'frmAbacus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 366)
        Me.Controls.Add(Me.lblCommCap)
        Me.Controls.Add(Me.txtCommCode)
        Me.Controls.Add(Me.lblTokenCap)
        Me.Controls.Add(Me.txtToken)
        Me.Controls.Add(Me.lblContract)
        Me.Controls.Add(Me.lblLot)
        Me.Controls.Add(Me.lblNoCap)
        Me.Controls.Add(Me.txtNoOfOrds)
        Me.Controls.Add(Me.lblTickGapCap)
        Me.Controls.Add(Me.txtTickGap)
        Me.Controls.Add(Me.lblInitGapCap)
        Me.Controls.Add(Me.txtInitGap)
        Me.Controls.Add(Me.lblQtyCap)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.chkRndQty)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.lblLastRate)
        Me.Controls.Add(Me.txtLog)
        Me.KeyPreview = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAbacus"
        Me.Text = "Abacus"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCommCap As System.Windows.Forms.Label
    Friend WithEvents txtCommCode As System.Windows.Forms.TextBox
    Friend WithEvents lblTokenCap As System.Windows.Forms.Label
    Friend WithEvents txtToken As System.Windows.Forms.TextBox
    Friend WithEvents lblContract As System.Windows.Forms.Label
    Friend WithEvents lblLot As System.Windows.Forms.Label
    Friend WithEvents lblNoCap As System.Windows.Forms.Label
    Friend WithEvents txtNoOfOrds As System.Windows.Forms.TextBox
    Friend WithEvents lblTickGapCap As System.Windows.Forms.Label
    Friend WithEvents txtTickGap As System.Windows.Forms.TextBox
    Friend WithEvents lblInitGapCap As System.Windows.Forms.Label
    Friend WithEvents txtInitGap As System.Windows.Forms.TextBox
    Friend WithEvents lblQtyCap As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents chkRndQty As System.Windows.Forms.CheckBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents lblLastRate As System.Windows.Forms.Label
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
End Class
