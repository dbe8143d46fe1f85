<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndView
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
        Me.colPct = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lvwIndices
        '
        Me.lvwIndices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colValue, Me.colPct})
        Me.lvwIndices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwIndices.BackColor = System.Drawing.Color.Black
        Me.lvwIndices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwIndices.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lvwIndices.ForeColor = System.Drawing.Color.White
        Me.lvwIndices.FullRowSelect = True
        Me.lvwIndices.HideSelection = False
        Me.lvwIndices.Location = New System.Drawing.Point(0, 0)
        Me.lvwIndices.Name = "lvwIndices"
        Me.lvwIndices.Size = New System.Drawing.Size(300, 240)
        Me.lvwIndices.TabIndex = 0
        Me.lvwIndices.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Name = "colName"
        Me.colName.Text = "Index"
        Me.colName.Width = 130
        '
        'colValue
        '
        Me.colValue.Name = "colValue"
        Me.colValue.Text = "Value"
        Me.colValue.Width = 80
        '
        'colPct
        '
        Me.colPct.Name = "colPct"
        Me.colPct.Text = "% Chg"
        Me.colPct.Width = 70
        '
        'frmIndView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 240)
        Me.Controls.Add(Me.lvwIndices)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmIndView"
        Me.Text = "Indices View"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwIndices As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPct As System.Windows.Forms.ColumnHeader
End Class
