<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpdOrd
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
        Me.lblLeg1 = New System.Windows.Forms.Label
        Me.lblLeg2 = New System.Windows.Forms.Label
        Me.lblMkt = New System.Windows.Forms.Label
        Me.lblProCli = New System.Windows.Forms.Label
        Me.cmbProCli = New System.Windows.Forms.ComboBox
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.txtClientCode = New System.Windows.Forms.TextBox
        Me.lblQty = New System.Windows.Forms.Label
        Me.nudQty = New System.Windows.Forms.NumericUpDown
        Me.lblPrice = New System.Windows.Forms.Label
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.chkAtMkt = New System.Windows.Forms.CheckBox
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        CType(Me.nudQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLeg1
        '
        Me.lblLeg1.Location = New System.Drawing.Point(10, 10)
        Me.lblLeg1.Name = "lblLeg1"
        Me.lblLeg1.Size = New System.Drawing.Size(200, 13)
        Me.lblLeg1.TabIndex = 0
        '
        'lblLeg2
        '
        Me.lblLeg2.Location = New System.Drawing.Point(220, 10)
        Me.lblLeg2.Name = "lblLeg2"
        Me.lblLeg2.Size = New System.Drawing.Size(200, 13)
        Me.lblLeg2.TabIndex = 1
        '
        'lblMkt
        '
        Me.lblMkt.Location = New System.Drawing.Point(10, 30)
        Me.lblMkt.Name = "lblMkt"
        Me.lblMkt.Size = New System.Drawing.Size(410, 13)
        Me.lblMkt.TabIndex = 2
        '
        'lblProCli
        '
        Me.lblProCli.Location = New System.Drawing.Point(10, 56)
        Me.lblProCli.Name = "lblProCli"
        Me.lblProCli.Size = New System.Drawing.Size(60, 13)
        Me.lblProCli.TabIndex = 3
        Me.lblProCli.Text = "Pro/Cli"
        '
        'cmbProCli
        '
        Me.cmbProCli.Items.AddRange(New Object() {"Client", "Prop"})
        Me.cmbProCli.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProCli.Location = New System.Drawing.Point(10, 72)
        Me.cmbProCli.Name = "cmbProCli"
        Me.cmbProCli.Size = New System.Drawing.Size(70, 21)
        Me.cmbProCli.TabIndex = 4
        '
        'lblClientCode
        '
        Me.lblClientCode.Location = New System.Drawing.Point(86, 56)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(80, 13)
        Me.lblClientCode.TabIndex = 5
        Me.lblClientCode.Text = "Client"
        '
        'txtClientCode
        '
        Me.txtClientCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClientCode.Location = New System.Drawing.Point(86, 72)
        Me.txtClientCode.MaxLength = 10
        Me.txtClientCode.Name = "txtClientCode"
        Me.txtClientCode.Size = New System.Drawing.Size(90, 20)
        Me.txtClientCode.TabIndex = 6
        '
        'lblQty
        '
        Me.lblQty.Location = New System.Drawing.Point(182, 56)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(70, 13)
        Me.lblQty.TabIndex = 7
        Me.lblQty.Text = "Lots"
        '
        'nudQty
        '
        Me.nudQty.Location = New System.Drawing.Point(182, 72)
        Me.nudQty.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nudQty.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudQty.Name = "nudQty"
        Me.nudQty.Size = New System.Drawing.Size(70, 20)
        Me.nudQty.TabIndex = 8
        Me.nudQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPrice
        '
        Me.lblPrice.Location = New System.Drawing.Point(258, 56)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(80, 13)
        Me.lblPrice.TabIndex = 9
        Me.lblPrice.Text = "Price Diff."
        '
        'txtPrice
        '
        Me.txtPrice.Location = New System.Drawing.Point(258, 72)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(80, 20)
        Me.txtPrice.TabIndex = 10
        '
        'chkAtMkt
        '
        Me.chkAtMkt.Location = New System.Drawing.Point(346, 74)
        Me.chkAtMkt.Name = "chkAtMkt"
        Me.chkAtMkt.Size = New System.Drawing.Size(80, 17)
        Me.chkAtMkt.TabIndex = 11
        Me.chkAtMkt.Text = "At Market"
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(270, 110)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(75, 23)
        Me.btnSubmit.TabIndex = 12
        Me.btnSubmit.Text = "&Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(350, 110)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblMsg
        '
        Me.lblMsg.ForeColor = System.Drawing.Color.Maroon
        Me.lblMsg.Location = New System.Drawing.Point(10, 140)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(410, 26)
        Me.lblMsg.TabIndex = 14
        '
        'frmSpdOrd
        '
        Me.AcceptButton = Me.btnSubmit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 170)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.chkAtMkt)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.lblPrice)
        Me.Controls.Add(Me.nudQty)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.txtClientCode)
        Me.Controls.Add(Me.lblClientCode)
        Me.Controls.Add(Me.cmbProCli)
        Me.Controls.Add(Me.lblProCli)
        Me.Controls.Add(Me.lblMkt)
        Me.Controls.Add(Me.lblLeg2)
        Me.Controls.Add(Me.lblLeg1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpdOrd"
        Me.Text = "Spread Order"
        CType(Me.nudQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLeg1 As System.Windows.Forms.Label
    Friend WithEvents lblLeg2 As System.Windows.Forms.Label
    Friend WithEvents lblMkt As System.Windows.Forms.Label
    Friend WithEvents lblProCli As System.Windows.Forms.Label
    Friend WithEvents cmbProCli As System.Windows.Forms.ComboBox
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents txtClientCode As System.Windows.Forms.TextBox
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents nudQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents chkAtMkt As System.Windows.Forms.CheckBox
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
End Class
