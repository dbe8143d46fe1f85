<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMktCloseStat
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
        Me.lblSession = New System.Windows.Forms.Label
        Me.cmbSession = New System.Windows.Forms.ComboBox
        Me.btnGet = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cfgStats = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(700, 30)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'lblSession
        '
        Me.lblSession.AutoSize = True
        Me.lblSession.Location = New System.Drawing.Point(6, 8)
        Me.lblSession.Text = "Session"
        Me.lblSession.Name = "lblSession"
        Me.lblSession.TabIndex = 1
        '
        'cmbSession
        '
        Me.cmbSession.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSession.Location = New System.Drawing.Point(60, 4)
        Me.cmbSession.Size = New System.Drawing.Size(60, 21)
        Me.cmbSession.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbSession.Name = "cmbSession"
        Me.cmbSession.TabIndex = 2
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(128, 3)
        Me.btnGet.Size = New System.Drawing.Size(70, 24)
        Me.btnGet.Text = "Get"
        Me.btnGet.UseVisualStyleBackColor = True
        Me.btnGet.Name = "btnGet"
        Me.btnGet.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(210, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.TabIndex = 4
        '
        'cfgStats
        '
        Me.cfgStats.AllowEditing = False
        Me.cfgStats.ColumnInfo = "11,0,0,0,0,90,Columns:"
        Me.cfgStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgStats.Name = "cfgStats"
        Me.cfgStats.Rows.Count = 1
        Me.cfgStats.Rows.DefaultSize = 18
        Me.cfgStats.TabIndex = 5
        Me.pnlTop.Controls.Add(Me.lblSession)
        Me.pnlTop.Controls.Add(Me.cmbSession)
        Me.pnlTop.Controls.Add(Me.btnGet)
        Me.pnlTop.Controls.Add(Me.lblStatus)
        '
        'frmMktCloseStat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 320)
        Me.Controls.Add(Me.cfgStats)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmMktCloseStat"
        Me.Text = "Market Close Statistics"
        CType(Me.cfgStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblSession As System.Windows.Forms.Label
    Friend WithEvents cmbSession As System.Windows.Forms.ComboBox
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cfgStats As C1.Win.C1FlexGrid.C1FlexGrid
End Class
