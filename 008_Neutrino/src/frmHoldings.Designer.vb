<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHoldings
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
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.cmbClientCode = New System.Windows.Forms.ComboBox
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.lblClient = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.cfgHoldings = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(760, 30)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'lblClientCode
        '
        Me.lblClientCode.AutoSize = True
        Me.lblClientCode.Location = New System.Drawing.Point(6, 8)
        Me.lblClientCode.Text = "Client Code"
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.TabIndex = 1
        '
        'cmbClientCode
        '
        Me.cmbClientCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClientCode.Location = New System.Drawing.Point(74, 4)
        Me.cmbClientCode.Size = New System.Drawing.Size(160, 21)
        Me.cmbClientCode.Name = "cmbClientCode"
        Me.cmbClientCode.TabIndex = 2
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(240, 3)
        Me.btnRefresh.Size = New System.Drawing.Size(70, 24)
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.TabIndex = 3
        '
        'lblClient
        '
        Me.lblClient.AutoSize = True
        Me.lblClient.Location = New System.Drawing.Point(320, 8)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.TabIndex = 4
        '
        'lblTotal
        '
        Me.lblTotal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTotal.Size = New System.Drawing.Size(760, 18)
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.TabIndex = 5
        '
        'cfgHoldings
        '
        Me.cfgHoldings.AllowEditing = False
        Me.cfgHoldings.Cols.Count = 14
        Me.cfgHoldings.Cols.Fixed = 1
        Me.cfgHoldings.Rows.Count = 1
        Me.cfgHoldings.Rows.Fixed = 1
        Me.cfgHoldings.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgHoldings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgHoldings.Location = New System.Drawing.Point(0, 30)
        Me.cfgHoldings.Size = New System.Drawing.Size(760, 250)
        Me.cfgHoldings.Name = "cfgHoldings"
        Me.cfgHoldings.TabIndex = 6
        Me.pnlTop.Controls.Add(Me.lblClientCode)
        Me.pnlTop.Controls.Add(Me.cmbClientCode)
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.pnlTop.Controls.Add(Me.lblClient)
        '
        'frmHoldings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 300)
        Me.Controls.Add(Me.cfgHoldings)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lblTotal)
        Me.KeyPreview = True
        Me.Name = "frmHoldings"
        Me.Text = "Holdings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents cmbClientCode As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblClient As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents cfgHoldings As C1.Win.C1FlexGrid.C1FlexGrid
End Class
