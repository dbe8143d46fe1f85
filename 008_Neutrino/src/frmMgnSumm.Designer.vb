<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgnSumm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgnSumm))
        Me.cfgMgnSumm = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cmbClientCode = New System.Windows.Forms.ComboBox()
        Me.lblClientCode = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lblClient = New System.Windows.Forms.Label()
        CType(Me.cfgMgnSumm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cfgMgnSumm
        '
        Me.cfgMgnSumm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cfgMgnSumm.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromCursor
        Me.cfgMgnSumm.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.cfgMgnSumm.Location = New System.Drawing.Point(0, 31)
        Me.cfgMgnSumm.Name = "cfgMgnSumm"
        Me.cfgMgnSumm.Rows.DefaultSize = 17
        Me.cfgMgnSumm.Size = New System.Drawing.Size(442, 279)
        Me.cfgMgnSumm.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgMgnSumm.Styles"))
        Me.cfgMgnSumm.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(217, 335)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        Me.btnClose.Visible = False
        '
        'cmbClientCode
        '
        Me.cmbClientCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmbClientCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbClientCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbClientCode.FormattingEnabled = True
        Me.cmbClientCode.Location = New System.Drawing.Point(63, 5)
        Me.cmbClientCode.Name = "cmbClientCode"
        Me.cmbClientCode.Size = New System.Drawing.Size(84, 21)
        Me.cmbClientCode.Sorted = True
        Me.cmbClientCode.TabIndex = 37
        '
        'lblClientCode
        '
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.Location = New System.Drawing.Point(6, 8)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(58, 13)
        Me.lblClientCode.TabIndex = 36
        Me.lblClientCode.Text = "ClientCode"
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(314, 4)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 35
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'lblClient
        '
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.ForeColor = System.Drawing.Color.White
        Me.lblClient.Location = New System.Drawing.Point(151, 2)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(159, 28)
        Me.lblClient.TabIndex = 38
        Me.lblClient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmMgnSumm
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(442, 310)
        Me.Controls.Add(Me.lblClient)
        Me.Controls.Add(Me.cmbClientCode)
        Me.Controls.Add(Me.lblClientCode)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cfgMgnSumm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmMgnSumm"
        Me.Text = "Margin Summary"
        CType(Me.cfgMgnSumm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cfgMgnSumm As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cmbClientCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblClient As System.Windows.Forms.Label
End Class
