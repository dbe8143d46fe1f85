Imports DevExpress.XtraGrid
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBadOrders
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
        Me.grdBadOrds = New DevExpress.XtraGrid.GridControl()
        Me.gdvBadOrds = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.grdBadOrds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdvBadOrds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdBadOrds
        '
        Me.grdBadOrds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdBadOrds.Location = New System.Drawing.Point(0, 0)
        Me.grdBadOrds.MainView = Me.gdvBadOrds
        Me.grdBadOrds.Name = "grdBadOrds"
        Me.grdBadOrds.Size = New System.Drawing.Size(795, 262)
        Me.grdBadOrds.TabIndex = 0
        Me.grdBadOrds.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gdvBadOrds})
        '
        'gdvBadOrds
        '
        Me.gdvBadOrds.GridControl = Me.grdBadOrds
        Me.gdvBadOrds.Name = "gdvBadOrds"
        '
        'frmBadOrders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(795, 262)
        Me.Controls.Add(Me.grdBadOrds)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmBadOrders"
        Me.Text = "Bad Orders"
        CType(Me.grdBadOrds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdvBadOrds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdBadOrds As DevExpress.XtraGrid.GridControl
    Friend WithEvents gdvBadOrds As DevExpress.XtraGrid.Views.Grid.GridView
End Class
