<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDelvInt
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
        Me.lblBSCap = New System.Windows.Forms.Label
        Me.lblBS = New System.Windows.Forms.Label
        Me.lblQtyCap = New System.Windows.Forms.Label
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.lblLocCap = New System.Windows.Forms.Label
        Me.txtDelvLoc = New System.Windows.Forms.TextBox
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblScripCap
        '
        Me.lblScripCap.Location = New System.Drawing.Point(10, 12)
        Me.lblScripCap.Text = "Contract"
        Me.lblScripCap.AutoSize = True
        Me.lblScripCap.Name = "lblScripCap"
        Me.lblScripCap.TabIndex = 0
        '
        'lblScrip
        '
        Me.lblScrip.Location = New System.Drawing.Point(90, 12)
        Me.lblScrip.Text = ""
        Me.lblScrip.Size = New System.Drawing.Size(220, 16)
        Me.lblScrip.Name = "lblScrip"
        Me.lblScrip.TabIndex = 1
        '
        'lblBSCap
        '
        Me.lblBSCap.Location = New System.Drawing.Point(10, 36)
        Me.lblBSCap.Text = "Intention"
        Me.lblBSCap.AutoSize = True
        Me.lblBSCap.Name = "lblBSCap"
        Me.lblBSCap.TabIndex = 2
        '
        'lblBS
        '
        Me.lblBS.Location = New System.Drawing.Point(90, 36)
        Me.lblBS.Text = ""
        Me.lblBS.Size = New System.Drawing.Size(220, 16)
        Me.lblBS.Name = "lblBS"
        Me.lblBS.TabIndex = 3
        '
        'lblQtyCap
        '
        Me.lblQtyCap.Location = New System.Drawing.Point(10, 62)
        Me.lblQtyCap.Text = "Quantity"
        Me.lblQtyCap.AutoSize = True
        Me.lblQtyCap.Name = "lblQtyCap"
        Me.lblQtyCap.TabIndex = 4
        '
        'txtQty
        '
        Me.txtQty.Location = New System.Drawing.Point(90, 59)
        Me.txtQty.Size = New System.Drawing.Size(80, 20)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.TabIndex = 5
        '
        'lblLocCap
        '
        Me.lblLocCap.Location = New System.Drawing.Point(10, 90)
        Me.lblLocCap.Text = "Delivery Loc."
        Me.lblLocCap.AutoSize = True
        Me.lblLocCap.Name = "lblLocCap"
        Me.lblLocCap.TabIndex = 6
        '
        'txtDelvLoc
        '
        Me.txtDelvLoc.Location = New System.Drawing.Point(90, 87)
        Me.txtDelvLoc.Size = New System.Drawing.Size(200, 20)
        Me.txtDelvLoc.Name = "txtDelvLoc"
        Me.txtDelvLoc.TabIndex = 7
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(90, 118)
        Me.btnSubmit.Size = New System.Drawing.Size(80, 24)
        Me.btnSubmit.Text = "Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.TabIndex = 8
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(176, 118)
        Me.btnClose.Size = New System.Drawing.Size(80, 24)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 9
        '
        'frmDelvInt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 154)
        Me.Controls.Add(Me.lblScripCap)
        Me.Controls.Add(Me.lblScrip)
        Me.Controls.Add(Me.lblBSCap)
        Me.Controls.Add(Me.lblBS)
        Me.Controls.Add(Me.lblQtyCap)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.lblLocCap)
        Me.Controls.Add(Me.txtDelvLoc)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.btnClose)
        Me.KeyPreview = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDelvInt"
        Me.Text = "Delivery Intention"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblScripCap As System.Windows.Forms.Label
    Friend WithEvents lblScrip As System.Windows.Forms.Label
    Friend WithEvents lblBSCap As System.Windows.Forms.Label
    Friend WithEvents lblBS As System.Windows.Forms.Label
    Friend WithEvents lblQtyCap As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lblLocCap As System.Windows.Forms.Label
    Friend WithEvents txtDelvLoc As System.Windows.Forms.TextBox
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
