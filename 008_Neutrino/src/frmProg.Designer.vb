<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProg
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
        Me.pgb = New System.Windows.Forms.ProgressBar
        Me.lblProg = New System.Windows.Forms.Label
        Me.txtFileList = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'pgb
        '
        Me.pgb.Dock = System.Windows.Forms.DockStyle.Top
        Me.pgb.Location = New System.Drawing.Point(0, 0)
        Me.pgb.Name = "pgb"
        Me.pgb.Size = New System.Drawing.Size(417, 15)
        Me.pgb.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pgb.TabIndex = 0
        '
        'lblProg
        '
        Me.lblProg.AutoSize = False
        Me.lblProg.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblProg.Location = New System.Drawing.Point(0, 150)
        Me.lblProg.Name = "lblProg"
        Me.lblProg.Size = New System.Drawing.Size(417, 13)
        Me.lblProg.TabIndex = 3
        Me.lblProg.Text = "LabelControl1"
        '
        'txtFileList
        '
        Me.txtFileList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFileList.Location = New System.Drawing.Point(0, 15)
        Me.txtFileList.Multiline = True
        Me.txtFileList.Name = "txtFileList"
        Me.txtFileList.ReadOnly = True
        Me.txtFileList.Size = New System.Drawing.Size(417, 135)
        Me.txtFileList.TabIndex = 4
        '
        'frmProg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 163)
        Me.Controls.Add(Me.txtFileList)
        Me.Controls.Add(Me.lblProg)
        Me.Controls.Add(Me.pgb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmProg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmProg"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pgb As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProg As System.Windows.Forms.Label
    Friend WithEvents txtFileList As System.Windows.Forms.TextBox
End Class
