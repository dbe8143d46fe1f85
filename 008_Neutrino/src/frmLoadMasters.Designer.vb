<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoadMasters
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
        Me.lvwSegments = New System.Windows.Forms.ListView
        Me.colSegment = New System.Windows.Forms.ColumnHeader
        Me.colSize = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.lblDownload = New System.Windows.Forms.Label
        Me.pbDownload = New System.Windows.Forms.ProgressBar
        Me.lblProcess = New System.Windows.Forms.Label
        Me.pbProcess = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'lvwSegments
        '
        Me.lvwSegments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSegment, Me.colSize, Me.colStatus})
        Me.lvwSegments.FullRowSelect = True
        Me.lvwSegments.Location = New System.Drawing.Point(10, 10)
        Me.lvwSegments.Name = "lvwSegments"
        Me.lvwSegments.Size = New System.Drawing.Size(340, 140)
        Me.lvwSegments.TabIndex = 0
        Me.lvwSegments.View = System.Windows.Forms.View.Details
        '
        'colSegment
        '
        Me.colSegment.Name = "colSegment"
        Me.colSegment.Text = "Segment"
        Me.colSegment.Width = 110
        '
        'colSize
        '
        Me.colSize.Name = "colSize"
        Me.colSize.Text = "Size"
        Me.colSize.Width = 90
        '
        'colStatus
        '
        Me.colStatus.Name = "colStatus"
        Me.colStatus.Text = "Status"
        Me.colStatus.Width = 120
        '
        'lblDownload
        '
        Me.lblDownload.Location = New System.Drawing.Point(10, 158)
        Me.lblDownload.Name = "lblDownload"
        Me.lblDownload.Size = New System.Drawing.Size(340, 13)
        Me.lblDownload.TabIndex = 1
        Me.lblDownload.Text = "Download"
        '
        'pbDownload
        '
        Me.pbDownload.Location = New System.Drawing.Point(10, 174)
        Me.pbDownload.Name = "pbDownload"
        Me.pbDownload.Size = New System.Drawing.Size(340, 16)
        Me.pbDownload.TabIndex = 2
        '
        'lblProcess
        '
        Me.lblProcess.Location = New System.Drawing.Point(10, 194)
        Me.lblProcess.Name = "lblProcess"
        Me.lblProcess.Size = New System.Drawing.Size(340, 13)
        Me.lblProcess.TabIndex = 3
        Me.lblProcess.Text = "Processing"
        '
        'pbProcess
        '
        Me.pbProcess.Location = New System.Drawing.Point(10, 210)
        Me.pbProcess.Name = "pbProcess"
        Me.pbProcess.Size = New System.Drawing.Size(340, 16)
        Me.pbProcess.TabIndex = 4
        '
        'frmLoadMasters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 230)
        Me.Controls.Add(Me.pbProcess)
        Me.Controls.Add(Me.lblProcess)
        Me.Controls.Add(Me.pbDownload)
        Me.Controls.Add(Me.lblDownload)
        Me.Controls.Add(Me.lvwSegments)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoadMasters"
        Me.Text = "Loading Masters"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwSegments As System.Windows.Forms.ListView
    Friend WithEvents colSegment As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblDownload As System.Windows.Forms.Label
    Friend WithEvents pbDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProcess As System.Windows.Forms.Label
    Friend WithEvents pbProcess As System.Windows.Forms.ProgressBar
End Class
