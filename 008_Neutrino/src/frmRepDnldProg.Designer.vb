<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRepDnldProg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.pgbTrdBook = New System.Windows.Forms.ProgressBar
        Me.pgbOrdBook = New System.Windows.Forms.ProgressBar
        Me.pgbBoD = New System.Windows.Forms.ProgressBar
        Me.lblBoD = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Order Book"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Trade Book"
        '
        'pgbTrdBook
        '
        Me.pgbTrdBook.Location = New System.Drawing.Point(90, 42)
        Me.pgbTrdBook.Name = "pgbTrdBook"
        Me.pgbTrdBook.Size = New System.Drawing.Size(400, 13)
        Me.pgbTrdBook.TabIndex = 1
        '
        'pgbOrdBook
        '
        Me.pgbOrdBook.Location = New System.Drawing.Point(90, 14)
        Me.pgbOrdBook.Name = "pgbOrdBook"
        Me.pgbOrdBook.Size = New System.Drawing.Size(400, 13)
        Me.pgbOrdBook.TabIndex = 1
        '
        'pgbBoD
        '
        Me.pgbBoD.Location = New System.Drawing.Point(90, 69)
        Me.pgbBoD.Name = "pgbBoD"
        Me.pgbBoD.Size = New System.Drawing.Size(400, 13)
        Me.pgbBoD.TabIndex = 3
        '
        'lblBoD
        '
        Me.lblBoD.AutoSize = True
        Me.lblBoD.Location = New System.Drawing.Point(12, 69)
        Me.lblBoD.Name = "lblBoD"
        Me.lblBoD.Size = New System.Drawing.Size(55, 13)
        Me.lblBoD.TabIndex = 2
        Me.lblBoD.Text = "BoD Posn"
        '
        'frmRepDnldProg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 97)
        Me.Controls.Add(Me.pgbBoD)
        Me.Controls.Add(Me.lblBoD)
        Me.Controls.Add(Me.pgbOrdBook)
        Me.Controls.Add(Me.pgbTrdBook)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmRepDnldProg"
        Me.Text = "Reports Download"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pgbTrdBook As System.Windows.Forms.ProgressBar
    Friend WithEvents pgbOrdBook As System.Windows.Forms.ProgressBar
    Friend WithEvents pgbBoD As System.Windows.Forms.ProgressBar
    Friend WithEvents lblBoD As System.Windows.Forms.Label
End Class
