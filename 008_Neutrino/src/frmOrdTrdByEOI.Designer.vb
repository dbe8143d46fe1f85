<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrdTrdByEOI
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
        Me.grdOrdTrd = New DevExpress.XtraGrid.GridControl
        Me.gdvOrdTrd = New DevExpress.XtraGrid.Views.Grid.GridView
        CType(Me.grdOrdTrd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdvOrdTrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdOrdTrd
        '
        Me.grdOrdTrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdOrdTrd.Location = New System.Drawing.Point(0, 0)
        Me.grdOrdTrd.MainView = Me.gdvOrdTrd
        Me.grdOrdTrd.Name = "grdOrdTrd"
        Me.grdOrdTrd.Size = New System.Drawing.Size(445, 392)
        Me.grdOrdTrd.TabIndex = 0
        Me.grdOrdTrd.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gdvOrdTrd})
        '
        'gdvOrdTrd
        '
        Me.gdvOrdTrd.GridControl = Me.grdOrdTrd
        Me.gdvOrdTrd.Name = "gdvOrdTrd"
        Me.gdvOrdTrd.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        Me.gdvOrdTrd.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        Me.gdvOrdTrd.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.False
        Me.gdvOrdTrd.OptionsBehavior.Editable = False
        Me.gdvOrdTrd.OptionsBehavior.ReadOnly = True
        Me.gdvOrdTrd.OptionsCustomization.AllowColumnMoving = False
        Me.gdvOrdTrd.OptionsCustomization.AllowGroup = False
        Me.gdvOrdTrd.OptionsCustomization.AllowQuickHideColumns = False
        Me.gdvOrdTrd.OptionsCustomization.AllowRowSizing = True
        Me.gdvOrdTrd.OptionsLayout.Columns.AddNewColumns = False
        Me.gdvOrdTrd.OptionsLayout.Columns.RemoveOldColumns = False
        Me.gdvOrdTrd.OptionsView.ShowAutoFilterRow = True
        Me.gdvOrdTrd.OptionsView.ShowGroupPanel = False
        '
        'frmOrdTrdByEOI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 392)
        Me.Controls.Add(Me.grdOrdTrd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmOrdTrdByEOI"
        Me.Text = "Orders & Trades "
        CType(Me.grdOrdTrd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdvOrdTrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdOrdTrd As DevExpress.XtraGrid.GridControl
    Friend WithEvents gdvOrdTrd As DevExpress.XtraGrid.Views.Grid.GridView
End Class
