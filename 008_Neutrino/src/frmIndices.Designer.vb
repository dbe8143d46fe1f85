<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndices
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
        Me.lvwIndices = New System.Windows.Forms.ListView
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colValue = New System.Windows.Forms.ColumnHeader
        Me.colChg = New System.Windows.Forms.ColumnHeader
        Me.colPct = New System.Windows.Forms.ColumnHeader
        Me.colOpen = New System.Windows.Forms.ColumnHeader
        Me.colHigh = New System.Windows.Forms.ColumnHeader
        Me.colLow = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lvwIndices
        '
        Me.lvwIndices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colValue, Me.colChg, Me.colPct, Me.colOpen, Me.colHigh, Me.colLow})
        Me.lvwIndices.CheckBoxes = True
        Me.lvwIndices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwIndices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwIndices.FullRowSelect = True
        Me.lvwIndices.GridLines = True
        Me.lvwIndices.HideSelection = False
        Me.lvwIndices.Location = New System.Drawing.Point(0, 0)
        Me.lvwIndices.Name = "lvwIndices"
        Me.lvwIndices.Size = New System.Drawing.Size(560, 260)
        Me.lvwIndices.TabIndex = 0
        Me.lvwIndices.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Name = "colName"
        Me.colName.Text = "Index"
        Me.colName.Width = 140
        '
        'colValue
        '
        Me.colValue.Name = "colValue"
        Me.colValue.Text = "Value"
        Me.colValue.Width = 75
        '
        'colChg
        '
        Me.colChg.Name = "colChg"
        Me.colChg.Text = "Change"
        Me.colChg.Width = 65
        '
        'colPct
        '
        Me.colPct.Name = "colPct"
        Me.colPct.Text = "% Chg"
        Me.colPct.Width = 55
        '
        'colOpen
        '
        Me.colOpen.Name = "colOpen"
        Me.colOpen.Text = "Open"
        Me.colOpen.Width = 70
        '
        'colHigh
        '
        Me.colHigh.Name = "colHigh"
        Me.colHigh.Text = "High"
        Me.colHigh.Width = 70
        '
        'colLow
        '
        Me.colLow.Name = "colLow"
        Me.colLow.Text = "Low"
        Me.colLow.Width = 70
        '
        'frmIndices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 260)
        Me.Controls.Add(Me.lvwIndices)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmIndices"
        Me.Text = "Indices"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwIndices As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents colChg As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPct As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOpen As System.Windows.Forms.ColumnHeader
    Friend WithEvents colHigh As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLow As System.Windows.Forms.ColumnHeader
End Class
