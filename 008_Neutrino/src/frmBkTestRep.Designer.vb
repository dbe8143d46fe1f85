<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBkTestRep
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
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.prgDownload = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lstStudies = New System.Windows.Forms.ListBox
        Me.cfgBars = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(600, 48)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'prgDownload
        '
        Me.prgDownload.Location = New System.Drawing.Point(4, 4)
        Me.prgDownload.Size = New System.Drawing.Size(300, 18)
        Me.prgDownload.Name = "prgDownload"
        Me.prgDownload.TabIndex = 1
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(4, 26)
        Me.lblStatus.Size = New System.Drawing.Size(590, 16)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.TabIndex = 2
        '
        'lstStudies
        '
        Me.lstStudies.Dock = System.Windows.Forms.DockStyle.Right
        Me.lstStudies.Size = New System.Drawing.Size(160, 250)
        Me.lstStudies.Name = "lstStudies"
        Me.lstStudies.TabIndex = 3
        '
        'cfgBars
        '
        Me.cfgBars.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgBars.ColumnInfo = "8,1,0,0,0,85,Columns:"
        Me.cfgBars.Rows.Count = 1
        Me.cfgBars.Rows.DefaultSize = 17
        Me.cfgBars.AllowEditing = False
        Me.cfgBars.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgBars.Name = "cfgBars"
        Me.cfgBars.TabIndex = 4
        Me.pnlTop.Controls.Add(Me.prgDownload)
        Me.pnlTop.Controls.Add(Me.lblStatus)
        '
        'frmBkTestRep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 320)
        Me.Controls.Add(Me.cfgBars)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lstStudies)
        Me.Name = "frmBkTestRep"
        Me.Text = "Back Test"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents prgDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lstStudies As System.Windows.Forms.ListBox
    Friend WithEvents cfgBars As C1.Win.C1FlexGrid.C1FlexGrid
End Class
