<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTicker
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
        Me.components = New System.ComponentModel.Container
        Me.lblHandle = New System.Windows.Forms.Label
        Me.lblCashTicker = New System.Windows.Forms.Label
        Me.lblDerivTicker = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnPlayCash = New MyControls.AudioButton
        Me.btnPauseCash = New MyControls.AudioButton
        Me.btnSpeedIncrCash = New MyControls.AudioButton
        Me.btnSpeedIncrDeriv = New MyControls.AudioButton
        Me.btnPauseDeriv = New MyControls.AudioButton
        Me.btnPlayDeriv = New MyControls.AudioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHandle
        '
        Me.lblHandle.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblHandle.Location = New System.Drawing.Point(1, 1)
        Me.lblHandle.Name = "lblHandle"
        Me.lblHandle.Size = New System.Drawing.Size(9, 44)
        Me.lblHandle.TabIndex = 0
        '
        'lblCashTicker
        '
        Me.lblCashTicker.AutoEllipsis = True
        Me.lblCashTicker.BackColor = System.Drawing.Color.Black
        Me.lblCashTicker.ForeColor = System.Drawing.Color.White
        Me.lblCashTicker.Location = New System.Drawing.Point(13, 6)
        Me.lblCashTicker.Name = "lblCashTicker"
        Me.lblCashTicker.Size = New System.Drawing.Size(702, 18)
        Me.lblCashTicker.TabIndex = 1
        Me.lblCashTicker.Text = "Label1"
        '
        'lblDerivTicker
        '
        Me.lblDerivTicker.AutoEllipsis = True
        Me.lblDerivTicker.BackColor = System.Drawing.Color.Black
        Me.lblDerivTicker.ForeColor = System.Drawing.Color.White
        Me.lblDerivTicker.Location = New System.Drawing.Point(13, 27)
        Me.lblDerivTicker.Name = "lblDerivTicker"
        Me.lblDerivTicker.Size = New System.Drawing.Size(703, 14)
        Me.lblDerivTicker.TabIndex = 2
        Me.lblDerivTicker.Text = "Label2"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(734, 46)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'btnPlayCash
        '
        Me.btnPlayCash.ButtonType = MyControls.AudioButtonType.PlayOff
        Me.btnPlayCash.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayCash.IconLocation = New System.Drawing.Point(5, 5)
        Me.btnPlayCash.IconSize = New System.Drawing.Size(8, 8)
        Me.btnPlayCash.Location = New System.Drawing.Point(694, 4)
        Me.btnPlayCash.Name = "btnPlayCash"
        Me.btnPlayCash.Size = New System.Drawing.Size(20, 20)
        Me.btnPlayCash.TabIndex = 3
        Me.btnPlayCash.UseVisualStyleBackColor = False
        '
        'btnPauseCash
        '
        Me.btnPauseCash.ButtonType = MyControls.AudioButtonType.Pause
        Me.btnPauseCash.IconLocation = New System.Drawing.Point(5, 5)
        Me.btnPauseCash.IconSize = New System.Drawing.Size(8, 8)
        Me.btnPauseCash.Location = New System.Drawing.Point(694, 4)
        Me.btnPauseCash.Name = "btnPauseCash"
        Me.btnPauseCash.Size = New System.Drawing.Size(20, 20)
        Me.btnPauseCash.TabIndex = 4
        Me.btnPauseCash.UseVisualStyleBackColor = False
        '
        'btnSpeedIncrCash
        '
        Me.btnSpeedIncrCash.ButtonType = MyControls.AudioButtonType.SpeedIncr
        Me.btnSpeedIncrCash.IconLocation = New System.Drawing.Point(5, 5)
        Me.btnSpeedIncrCash.IconSize = New System.Drawing.Size(8, 8)
        Me.btnSpeedIncrCash.Location = New System.Drawing.Point(711, 4)
        Me.btnSpeedIncrCash.Name = "btnSpeedIncrCash"
        Me.btnSpeedIncrCash.Size = New System.Drawing.Size(20, 20)
        Me.btnSpeedIncrCash.TabIndex = 5
        Me.btnSpeedIncrCash.UseVisualStyleBackColor = False
        Me.btnSpeedIncrCash.Visible = False
        '
        'btnSpeedIncrDeriv
        '
        Me.btnSpeedIncrDeriv.ButtonType = MyControls.AudioButtonType.SpeedIncr
        Me.btnSpeedIncrDeriv.IconLocation = New System.Drawing.Point(5, 5)
        Me.btnSpeedIncrDeriv.IconSize = New System.Drawing.Size(8, 8)
        Me.btnSpeedIncrDeriv.Location = New System.Drawing.Point(711, 21)
        Me.btnSpeedIncrDeriv.Name = "btnSpeedIncrDeriv"
        Me.btnSpeedIncrDeriv.Size = New System.Drawing.Size(20, 20)
        Me.btnSpeedIncrDeriv.TabIndex = 8
        Me.btnSpeedIncrDeriv.UseVisualStyleBackColor = False
        Me.btnSpeedIncrDeriv.Visible = False
        '
        'btnPauseDeriv
        '
        Me.btnPauseDeriv.ButtonType = MyControls.AudioButtonType.Pause
        Me.btnPauseDeriv.IconLocation = New System.Drawing.Point(5, 5)
        Me.btnPauseDeriv.IconSize = New System.Drawing.Size(8, 8)
        Me.btnPauseDeriv.Location = New System.Drawing.Point(694, 21)
        Me.btnPauseDeriv.Name = "btnPauseDeriv"
        Me.btnPauseDeriv.Size = New System.Drawing.Size(20, 20)
        Me.btnPauseDeriv.TabIndex = 7
        Me.btnPauseDeriv.UseVisualStyleBackColor = False
        '
        'btnPlayDeriv
        '
        Me.btnPlayDeriv.ButtonType = MyControls.AudioButtonType.PlayOff
        Me.btnPlayDeriv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayDeriv.IconLocation = New System.Drawing.Point(5, 5)
        Me.btnPlayDeriv.IconSize = New System.Drawing.Size(8, 8)
        Me.btnPlayDeriv.Location = New System.Drawing.Point(694, 21)
        Me.btnPlayDeriv.Name = "btnPlayDeriv"
        Me.btnPlayDeriv.Size = New System.Drawing.Size(20, 20)
        Me.btnPlayDeriv.TabIndex = 6
        Me.btnPlayDeriv.UseVisualStyleBackColor = False
        '
        'frmTicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(734, 46)
        Me.Controls.Add(Me.btnPauseDeriv)
        Me.Controls.Add(Me.btnPauseCash)
        Me.Controls.Add(Me.btnPlayDeriv)
        Me.Controls.Add(Me.btnPlayCash)
        Me.Controls.Add(Me.btnSpeedIncrDeriv)
        Me.Controls.Add(Me.btnSpeedIncrCash)
        Me.Controls.Add(Me.lblDerivTicker)
        Me.Controls.Add(Me.lblCashTicker)
        Me.Controls.Add(Me.lblHandle)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmTicker"
        Me.Text = "frmTicker"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHandle As System.Windows.Forms.Label
    Friend WithEvents lblCashTicker As System.Windows.Forms.Label
    Friend WithEvents lblDerivTicker As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPlayCash As MyControls.AudioButton
    Friend WithEvents btnPauseCash As MyControls.AudioButton
    Friend WithEvents btnSpeedIncrCash As MyControls.AudioButton
    Friend WithEvents btnSpeedIncrDeriv As MyControls.AudioButton
    Friend WithEvents btnPauseDeriv As MyControls.AudioButton
    Friend WithEvents btnPlayDeriv As MyControls.AudioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
