<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerDet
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
        Me.lvwVer = New System.Windows.Forms.ListView
        Me.colItem = New System.Windows.Forms.ColumnHeader
        Me.colValue = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lvwVer
        '
        Me.lvwVer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colItem, Me.colValue})
        Me.lvwVer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwVer.FullRowSelect = True
        Me.lvwVer.Location = New System.Drawing.Point(0, 0)
        Me.lvwVer.Name = "lvwVer"
        Me.lvwVer.Size = New System.Drawing.Size(420, 260)
        Me.lvwVer.TabIndex = 0
        Me.lvwVer.View = System.Windows.Forms.View.Details
        '
        'colItem
        '
        Me.colItem.Name = "colItem"
        Me.colItem.Text = "Item"
        Me.colItem.Width = 170
        '
        'colValue
        '
        Me.colValue.Name = "colValue"
        Me.colValue.Text = "Value"
        Me.colValue.Width = 220
        '
        'frmVerDet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 260)
        Me.Controls.Add(Me.lvwVer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVerDet"
        Me.Text = "Version Details"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwVer As System.Windows.Forms.ListView
    Friend WithEvents colItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
End Class
