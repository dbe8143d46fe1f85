<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotif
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNotif))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblNotif = New System.Windows.Forms.Label
        Me.lblDisclaimer = New System.Windows.Forms.Label
        Me.cfgNotif = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Panel1.SuspendLayout()
        CType(Me.cfgNotif, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblDisclaimer)
        Me.Panel1.Controls.Add(Me.lblNotif)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(307, 38)
        Me.Panel1.TabIndex = 0
        '
        'lblNotif
        '
        Me.lblNotif.AutoSize = True
        Me.lblNotif.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotif.Location = New System.Drawing.Point(5, 6)
        Me.lblNotif.Name = "lblNotif"
        Me.lblNotif.Size = New System.Drawing.Size(131, 25)
        Me.lblNotif.TabIndex = 0
        Me.lblNotif.Text = "Notifications"
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDisclaimer.AutoSize = True
        Me.lblDisclaimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisclaimer.Location = New System.Drawing.Point(202, 6)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.Size = New System.Drawing.Size(99, 26)
        Me.lblDisclaimer.TabIndex = 1
        Me.lblDisclaimer.Text = "For disclaimer refer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "www.brokerage.example"
        Me.lblDisclaimer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cfgNotif
        '
        Me.cfgNotif.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgNotif.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.cfgNotif.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgNotif.Location = New System.Drawing.Point(0, 38)
        Me.cfgNotif.Name = "cfgNotif"
        Me.cfgNotif.Rows.Count = 1
        Me.cfgNotif.Rows.DefaultSize = 18
        Me.cfgNotif.Size = New System.Drawing.Size(307, 381)
        Me.cfgNotif.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgNotif.Styles"))
        Me.cfgNotif.TabIndex = 5
        Me.cfgNotif.Tag = ""
        '
        'frmNotif
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 419)
        Me.Controls.Add(Me.cfgNotif)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmNotif"
        Me.Text = "Notifications"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cfgNotif, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDisclaimer As System.Windows.Forms.Label
    Friend WithEvents lblNotif As System.Windows.Forms.Label
    Friend WithEvents cfgNotif As C1.Win.C1FlexGrid.C1FlexGrid
End Class
