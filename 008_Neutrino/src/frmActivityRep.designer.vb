<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivityRep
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
        Me.grdActvRep = New DevExpress.XtraGrid.GridControl
        Me.gdvActvRep = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblClient = New System.Windows.Forms.Label
        Me.cmbClientCode = New System.Windows.Forms.ComboBox
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.btnRefresh = New System.Windows.Forms.Button
        CType(Me.grdActvRep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdvActvRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdActvRep
        '
        Me.grdActvRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdActvRep.Location = New System.Drawing.Point(0, 0)
        Me.grdActvRep.MainView = Me.gdvActvRep
        Me.grdActvRep.Name = "grdActvRep"
        Me.grdActvRep.Size = New System.Drawing.Size(445, 358)
        Me.grdActvRep.TabIndex = 0
        Me.grdActvRep.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gdvActvRep})
        '
        'gdvActvRep
        '
        Me.gdvActvRep.GridControl = Me.grdActvRep
        Me.gdvActvRep.Name = "gdvActvRep"
        Me.gdvActvRep.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gdvActvRep.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gdvActvRep.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[True]
        Me.gdvActvRep.OptionsBehavior.Editable = False
        Me.gdvActvRep.OptionsBehavior.ReadOnly = True
        Me.gdvActvRep.OptionsCustomization.AllowColumnMoving = False
        Me.gdvActvRep.OptionsCustomization.AllowGroup = False
        Me.gdvActvRep.OptionsCustomization.AllowQuickHideColumns = False
        Me.gdvActvRep.OptionsCustomization.AllowRowSizing = True
        Me.gdvActvRep.OptionsLayout.Columns.AddNewColumns = False
        Me.gdvActvRep.OptionsLayout.Columns.RemoveOldColumns = False
        Me.gdvActvRep.OptionsView.ShowAutoFilterRow = True
        Me.gdvActvRep.OptionsView.ShowGroupPanel = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblClient)
        Me.Panel1.Controls.Add(Me.cmbClientCode)
        Me.Panel1.Controls.Add(Me.lblClientCode)
        Me.Panel1.Controls.Add(Me.btnRefresh)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 358)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(445, 34)
        Me.Panel1.TabIndex = 1
        '
        'lblClient
        '
        Me.lblClient.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.Location = New System.Drawing.Point(151, 3)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(165, 28)
        Me.lblClient.TabIndex = 2
        Me.lblClient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbClientCode
        '
        Me.cmbClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbClientCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmbClientCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbClientCode.FormattingEnabled = True
        Me.cmbClientCode.Location = New System.Drawing.Point(61, 6)
        Me.cmbClientCode.Name = "cmbClientCode"
        Me.cmbClientCode.Size = New System.Drawing.Size(84, 21)
        Me.cmbClientCode.Sorted = True
        Me.cmbClientCode.TabIndex = 1
        '
        'lblClientCode
        '
        Me.lblClientCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.Location = New System.Drawing.Point(4, 11)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(58, 13)
        Me.lblClientCode.TabIndex = 0
        Me.lblClientCode.Text = "ClientCode"
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(369, 6)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'frmActivityRep
        '
        Me.AcceptButton = Me.btnRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 392)
        Me.Controls.Add(Me.grdActvRep)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmActivityRep"
        Me.Text = "Order Activity Report"
        CType(Me.grdActvRep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdvActvRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdActvRep As DevExpress.XtraGrid.GridControl
    Friend WithEvents gdvActvRep As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblClient As System.Windows.Forms.Label
    Friend WithEvents cmbClientCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
End Class
