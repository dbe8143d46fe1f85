<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTickList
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
        Me.lvwTicks = New System.Windows.Forms.ListView
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.colRate = New System.Windows.Forms.ColumnHeader
        Me.colQty = New System.Windows.Forms.ColumnHeader
        Me.colTotQty = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lvwTicks
        '
        Me.lvwTicks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colRate, Me.colQty, Me.colTotQty})
        Me.lvwTicks.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lvwTicks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwTicks.FullRowSelect = True
        Me.lvwTicks.HideSelection = False
        Me.lvwTicks.Location = New System.Drawing.Point(0, 0)
        Me.lvwTicks.Name = "lvwTicks"
        Me.lvwTicks.Size = New System.Drawing.Size(360, 380)
        Me.lvwTicks.TabIndex = 0
        Me.lvwTicks.View = System.Windows.Forms.View.Details
        '
        'colTime
        '
        Me.colTime.Name = "colTime"
        Me.colTime.Text = "Time"
        Me.colTime.Width = 80
        '
        'colRate
        '
        Me.colRate.Name = "colRate"
        Me.colRate.Text = "Rate"
        Me.colRate.Width = 80
        '
        'colQty
        '
        Me.colQty.Name = "colQty"
        Me.colQty.Text = "Qty"
        Me.colQty.Width = 80
        '
        'colTotQty
        '
        Me.colTotQty.Name = "colTotQty"
        Me.colTotQty.Text = "Total Qty"
        Me.colTotQty.Width = 90
        '
        'frmTickList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 380)
        Me.Controls.Add(Me.lvwTicks)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmTickList"
        Me.Text = "Tick List"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwTicks As System.Windows.Forms.ListView
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTotQty As System.Windows.Forms.ColumnHeader
End Class
