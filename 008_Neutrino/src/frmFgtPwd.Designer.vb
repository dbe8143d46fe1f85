<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFgtPwd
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
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.txtClientCode = New System.Windows.Forms.TextBox
        Me.lblPAN = New System.Windows.Forms.Label
        Me.txtPAN = New System.Windows.Forms.TextBox
        Me.lblDOB = New System.Windows.Forms.Label
        Me.dtpDOB = New System.Windows.Forms.DateTimePicker
        Me.lblPwdType = New System.Windows.Forms.Label
        Me.cmbPwdType = New System.Windows.Forms.ComboBox
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblClientCode
        '
        Me.lblClientCode.Location = New System.Drawing.Point(15, 18)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(90, 13)
        Me.lblClientCode.TabIndex = 0
        Me.lblClientCode.Text = "User ID"
        '
        'txtClientCode
        '
        Me.txtClientCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClientCode.Location = New System.Drawing.Point(115, 15)
        Me.txtClientCode.MaxLength = 10
        Me.txtClientCode.Name = "txtClientCode"
        Me.txtClientCode.Size = New System.Drawing.Size(160, 20)
        Me.txtClientCode.TabIndex = 1
        '
        'lblPAN
        '
        Me.lblPAN.Location = New System.Drawing.Point(15, 46)
        Me.lblPAN.Name = "lblPAN"
        Me.lblPAN.Size = New System.Drawing.Size(90, 13)
        Me.lblPAN.TabIndex = 2
        Me.lblPAN.Text = "PAN No."
        '
        'txtPAN
        '
        Me.txtPAN.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPAN.Location = New System.Drawing.Point(115, 43)
        Me.txtPAN.MaxLength = 10
        Me.txtPAN.Name = "txtPAN"
        Me.txtPAN.Size = New System.Drawing.Size(160, 20)
        Me.txtPAN.TabIndex = 3
        '
        'lblDOB
        '
        Me.lblDOB.Location = New System.Drawing.Point(15, 74)
        Me.lblDOB.Name = "lblDOB"
        Me.lblDOB.Size = New System.Drawing.Size(90, 13)
        Me.lblDOB.TabIndex = 4
        Me.lblDOB.Text = "Date of Birth"
        '
        'dtpDOB
        '
        Me.dtpDOB.CustomFormat = "dd-MMM-yyyy"
        Me.dtpDOB.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDOB.Location = New System.Drawing.Point(115, 71)
        Me.dtpDOB.Name = "dtpDOB"
        Me.dtpDOB.Size = New System.Drawing.Size(160, 20)
        Me.dtpDOB.TabIndex = 5
        '
        'lblPwdType
        '
        Me.lblPwdType.Location = New System.Drawing.Point(15, 102)
        Me.lblPwdType.Name = "lblPwdType"
        Me.lblPwdType.Size = New System.Drawing.Size(90, 13)
        Me.lblPwdType.TabIndex = 6
        Me.lblPwdType.Text = "Reset"
        '
        'cmbPwdType
        '
        Me.cmbPwdType.Items.AddRange(New Object() {"Login Password", "Transaction Password", "Both Passwords"})
        Me.cmbPwdType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPwdType.Location = New System.Drawing.Point(115, 99)
        Me.cmbPwdType.Name = "cmbPwdType"
        Me.cmbPwdType.Size = New System.Drawing.Size(160, 21)
        Me.cmbPwdType.TabIndex = 7
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(139, 132)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(65, 23)
        Me.btnSubmit.TabIndex = 8
        Me.btnSubmit.Text = "&Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(210, 132)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(65, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Maroon
        Me.lblStatus.Location = New System.Drawing.Point(15, 162)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(260, 20)
        Me.lblStatus.TabIndex = 10
        '
        'frmFgtPwd
        '
        Me.AcceptButton = Me.btnSubmit
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 190)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.cmbPwdType)
        Me.Controls.Add(Me.lblPwdType)
        Me.Controls.Add(Me.dtpDOB)
        Me.Controls.Add(Me.lblDOB)
        Me.Controls.Add(Me.txtPAN)
        Me.Controls.Add(Me.lblPAN)
        Me.Controls.Add(Me.txtClientCode)
        Me.Controls.Add(Me.lblClientCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFgtPwd"
        Me.Text = "Forgot Password"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents txtClientCode As System.Windows.Forms.TextBox
    Friend WithEvents lblPAN As System.Windows.Forms.Label
    Friend WithEvents txtPAN As System.Windows.Forms.TextBox
    Friend WithEvents lblDOB As System.Windows.Forms.Label
    Friend WithEvents dtpDOB As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPwdType As System.Windows.Forms.Label
    Friend WithEvents cmbPwdType As System.Windows.Forms.ComboBox
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
