<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFNOSelect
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
        Me.cmbSegment = New System.Windows.Forms.ComboBox
        Me.cmbUnderlying = New System.Windows.Forms.ComboBox
        Me.cmbExpiry = New System.Windows.Forms.ComboBox
        Me.cfgContracts = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblCount = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        CType(Me.cfgContracts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbSegment
        '
        Me.cmbSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSegment.Location = New System.Drawing.Point(8, 8)
        Me.cmbSegment.Name = "cmbSegment"
        Me.cmbSegment.Size = New System.Drawing.Size(90, 21)
        Me.cmbSegment.TabIndex = 0
        '
        'cmbUnderlying
        '
        Me.cmbUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbUnderlying.Location = New System.Drawing.Point(104, 8)
        Me.cmbUnderlying.Name = "cmbUnderlying"
        Me.cmbUnderlying.Size = New System.Drawing.Size(150, 21)
        Me.cmbUnderlying.TabIndex = 1
        '
        'cmbExpiry
        '
        Me.cmbExpiry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExpiry.Location = New System.Drawing.Point(260, 8)
        Me.cmbExpiry.Name = "cmbExpiry"
        Me.cmbExpiry.Size = New System.Drawing.Size(152, 21)
        Me.cmbExpiry.TabIndex = 2
        '
        'cfgContracts
        '
        Me.cfgContracts.AllowEditing = False
        Me.cfgContracts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cfgContracts.Cols.Count = 3
        Me.cfgContracts.Cols.Fixed = 0
        Me.cfgContracts.Location = New System.Drawing.Point(8, 36)
        Me.cfgContracts.Name = "cfgContracts"
        Me.cfgContracts.Rows.Count = 1
        Me.cfgContracts.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.cfgContracts.Size = New System.Drawing.Size(404, 288)
        Me.cfgContracts.TabIndex = 3
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCount.Location = New System.Drawing.Point(8, 334)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(200, 13)
        Me.lblCount.TabIndex = 4
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(254, 330)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(76, 23)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "&Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(336, 330)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(76, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmFNOSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 360)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.cfgContracts)
        Me.Controls.Add(Me.cmbExpiry)
        Me.Controls.Add(Me.cmbUnderlying)
        Me.Controls.Add(Me.cmbSegment)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmFNOSelect"
        Me.Text = "Add F&O Scrip"
        CType(Me.cfgContracts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSegment As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUnderlying As System.Windows.Forms.ComboBox
    Friend WithEvents cmbExpiry As System.Windows.Forms.ComboBox
    Friend WithEvents cfgContracts As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
