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
        Me.lvwBars = New System.Windows.Forms.ListView
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.colOpen = New System.Windows.Forms.ColumnHeader
        Me.colHigh = New System.Windows.Forms.ColumnHeader
        Me.colLow = New System.Windows.Forms.ColumnHeader
        Me.colClose = New System.Windows.Forms.ColumnHeader
        Me.colVol = New System.Windows.Forms.ColumnHeader
        Me.colChg = New System.Windows.Forms.ColumnHeader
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
        'lvwBars
        '
        Me.lvwBars.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colOpen, Me.colHigh, Me.colLow, Me.colClose, Me.colVol, Me.colChg})
        Me.lvwBars.FullRowSelect = True
        Me.lvwBars.GridLines = True
        Me.lvwBars.HideSelection = False
        Me.lvwBars.MultiSelect = False
        Me.lvwBars.View = System.Windows.Forms.View.Details
        Me.lvwBars.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwBars.Name = "lvwBars"
        Me.lvwBars.TabIndex = 4
        '
        'colTime
        '
        Me.colTime.Text = "Time"
        Me.colTime.Width = 110
        '
        'colOpen
        '
        Me.colOpen.Text = "Open"
        Me.colOpen.Width = 65
        '
        'colHigh
        '
        Me.colHigh.Text = "High"
        Me.colHigh.Width = 65
        '
        'colLow
        '
        Me.colLow.Text = "Low"
        Me.colLow.Width = 65
        '
        'colClose
        '
        Me.colClose.Text = "Close"
        Me.colClose.Width = 65
        '
        'colVol
        '
        Me.colVol.Text = "Volume"
        Me.colVol.Width = 70
        '
        'colChg
        '
        Me.colChg.Text = "Change"
        Me.colChg.Width = 60
        Me.pnlTop.Controls.Add(Me.prgDownload)
        Me.pnlTop.Controls.Add(Me.lblStatus)
        '
        'frmBkTestRep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 320)
        Me.Controls.Add(Me.lvwBars)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lstStudies)
        Me.KeyPreview = True
        Me.Name = "frmBkTestRep"
        Me.Text = "Back Test"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents prgDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lstStudies As System.Windows.Forms.ListBox
    Friend WithEvents lvwBars As System.Windows.Forms.ListView
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOpen As System.Windows.Forms.ColumnHeader
    Friend WithEvents colHigh As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLow As System.Windows.Forms.ColumnHeader
    Friend WithEvents colClose As System.Windows.Forms.ColumnHeader
    Friend WithEvents colVol As System.Windows.Forms.ColumnHeader
    Friend WithEvents colChg As System.Windows.Forms.ColumnHeader
End Class
