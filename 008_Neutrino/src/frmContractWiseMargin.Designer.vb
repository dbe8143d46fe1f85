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
        Me.lvwMargin = New System.Windows.Forms.ListView
        Me.colContract = New System.Windows.Forms.ColumnHeader
        Me.colSPANLong = New System.Windows.Forms.ColumnHeader
        Me.colExpLong = New System.Windows.Forms.ColumnHeader
        Me.colTotLong = New System.Windows.Forms.ColumnHeader
        Me.colSPANShort = New System.Windows.Forms.ColumnHeader
        Me.colExpShort = New System.Windows.Forms.ColumnHeader
        Me.colTotShort = New System.Windows.Forms.ColumnHeader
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
        'lvwMargin
        '
        Me.lvwMargin.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colContract, Me.colSPANLong, Me.colExpLong, Me.colTotLong, Me.colSPANShort, Me.colExpShort, Me.colTotShort})
        Me.lvwMargin.FullRowSelect = True
        Me.lvwMargin.GridLines = True
        Me.lvwMargin.HideSelection = False
        Me.lvwMargin.MultiSelect = False
        Me.lvwMargin.View = System.Windows.Forms.View.Details
        Me.lvwMargin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwMargin.Name = "lvwMargin"
        Me.lvwMargin.TabIndex = 7
        '
        'colContract
        '
        Me.colContract.Text = "Contract"
        Me.colContract.Width = 160
        '
        'colSPANLong
        '
        Me.colSPANLong.Text = "SPAN Long"
        Me.colSPANLong.Width = 85
        '
        'colExpLong
        '
        Me.colExpLong.Text = "Exposure Long"
        Me.colExpLong.Width = 85
        '
        'colTotLong
        '
        Me.colTotLong.Text = "Total Long"
        Me.colTotLong.Width = 85
        '
        'colSPANShort
        '
        Me.colSPANShort.Text = "SPAN Short"
        Me.colSPANShort.Width = 85
        '
        'colExpShort
        '
        Me.colExpShort.Text = "Exposure Short"
        Me.colExpShort.Width = 85
        '
        'colTotShort
        '
        Me.colTotShort.Text = "Total Short"
        Me.colTotShort.Width = 85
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
        Me.Controls.Add(Me.lvwMargin)
        Me.Controls.Add(Me.pnlTop)
        Me.KeyPreview = True
        Me.Name = "frmContractWiseMargin"
        Me.Text = "SPAN / Exposure Margin"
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
    Friend WithEvents lvwMargin As System.Windows.Forms.ListView
    Friend WithEvents colContract As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSPANLong As System.Windows.Forms.ColumnHeader
    Friend WithEvents colExpLong As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTotLong As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSPANShort As System.Windows.Forms.ColumnHeader
    Friend WithEvents colExpShort As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTotShort As System.Windows.Forms.ColumnHeader
End Class
