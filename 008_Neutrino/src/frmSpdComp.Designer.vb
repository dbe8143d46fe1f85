<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSpdComp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpdComp))
        Me.cfgSpdComp = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgSpdComp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgSpdComp
        '
        Me.cfgSpdComp.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.cfgSpdComp.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.cfgSpdComp.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgSpdComp.AutoResize = False
        Me.cfgSpdComp.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.cfgSpdComp.ColumnInfo = "10,0,0,0,0,90,Columns:"
        Me.cfgSpdComp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgSpdComp.EditOptions = CType(((C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick) _
                    Or C1.Win.C1FlexGrid.EditFlags.MultiCheck), C1.Win.C1FlexGrid.EditFlags)
        Me.cfgSpdComp.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.cfgSpdComp.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cfgSpdComp.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.cfgSpdComp.Location = New System.Drawing.Point(0, 0)
        Me.cfgSpdComp.Name = "cfgSpdComp"
        Me.cfgSpdComp.Rows.Count = 5
        Me.cfgSpdComp.Rows.DefaultSize = 18
        Me.cfgSpdComp.Rows.MaxSize = 16
        Me.cfgSpdComp.Rows.MinSize = 16
        Me.cfgSpdComp.Size = New System.Drawing.Size(284, 262)
        Me.cfgSpdComp.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgSpdComp.Styles"))
        Me.cfgSpdComp.TabIndex = 5
        Me.cfgSpdComp.Tag = "Indices"
        '
        'frmSpdComp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.cfgSpdComp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmSpdComp"
        Me.Text = "Spread Comparison"
        CType(Me.cfgSpdComp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cfgSpdComp As C1.Win.C1FlexGrid.C1FlexGrid

End Class
