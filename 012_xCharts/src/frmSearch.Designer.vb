<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Me.cfgResults = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgResults
        '
        Me.cfgResults.ColumnInfo = "3,1,0,0,0,85,Columns:0{Width:12;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:182;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:128;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.cfgResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgResults.Location = New System.Drawing.Point(0, 0)
        Me.cfgResults.Name = "cfgResults"
        Me.cfgResults.Rows.Count = 1
        Me.cfgResults.Rows.DefaultSize = 17
        Me.cfgResults.Size = New System.Drawing.Size(326, 157)
        Me.cfgResults.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgResults.Styles"))
        Me.cfgResults.TabIndex = 0
        '
        'frmSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(326, 157)
        Me.Controls.Add(Me.cfgResults)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSearchResults"
        Me.Text = "Search for "
        CType(Me.cfgResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cfgResults As C1.Win.C1FlexGrid.C1FlexGrid
End Class
