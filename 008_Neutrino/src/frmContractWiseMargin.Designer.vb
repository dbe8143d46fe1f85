<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContractWiseMargin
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
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblSymbol = New System.Windows.Forms.Label
        Me.txtSymbol = New System.Windows.Forms.TextBox
        Me.cmbInstType = New System.Windows.Forms.ComboBox
        Me.dtpExpiry = New System.Windows.Forms.DateTimePicker
        Me.cmbSegment = New System.Windows.Forms.ComboBox
        Me.btnGet = New System.Windows.Forms.Button
        Me.cfgMargin = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(700, 30)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(6, 8)
        Me.lblSymbol.Text = "Symbol"
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.TabIndex = 1
        '
        'txtSymbol
        '
        Me.txtSymbol.Location = New System.Drawing.Point(52, 4)
        Me.txtSymbol.Size = New System.Drawing.Size(90, 20)
        Me.txtSymbol.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSymbol.Name = "txtSymbol"
        Me.txtSymbol.TabIndex = 2
        '
        'cmbInstType
        '
        Me.cmbInstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInstType.Location = New System.Drawing.Point(148, 4)
        Me.cmbInstType.Size = New System.Drawing.Size(90, 21)
        Me.cmbInstType.Name = "cmbInstType"
        Me.cmbInstType.TabIndex = 3
        '
        'dtpExpiry
        '
        Me.dtpExpiry.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpExpiry.Location = New System.Drawing.Point(244, 4)
        Me.dtpExpiry.Size = New System.Drawing.Size(100, 20)
        Me.dtpExpiry.Name = "dtpExpiry"
        Me.dtpExpiry.TabIndex = 4
        '
        'cmbSegment
        '
        Me.cmbSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSegment.Location = New System.Drawing.Point(350, 4)
        Me.cmbSegment.Size = New System.Drawing.Size(90, 21)
        Me.cmbSegment.Name = "cmbSegment"
        Me.cmbSegment.TabIndex = 5
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(446, 3)
        Me.btnGet.Size = New System.Drawing.Size(70, 24)
        Me.btnGet.Text = "Get"
        Me.btnGet.UseVisualStyleBackColor = True
        Me.btnGet.Name = "btnGet"
        Me.btnGet.TabIndex = 6
        '
        'cfgMargin
        '
        Me.cfgMargin.AllowEditing = False
        Me.cfgMargin.ColumnInfo = "8,0,0,0,0,90,Columns:"
        Me.cfgMargin.Rows.Count = 1
        Me.cfgMargin.Rows.DefaultSize = 18
        Me.cfgMargin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgMargin.Name = "cfgMargin"
        Me.cfgMargin.TabIndex = 7
        Me.pnlTop.Controls.Add(Me.lblSymbol)
        Me.pnlTop.Controls.Add(Me.txtSymbol)
        Me.pnlTop.Controls.Add(Me.cmbInstType)
        Me.pnlTop.Controls.Add(Me.dtpExpiry)
        Me.pnlTop.Controls.Add(Me.cmbSegment)
        Me.pnlTop.Controls.Add(Me.btnGet)
        '
        'frmContractWiseMargin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 320)
        Me.Controls.Add(Me.cfgMargin)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmContractWiseMargin"
        Me.Text = "SPAN / Exposure Margin"
        CType(Me.cfgMargin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents txtSymbol As System.Windows.Forms.TextBox
    Friend WithEvents cmbInstType As System.Windows.Forms.ComboBox
    Friend WithEvents dtpExpiry As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbSegment As System.Windows.Forms.ComboBox
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents cfgMargin As C1.Win.C1FlexGrid.C1FlexGrid
End Class
