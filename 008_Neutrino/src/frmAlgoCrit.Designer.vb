<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlgoCrit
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
        Me.lblStudy = New System.Windows.Forms.Label
        Me.cmbStudy = New System.Windows.Forms.ComboBox
        Me.lblParams = New System.Windows.Forms.Label
        Me.txtParams = New System.Windows.Forms.TextBox
        Me.lblStudy1 = New System.Windows.Forms.Label
        Me.cmbStudy1 = New System.Windows.Forms.ComboBox
        Me.lblParams1 = New System.Windows.Forms.Label
        Me.txtParams1 = New System.Windows.Forms.TextBox
        Me.lblSignal = New System.Windows.Forms.Label
        Me.cmbSignal = New System.Windows.Forms.ComboBox
        Me.lblN = New System.Windows.Forms.Label
        Me.txtN = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblStudy
        '
        Me.lblStudy.Location = New System.Drawing.Point(8, 11)
        Me.lblStudy.Text = "Study"
        Me.lblStudy.AutoSize = True
        Me.lblStudy.Name = "lblStudy"
        Me.lblStudy.TabIndex = 0
        '
        'cmbStudy
        '
        Me.cmbStudy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStudy.Location = New System.Drawing.Point(90, 8)
        Me.cmbStudy.Size = New System.Drawing.Size(160, 21)
        Me.cmbStudy.Name = "cmbStudy"
        Me.cmbStudy.TabIndex = 1
        '
        'lblParams
        '
        Me.lblParams.Location = New System.Drawing.Point(8, 37)
        Me.lblParams.Text = "Parameters"
        Me.lblParams.AutoSize = True
        Me.lblParams.Name = "lblParams"
        Me.lblParams.TabIndex = 2
        '
        'txtParams
        '
        Me.txtParams.Location = New System.Drawing.Point(90, 34)
        Me.txtParams.Size = New System.Drawing.Size(220, 20)
        Me.txtParams.Name = "txtParams"
        Me.txtParams.TabIndex = 3
        '
        'lblStudy1
        '
        Me.lblStudy1.Location = New System.Drawing.Point(8, 67)
        Me.lblStudy1.Text = "Crosses study"
        Me.lblStudy1.AutoSize = True
        Me.lblStudy1.Name = "lblStudy1"
        Me.lblStudy1.TabIndex = 4
        '
        'cmbStudy1
        '
        Me.cmbStudy1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStudy1.Location = New System.Drawing.Point(90, 64)
        Me.cmbStudy1.Size = New System.Drawing.Size(160, 21)
        Me.cmbStudy1.Name = "cmbStudy1"
        Me.cmbStudy1.TabIndex = 5
        '
        'lblParams1
        '
        Me.lblParams1.Location = New System.Drawing.Point(8, 93)
        Me.lblParams1.Text = "Parameters"
        Me.lblParams1.AutoSize = True
        Me.lblParams1.Name = "lblParams1"
        Me.lblParams1.TabIndex = 6
        '
        'txtParams1
        '
        Me.txtParams1.Location = New System.Drawing.Point(90, 90)
        Me.txtParams1.Size = New System.Drawing.Size(220, 20)
        Me.txtParams1.Name = "txtParams1"
        Me.txtParams1.TabIndex = 7
        '
        'lblSignal
        '
        Me.lblSignal.Location = New System.Drawing.Point(8, 119)
        Me.lblSignal.Text = "Signal"
        Me.lblSignal.AutoSize = True
        Me.lblSignal.Name = "lblSignal"
        '
        'cmbSignal
        '
        Me.cmbSignal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSignal.Location = New System.Drawing.Point(90, 116)
        Me.cmbSignal.Size = New System.Drawing.Size(220, 21)
        Me.cmbSignal.Name = "cmbSignal"
        Me.cmbSignal.TabIndex = 8
        '
        'lblN
        '
        Me.lblN.Location = New System.Drawing.Point(8, 145)
        Me.lblN.Text = "n, x"
        Me.lblN.AutoSize = True
        Me.lblN.Name = "lblN"
        '
        'txtN
        '
        Me.txtN.Location = New System.Drawing.Point(90, 142)
        Me.txtN.Size = New System.Drawing.Size(220, 20)
        Me.txtN.Name = "txtN"
        Me.txtN.TabIndex = 9
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(154, 172)
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 10
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(235, 172)
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 11
        '
        'frmAlgoCrit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 206)
        Me.Controls.Add(Me.lblStudy)
        Me.Controls.Add(Me.cmbStudy)
        Me.Controls.Add(Me.lblParams)
        Me.Controls.Add(Me.txtParams)
        Me.Controls.Add(Me.lblStudy1)
        Me.Controls.Add(Me.cmbStudy1)
        Me.Controls.Add(Me.lblParams1)
        Me.Controls.Add(Me.txtParams1)
        Me.Controls.Add(Me.lblSignal)
        Me.Controls.Add(Me.cmbSignal)
        Me.Controls.Add(Me.lblN)
        Me.Controls.Add(Me.txtN)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAlgoCrit"
        Me.Text = "Algo Criteria"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStudy As System.Windows.Forms.Label
    Friend WithEvents cmbStudy As System.Windows.Forms.ComboBox
    Friend WithEvents lblParams As System.Windows.Forms.Label
    Friend WithEvents txtParams As System.Windows.Forms.TextBox
    Friend WithEvents lblStudy1 As System.Windows.Forms.Label
    Friend WithEvents cmbStudy1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblParams1 As System.Windows.Forms.Label
    Friend WithEvents txtParams1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSignal As System.Windows.Forms.Label
    Friend WithEvents cmbSignal As System.Windows.Forms.ComboBox
    Friend WithEvents lblN As System.Windows.Forms.Label
    Friend WithEvents txtN As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
