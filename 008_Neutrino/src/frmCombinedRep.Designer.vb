<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCombinedRep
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
        Me.components = New System.ComponentModel.Container
        Me.grdCombRep = New DevExpress.XtraGrid.GridControl
        Me.gdvCombRep = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.cmnuCombRep = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.grdCombRep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdvCombRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuCombRep.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdCombRep
        '
        Me.grdCombRep.ContextMenuStrip = Me.cmnuCombRep
        Me.grdCombRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdCombRep.Location = New System.Drawing.Point(0, 0)
        Me.grdCombRep.MainView = Me.gdvCombRep
        Me.grdCombRep.Name = "grdCombRep"
        Me.grdCombRep.Size = New System.Drawing.Size(795, 262)
        Me.grdCombRep.TabIndex = 0
        Me.grdCombRep.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gdvCombRep})
        '
        'gdvCombRep
        '
        Me.gdvCombRep.GridControl = Me.grdCombRep
        Me.gdvCombRep.Name = "gdvCombRep"
        '
        'cmnuCombRep
        '
        Me.cmnuCombRep.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefresh})
        Me.cmnuCombRep.Name = "cmnuClients"
        Me.cmnuCombRep.Size = New System.Drawing.Size(133, 26)
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuRefresh.Size = New System.Drawing.Size(132, 22)
        Me.mnuRefresh.Text = "Refresh"
        '
        'frmCombinedRep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(795, 262)
        Me.Controls.Add(Me.grdCombRep)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmCombinedRep"
        Me.Text = "Combined Report"
        CType(Me.grdCombRep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdvCombRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuCombRep.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdCombRep As DevExpress.XtraGrid.GridControl
    Friend WithEvents gdvCombRep As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cmnuCombRep As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
End Class
