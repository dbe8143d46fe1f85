<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExerOrd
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
        Me.lblScripCap = New System.Windows.Forms.Label
        Me.lblScrip = New System.Windows.Forms.Label
        Me.lblLotsCap = New System.Windows.Forms.Label
        Me.txtLots = New System.Windows.Forms.TextBox
        Me.lblLot = New System.Windows.Forms.Label
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.btnCancelReq = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblScripCap
        '
        Me.lblScripCap.Location = New System.Drawing.Point(10, 12)
        Me.lblScripCap.Text = "Option"
        Me.lblScripCap.AutoSize = True
        Me.lblScripCap.Name = "lblScripCap"
        Me.lblScripCap.TabIndex = 0
        '
        'lblScrip
        '
        Me.lblScrip.Location = New System.Drawing.Point(80, 12)
        Me.lblScrip.Text = ""
        Me.lblScrip.Size = New System.Drawing.Size(220, 16)
        Me.lblScrip.Name = "lblScrip"
        Me.lblScrip.TabIndex = 1
        '
        'lblLotsCap
        '
        Me.lblLotsCap.Location = New System.Drawing.Point(10, 40)
        Me.lblLotsCap.Text = "Lots"
        Me.lblLotsCap.AutoSize = True
        Me.lblLotsCap.Name = "lblLotsCap"
        Me.lblLotsCap.TabIndex = 2
        '
        'txtLots
        '
        Me.txtLots.Location = New System.Drawing.Point(80, 37)
        Me.txtLots.Size = New System.Drawing.Size(80, 20)
        Me.txtLots.Name = "txtLots"
        Me.txtLots.TabIndex = 3
        '
        'lblLot
        '
        Me.lblLot.Location = New System.Drawing.Point(170, 40)
        Me.lblLot.Text = ""
        Me.lblLot.Size = New System.Drawing.Size(130, 16)
        Me.lblLot.Name = "lblLot"
        Me.lblLot.TabIndex = 4
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(10, 72)
        Me.btnSubmit.Size = New System.Drawing.Size(80, 24)
        Me.btnSubmit.Text = "Exercise"
        Me.btnSubmit.UseVisualStyleBackColor = True
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.TabIndex = 5
        '
        'btnCancelReq
        '
        Me.btnCancelReq.Location = New System.Drawing.Point(96, 72)
        Me.btnCancelReq.Size = New System.Drawing.Size(80, 24)
        Me.btnCancelReq.Text = "Cancel Req."
        Me.btnCancelReq.UseVisualStyleBackColor = True
        Me.btnCancelReq.Visible = False
        Me.btnCancelReq.Name = "btnCancelReq"
        Me.btnCancelReq.TabIndex = 6
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(182, 72)
        Me.btnClose.Size = New System.Drawing.Size(80, 24)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 7
        '
        'frmExerOrd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 108)
        Me.Controls.Add(Me.lblScripCap)
        Me.Controls.Add(Me.lblScrip)
        Me.Controls.Add(Me.lblLotsCap)
        Me.Controls.Add(Me.txtLots)
        Me.Controls.Add(Me.lblLot)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.btnCancelReq)
        Me.Controls.Add(Me.btnClose)
        Me.KeyPreview = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmExerOrd"
        Me.Text = "Exercise Option"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblScripCap As System.Windows.Forms.Label
    Friend WithEvents lblScrip As System.Windows.Forms.Label
    Friend WithEvents lblLotsCap As System.Windows.Forms.Label
    Friend WithEvents txtLots As System.Windows.Forms.TextBox
    Friend WithEvents lblLot As System.Windows.Forms.Label
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnCancelReq As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
