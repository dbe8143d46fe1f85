<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHelp))
        Me.cfgHotKeys = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgHotKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgHotKeys
        '
        Me.cfgHotKeys.ColumnInfo = "10,0,0,0,0,90,Columns:"
        Me.cfgHotKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgHotKeys.ExtendLastCol = True
        Me.cfgHotKeys.Location = New System.Drawing.Point(0, 0)
        Me.cfgHotKeys.Name = "cfgHotKeys"
        Me.cfgHotKeys.Rows.Count = 1
        Me.cfgHotKeys.Rows.DefaultSize = 18
        Me.cfgHotKeys.Size = New System.Drawing.Size(627, 321)
        Me.cfgHotKeys.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgHotKeys.Styles"))
        Me.cfgHotKeys.TabIndex = 2
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(627, 321)
        Me.Controls.Add(Me.cfgHotKeys)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmHelp"
        Me.Text = "HELP"
        CType(Me.cfgHotKeys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cfgHotKeys As C1.Win.C1FlexGrid.C1FlexGrid
End Class
