<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTickListing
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTickListing))
    Me.cfgTickList = New C1.Win.C1FlexGrid.C1FlexGrid
    CType(Me.cfgTickList, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cfgTickList
    '
    Me.cfgTickList.AllowEditing = False
    Me.cfgTickList.ColumnInfo = resources.GetString("cfgTickList.ColumnInfo")
    Me.cfgTickList.Dock = System.Windows.Forms.DockStyle.Fill
    Me.cfgTickList.ForeColor = System.Drawing.Color.White
    Me.cfgTickList.Location = New System.Drawing.Point(0, 0)
    Me.cfgTickList.Name = "cfgTickList"
    Me.cfgTickList.Rows.Count = 1
    Me.cfgTickList.Rows.DefaultSize = 18
    Me.cfgTickList.Size = New System.Drawing.Size(486, 503)
    Me.cfgTickList.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgTickList.Styles"))
    Me.cfgTickList.TabIndex = 2
    '
    'frmTickListing
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(486, 503)
    Me.Controls.Add(Me.cfgTickList)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
    Me.Name = "frmTickListing"
    Me.Text = "Tick List"
    CType(Me.cfgTickList, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents cfgTickList As C1.Win.C1FlexGrid.C1FlexGrid
End Class
