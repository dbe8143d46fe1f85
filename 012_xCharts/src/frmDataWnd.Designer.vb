<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataWnd
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	Friend WithEvents cfgDataWnd As C1.Win.C1FlexGrid.C1FlexGrid
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataWnd))
        Me.cfgDataWnd = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.cfgDataWnd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgDataWnd
        '
        Me.cfgDataWnd.BackColor = System.Drawing.Color.Black
        Me.cfgDataWnd.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgDataWnd.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:80;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:62;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.cfgDataWnd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgDataWnd.ForeColor = System.Drawing.Color.Silver
        Me.cfgDataWnd.Location = New System.Drawing.Point(0, 0)
        Me.cfgDataWnd.Name = "cfgDataWnd"
        Me.cfgDataWnd.Rows.Count = 1
        Me.cfgDataWnd.Rows.DefaultSize = 18
        Me.cfgDataWnd.Rows.Fixed = 0
        Me.cfgDataWnd.Size = New System.Drawing.Size(164, 157)
        Me.cfgDataWnd.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgDataWnd.Styles"))
        Me.cfgDataWnd.TabIndex = 1
        '
        'frmDataWnd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(164, 157)
        Me.Controls.Add(Me.cfgDataWnd)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmDataWnd"
        Me.Text = "Data Window"
        CType(Me.cfgDataWnd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
