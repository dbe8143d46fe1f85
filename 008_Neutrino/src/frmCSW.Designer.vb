<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCSW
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCSW))
        Me.cfgCSW = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.mnuStratWatch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDel = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.cfgCSW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuStratWatch.SuspendLayout()
        Me.SuspendLayout()
        '
        'cfgCSW
        '
        Me.cfgCSW.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.cfgCSW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgCSW.Location = New System.Drawing.Point(0, 0)
        Me.cfgCSW.Name = "cfgCCW"
        Me.cfgCSW.Rows.Count = 3
        Me.cfgCSW.Rows.DefaultSize = 17
        Me.cfgCSW.Size = New System.Drawing.Size(949, 262)
        Me.cfgCSW.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgCCW.Styles"))
        Me.cfgCSW.TabIndex = 1
        Me.cfgCSW.Tag = "CalSpdWatch"
        '
        'mnuStratWatch
        '
        Me.mnuStratWatch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSave, Me.cmnuLoad, Me.cmnuAddRow, Me.mnuDel})
        Me.mnuStratWatch.Name = "mnuStratWatch"
        Me.mnuStratWatch.Size = New System.Drawing.Size(162, 92)
        '
        'cmnuSave
        '
        Me.cmnuSave.Name = "cmnuSave"
        Me.cmnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.cmnuSave.Size = New System.Drawing.Size(161, 22)
        Me.cmnuSave.Text = "&Save List"
        Me.cmnuSave.Visible = False
        '
        'cmnuLoad
        '
        Me.cmnuLoad.Name = "cmnuLoad"
        Me.cmnuLoad.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.cmnuLoad.Size = New System.Drawing.Size(161, 22)
        Me.cmnuLoad.Text = "&Load List"
        Me.cmnuLoad.Visible = False
        '
        'cmnuAddRow
        '
        Me.cmnuAddRow.Name = "cmnuAddRow"
        Me.cmnuAddRow.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.cmnuAddRow.Size = New System.Drawing.Size(161, 22)
        Me.cmnuAddRow.Text = "Add Row"
        '
        'mnuDel
        '
        Me.mnuDel.Name = "mnuDel"
        Me.mnuDel.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuDel.Size = New System.Drawing.Size(161, 22)
        Me.mnuDel.Text = "Delete"
        '
        'frmCSW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 262)
        Me.Controls.Add(Me.cfgCSW)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmCSW"
        Me.Text = "Calendar Spread Watch"
        CType(Me.cfgCSW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuStratWatch.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cfgCSW As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents mnuStratWatch As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAddRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDel As System.Windows.Forms.ToolStripMenuItem
End Class
