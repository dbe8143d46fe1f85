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
        Me.cfgSegments = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblDownload = New System.Windows.Forms.Label
        Me.pbDownload = New System.Windows.Forms.ProgressBar
        Me.lblProcess = New System.Windows.Forms.Label
        Me.pbProcess = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'cfgSegments
        '
        Me.cfgSegments.AllowEditing = False
        Me.cfgSegments.Cols.Count = 3
        Me.cfgSegments.Cols.Fixed = 0
        Me.cfgSegments.Rows.Count = 1
        Me.cfgSegments.Rows.Fixed = 1
        Me.cfgSegments.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgSegments.Location = New System.Drawing.Point(10, 10)
        Me.cfgSegments.Name = "cfgSegments"
        Me.cfgSegments.Size = New System.Drawing.Size(340, 140)
        Me.cfgSegments.TabIndex = 0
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
        Me.Controls.Add(Me.cfgSegments)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoadMasters"
        Me.Text = "Loading Masters"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cfgSegments As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblDownload As System.Windows.Forms.Label
    Friend WithEvents pbDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProcess As System.Windows.Forms.Label
    Friend WithEvents pbProcess As System.Windows.Forms.ProgressBar
End Class
