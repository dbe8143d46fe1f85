<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScripSelectionToolBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.barAddScrip = New BarDescendant
        Me.bmgrSSTB = New MyBarManager
        Me.BarDescendant1 = New BarDescendant
        Me.beiSegment = New DevExpress.XtraBars.BarEditItem
        Me.ricmbSegment = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.beiNSEScrips = New DevExpress.XtraBars.BarEditItem
        Me.ricmbNSEScrips = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.beiBSEScrips = New DevExpress.XtraBars.BarEditItem
        Me.ricmbBSEScrips = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.beiSeries = New DevExpress.XtraBars.BarEditItem
        Me.ricmbSeries = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.beiNMInstType = New DevExpress.XtraBars.BarEditItem
        Me.ricmbNMInstType = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.beiUnderlying = New DevExpress.XtraBars.BarEditItem
        Me.ricmbUnderlying = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.beiInstType = New DevExpress.XtraBars.BarEditItem
        Me.ricmbInstType = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.beiExpiry = New DevExpress.XtraBars.BarEditItem
        Me.ricmbExpiry = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.beiStrikePrice = New DevExpress.XtraBars.BarEditItem
        Me.ricmbStrikePrice = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        CType(Me.bmgrSSTB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbSegment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbNSEScrips, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbBSEScrips, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbSeries, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbNMInstType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbUnderlying, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbInstType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbExpiry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ricmbStrikePrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'barAddScrip
        '
        Me.barAddScrip.BarName = "AddScrip"
        Me.barAddScrip.DockCol = 0
        Me.barAddScrip.DockRow = 0
        Me.barAddScrip.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barAddScrip.OptionsBar.AllowQuickCustomization = False
        Me.barAddScrip.OptionsBar.DrawDragBorder = False
        Me.barAddScrip.Text = "Add Scrip"
        '
        'bmgrSSTB
        '
        Me.bmgrSSTB.AllowCustomization = False
        Me.bmgrSSTB.AllowMoveBarOnToolbar = False
        Me.bmgrSSTB.AllowQuickCustomization = False
        Me.bmgrSSTB.AllowShowToolbarsPopup = False
        Me.bmgrSSTB.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.BarDescendant1})
        Me.bmgrSSTB.DockControls.Add(Me.BarDockControl1)
        Me.bmgrSSTB.DockControls.Add(Me.BarDockControl2)
        Me.bmgrSSTB.DockControls.Add(Me.BarDockControl3)
        Me.bmgrSSTB.DockControls.Add(Me.BarDockControl4)
        Me.bmgrSSTB.Form = Me
        Me.bmgrSSTB.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.beiSegment, Me.beiNSEScrips, Me.beiBSEScrips, Me.beiSeries, Me.beiUnderlying, Me.beiExpiry, Me.beiInstType, Me.beiStrikePrice, Me.beiNMInstType})
        Me.bmgrSSTB.MaxItemId = 10
        Me.bmgrSSTB.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.ricmbSegment, Me.ricmbNSEScrips, Me.ricmbBSEScrips, Me.ricmbSeries, Me.ricmbUnderlying, Me.ricmbExpiry, Me.ricmbInstType, Me.ricmbStrikePrice, Me.ricmbNMInstType})
        '
        'BarDescendant1
        '
        Me.BarDescendant1.BarName = "AddScrip"
        Me.BarDescendant1.DockCol = 0
        Me.BarDescendant1.DockRow = 0
        Me.BarDescendant1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.BarDescendant1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.beiSegment), New DevExpress.XtraBars.LinkPersistInfo(Me.beiNSEScrips), New DevExpress.XtraBars.LinkPersistInfo(Me.beiBSEScrips), New DevExpress.XtraBars.LinkPersistInfo(Me.beiSeries), New DevExpress.XtraBars.LinkPersistInfo(Me.beiNMInstType), New DevExpress.XtraBars.LinkPersistInfo(Me.beiUnderlying), New DevExpress.XtraBars.LinkPersistInfo(Me.beiInstType), New DevExpress.XtraBars.LinkPersistInfo(Me.beiExpiry), New DevExpress.XtraBars.LinkPersistInfo(Me.beiStrikePrice)})
        Me.BarDescendant1.OptionsBar.AllowQuickCustomization = False
        Me.BarDescendant1.OptionsBar.DrawDragBorder = False
        Me.BarDescendant1.Text = "Add Scrip"
        '
        'beiSegment
        '
        Me.beiSegment.Caption = "Segment"
        Me.beiSegment.Edit = Me.ricmbSegment
        Me.beiSegment.Id = 0
        Me.beiSegment.Name = "beiSegment"
        Me.beiSegment.Width = 100
        '
        'ricmbSegment
        '
        Me.ricmbSegment.AutoHeight = False
        Me.ricmbSegment.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbSegment.Name = "ricmbSegment"
        '
        'beiNSEScrips
        '
        Me.beiNSEScrips.Caption = "NSE Scrips"
        Me.beiNSEScrips.Edit = Me.ricmbNSEScrips
        Me.beiNSEScrips.Id = 2
        Me.beiNSEScrips.Name = "beiNSEScrips"
        Me.beiNSEScrips.Width = 100
        '
        'ricmbNSEScrips
        '
        Me.ricmbNSEScrips.AutoHeight = False
        Me.ricmbNSEScrips.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbNSEScrips.Name = "ricmbNSEScrips"
        '
        'beiBSEScrips
        '
        Me.beiBSEScrips.Caption = "BSE Scrips"
        Me.beiBSEScrips.Edit = Me.ricmbBSEScrips
        Me.beiBSEScrips.Id = 3
        Me.beiBSEScrips.Name = "beiBSEScrips"
        Me.beiBSEScrips.Width = 100
        '
        'ricmbBSEScrips
        '
        Me.ricmbBSEScrips.AutoHeight = False
        Me.ricmbBSEScrips.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbBSEScrips.Name = "ricmbBSEScrips"
        Me.ricmbBSEScrips.ValidateOnEnterKey = True
        '
        'beiSeries
        '
        Me.beiSeries.Caption = "Series"
        Me.beiSeries.Edit = Me.ricmbSeries
        Me.beiSeries.Id = 4
        Me.beiSeries.Name = "beiSeries"
        Me.beiSeries.Width = 40
        '
        'ricmbSeries
        '
        Me.ricmbSeries.AutoHeight = False
        Me.ricmbSeries.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbSeries.Name = "ricmbSeries"
        '
        'beiNMInstType
        '
        Me.beiNMInstType.Caption = "Inst Type"
        Me.beiNMInstType.Edit = Me.ricmbNMInstType
        Me.beiNMInstType.Id = 9
        Me.beiNMInstType.Name = "beiNMInstType"
        Me.beiNMInstType.Width = 84
        '
        'ricmbNMInstType
        '
        Me.ricmbNMInstType.AutoHeight = False
        Me.ricmbNMInstType.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbNMInstType.Name = "ricmbNMInstType"
        '
        'beiUnderlying
        '
        Me.beiUnderlying.Caption = "Underlying"
        Me.beiUnderlying.Edit = Me.ricmbUnderlying
        Me.beiUnderlying.Id = 5
        Me.beiUnderlying.Name = "beiUnderlying"
        Me.beiUnderlying.Width = 120
        '
        'ricmbUnderlying
        '
        Me.ricmbUnderlying.AutoHeight = False
        Me.ricmbUnderlying.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbUnderlying.Name = "ricmbUnderlying"
        Me.ricmbUnderlying.ValidateOnEnterKey = True
        '
        'beiInstType
        '
        Me.beiInstType.Caption = "Inst Type"
        Me.beiInstType.Edit = Me.ricmbInstType
        Me.beiInstType.Id = 7
        Me.beiInstType.Name = "beiInstType"
        Me.beiInstType.Width = 64
        '
        'ricmbInstType
        '
        Me.ricmbInstType.AutoHeight = False
        Me.ricmbInstType.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbInstType.Name = "ricmbInstType"
        '
        'beiExpiry
        '
        Me.beiExpiry.Caption = "Expiry"
        Me.beiExpiry.Edit = Me.ricmbExpiry
        Me.beiExpiry.Id = 6
        Me.beiExpiry.Name = "beiExpiry"
        Me.beiExpiry.Width = 68
        '
        'ricmbExpiry
        '
        Me.ricmbExpiry.AutoHeight = False
        Me.ricmbExpiry.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbExpiry.Name = "ricmbExpiry"
        Me.ricmbExpiry.ValidateOnEnterKey = True
        '
        'beiStrikePrice
        '
        Me.beiStrikePrice.Caption = "Strike Price"
        Me.beiStrikePrice.Edit = Me.ricmbStrikePrice
        Me.beiStrikePrice.Id = 8
        Me.beiStrikePrice.Name = "beiStrikePrice"
        Me.beiStrikePrice.Width = 72
        '
        'ricmbStrikePrice
        '
        Me.ricmbStrikePrice.AutoHeight = False
        Me.ricmbStrikePrice.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ricmbStrikePrice.Name = "ricmbStrikePrice"
        '
        'BarDockControl1
        '
        Me.BarDockControl1.CausesValidation = False
        Me.BarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarDockControl1.Location = New System.Drawing.Point(0, 0)
        Me.BarDockControl1.Size = New System.Drawing.Size(1030, 29)
        '
        'BarDockControl2
        '
        Me.BarDockControl2.CausesValidation = False
        Me.BarDockControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BarDockControl2.Location = New System.Drawing.Point(0, 29)
        Me.BarDockControl2.Size = New System.Drawing.Size(1030, 0)
        '
        'BarDockControl3
        '
        Me.BarDockControl3.CausesValidation = False
        Me.BarDockControl3.Dock = System.Windows.Forms.DockStyle.Left
        Me.BarDockControl3.Location = New System.Drawing.Point(0, 29)
        Me.BarDockControl3.Size = New System.Drawing.Size(0, 0)
        '
        'BarDockControl4
        '
        Me.BarDockControl4.CausesValidation = False
        Me.BarDockControl4.Dock = System.Windows.Forms.DockStyle.Right
        Me.BarDockControl4.Location = New System.Drawing.Point(1030, 29)
        Me.BarDockControl4.Size = New System.Drawing.Size(0, 0)
        '
        'ScripSelectionToolBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Name = "ScripSelectionToolBar"
        Me.Size = New System.Drawing.Size(1030, 29)
        CType(Me.bmgrSSTB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbSegment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbNSEScrips, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbBSEScrips, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbSeries, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbNMInstType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbUnderlying, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbInstType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbExpiry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ricmbStrikePrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents barAddScrip As Neutrino.BarDescendant
    Friend WithEvents bmgrSSTB As Neutrino.MyBarManager
    Friend WithEvents BarDescendant1 As Neutrino.BarDescendant
    Friend WithEvents beiSegment As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbSegment As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents beiNSEScrips As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbNSEScrips As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents beiBSEScrips As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbBSEScrips As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents beiSeries As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbSeries As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents beiNMInstType As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbNMInstType As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents beiUnderlying As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbUnderlying As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents beiInstType As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbInstType As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents beiExpiry As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbExpiry As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents beiStrikePrice As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ricmbStrikePrice As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl

End Class
