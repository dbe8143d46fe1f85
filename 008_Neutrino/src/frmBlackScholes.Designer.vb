<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBlackScholes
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
        Me.lblUndCap = New System.Windows.Forms.Label
        Me.lblUnderlying = New System.Windows.Forms.Label
        Me.lblSpotCap = New System.Windows.Forms.Label
        Me.txtSpot = New System.Windows.Forms.TextBox
        Me.lblStrikeCap = New System.Windows.Forms.Label
        Me.txtStrike = New System.Windows.Forms.TextBox
        Me.lblDaysCap = New System.Windows.Forms.Label
        Me.txtDays = New System.Windows.Forms.TextBox
        Me.lblRateCap = New System.Windows.Forms.Label
        Me.txtRate = New System.Windows.Forms.TextBox
        Me.lblVolCap = New System.Windows.Forms.Label
        Me.txtVolatility = New System.Windows.Forms.TextBox
        Me.lblYieldCap = New System.Windows.Forms.Label
        Me.txtYield = New System.Windows.Forms.TextBox
        Me.lblCallCap = New System.Windows.Forms.Label
        Me.txtCallPrice = New System.Windows.Forms.TextBox
        Me.lblPutCap = New System.Windows.Forms.Label
        Me.txtPutPrice = New System.Windows.Forms.TextBox
        Me.btnCalc = New System.Windows.Forms.Button
        Me.cfgResult = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUndCap
        '
        Me.lblUndCap.Location = New System.Drawing.Point(10, 12)
        Me.lblUndCap.Text = "Underlying"
        Me.lblUndCap.AutoSize = True
        Me.lblUndCap.Name = "lblUndCap"
        Me.lblUndCap.TabIndex = 0
        '
        'lblUnderlying
        '
        Me.lblUnderlying.Location = New System.Drawing.Point(90, 12)
        Me.lblUnderlying.Text = ""
        Me.lblUnderlying.Size = New System.Drawing.Size(250, 16)
        Me.lblUnderlying.Name = "lblUnderlying"
        Me.lblUnderlying.TabIndex = 1
        '
        'lblSpotCap
        '
        Me.lblSpotCap.Location = New System.Drawing.Point(10, 38)
        Me.lblSpotCap.Text = "Price"
        Me.lblSpotCap.AutoSize = True
        Me.lblSpotCap.Name = "lblSpotCap"
        Me.lblSpotCap.TabIndex = 2
        '
        'txtSpot
        '
        Me.txtSpot.Location = New System.Drawing.Point(90, 35)
        Me.txtSpot.Size = New System.Drawing.Size(80, 20)
        Me.txtSpot.Name = "txtSpot"
        Me.txtSpot.TabIndex = 3
        '
        'lblStrikeCap
        '
        Me.lblStrikeCap.Location = New System.Drawing.Point(190, 38)
        Me.lblStrikeCap.Text = "Strike"
        Me.lblStrikeCap.AutoSize = True
        Me.lblStrikeCap.Name = "lblStrikeCap"
        Me.lblStrikeCap.TabIndex = 4
        '
        'txtStrike
        '
        Me.txtStrike.Location = New System.Drawing.Point(260, 35)
        Me.txtStrike.Size = New System.Drawing.Size(80, 20)
        Me.txtStrike.Name = "txtStrike"
        Me.txtStrike.TabIndex = 5
        '
        'lblDaysCap
        '
        Me.lblDaysCap.Location = New System.Drawing.Point(10, 64)
        Me.lblDaysCap.Text = "Days to Expiry"
        Me.lblDaysCap.AutoSize = True
        Me.lblDaysCap.Name = "lblDaysCap"
        Me.lblDaysCap.TabIndex = 6
        '
        'txtDays
        '
        Me.txtDays.Location = New System.Drawing.Point(90, 61)
        Me.txtDays.Size = New System.Drawing.Size(80, 20)
        Me.txtDays.Name = "txtDays"
        Me.txtDays.TabIndex = 7
        '
        'lblRateCap
        '
        Me.lblRateCap.Location = New System.Drawing.Point(190, 64)
        Me.lblRateCap.Text = "Interest %"
        Me.lblRateCap.AutoSize = True
        Me.lblRateCap.Name = "lblRateCap"
        Me.lblRateCap.TabIndex = 8
        '
        'txtRate
        '
        Me.txtRate.Location = New System.Drawing.Point(260, 61)
        Me.txtRate.Size = New System.Drawing.Size(80, 20)
        Me.txtRate.Text = "10"
        Me.txtRate.Name = "txtRate"
        Me.txtRate.TabIndex = 9
        '
        'lblVolCap
        '
        Me.lblVolCap.Location = New System.Drawing.Point(10, 90)
        Me.lblVolCap.Text = "Volatility %"
        Me.lblVolCap.AutoSize = True
        Me.lblVolCap.Name = "lblVolCap"
        Me.lblVolCap.TabIndex = 10
        '
        'txtVolatility
        '
        Me.txtVolatility.Location = New System.Drawing.Point(90, 87)
        Me.txtVolatility.Size = New System.Drawing.Size(80, 20)
        Me.txtVolatility.Text = "20"
        Me.txtVolatility.Name = "txtVolatility"
        Me.txtVolatility.TabIndex = 11
        '
        'lblYieldCap
        '
        Me.lblYieldCap.Location = New System.Drawing.Point(190, 90)
        Me.lblYieldCap.Text = "Div. Yield %"
        Me.lblYieldCap.AutoSize = True
        Me.lblYieldCap.Name = "lblYieldCap"
        Me.lblYieldCap.TabIndex = 12
        '
        'txtYield
        '
        Me.txtYield.Location = New System.Drawing.Point(260, 87)
        Me.txtYield.Size = New System.Drawing.Size(80, 20)
        Me.txtYield.Text = "0"
        Me.txtYield.Name = "txtYield"
        Me.txtYield.TabIndex = 13
        '
        'lblCallCap
        '
        Me.lblCallCap.Location = New System.Drawing.Point(10, 116)
        Me.lblCallCap.Text = "Call Price"
        Me.lblCallCap.AutoSize = True
        Me.lblCallCap.Name = "lblCallCap"
        Me.lblCallCap.TabIndex = 14
        '
        'txtCallPrice
        '
        Me.txtCallPrice.Location = New System.Drawing.Point(90, 113)
        Me.txtCallPrice.Size = New System.Drawing.Size(80, 20)
        Me.txtCallPrice.Name = "txtCallPrice"
        Me.txtCallPrice.TabIndex = 15
        '
        'lblPutCap
        '
        Me.lblPutCap.Location = New System.Drawing.Point(190, 116)
        Me.lblPutCap.Text = "Put Price"
        Me.lblPutCap.AutoSize = True
        Me.lblPutCap.Name = "lblPutCap"
        Me.lblPutCap.TabIndex = 16
        '
        'txtPutPrice
        '
        Me.txtPutPrice.Location = New System.Drawing.Point(260, 113)
        Me.txtPutPrice.Size = New System.Drawing.Size(80, 20)
        Me.txtPutPrice.Name = "txtPutPrice"
        Me.txtPutPrice.TabIndex = 17
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(360, 111)
        Me.btnCalc.Size = New System.Drawing.Size(80, 24)
        Me.btnCalc.Text = "Calculate"
        Me.btnCalc.UseVisualStyleBackColor = True
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.TabIndex = 18
        '
        'cfgResult
        '
        Me.cfgResult.AllowEditing = False
        Me.cfgResult.ColumnInfo = "9,0,0,0,0,90,Columns:"
        Me.cfgResult.Rows.Count = 1
        Me.cfgResult.Rows.DefaultSize = 18
        Me.cfgResult.Location = New System.Drawing.Point(10, 145)
        Me.cfgResult.Size = New System.Drawing.Size(620, 70)
        Me.cfgResult.Name = "cfgResult"
        Me.cfgResult.TabIndex = 19
        '
        'frmBlackScholes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 225)
        Me.Controls.Add(Me.lblUndCap)
        Me.Controls.Add(Me.lblUnderlying)
        Me.Controls.Add(Me.lblSpotCap)
        Me.Controls.Add(Me.txtSpot)
        Me.Controls.Add(Me.lblStrikeCap)
        Me.Controls.Add(Me.txtStrike)
        Me.Controls.Add(Me.lblDaysCap)
        Me.Controls.Add(Me.txtDays)
        Me.Controls.Add(Me.lblRateCap)
        Me.Controls.Add(Me.txtRate)
        Me.Controls.Add(Me.lblVolCap)
        Me.Controls.Add(Me.txtVolatility)
        Me.Controls.Add(Me.lblYieldCap)
        Me.Controls.Add(Me.txtYield)
        Me.Controls.Add(Me.lblCallCap)
        Me.Controls.Add(Me.txtCallPrice)
        Me.Controls.Add(Me.lblPutCap)
        Me.Controls.Add(Me.txtPutPrice)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.cfgResult)
        Me.KeyPreview = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmBlackScholes"
        Me.Text = "Option Calculator"
        CType(Me.cfgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUndCap As System.Windows.Forms.Label
    Friend WithEvents lblUnderlying As System.Windows.Forms.Label
    Friend WithEvents lblSpotCap As System.Windows.Forms.Label
    Friend WithEvents txtSpot As System.Windows.Forms.TextBox
    Friend WithEvents lblStrikeCap As System.Windows.Forms.Label
    Friend WithEvents txtStrike As System.Windows.Forms.TextBox
    Friend WithEvents lblDaysCap As System.Windows.Forms.Label
    Friend WithEvents txtDays As System.Windows.Forms.TextBox
    Friend WithEvents lblRateCap As System.Windows.Forms.Label
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents lblVolCap As System.Windows.Forms.Label
    Friend WithEvents txtVolatility As System.Windows.Forms.TextBox
    Friend WithEvents lblYieldCap As System.Windows.Forms.Label
    Friend WithEvents txtYield As System.Windows.Forms.TextBox
    Friend WithEvents lblCallCap As System.Windows.Forms.Label
    Friend WithEvents txtCallPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblPutCap As System.Windows.Forms.Label
    Friend WithEvents txtPutPrice As System.Windows.Forms.TextBox
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents cfgResult As C1.Win.C1FlexGrid.C1FlexGrid
End Class
