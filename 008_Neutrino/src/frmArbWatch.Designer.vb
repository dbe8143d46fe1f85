<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArbWatch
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
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnParams = New System.Windows.Forms.Button
        Me.btnPause = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.cfgStrat = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(600, 30)
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.TabIndex = 0
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(4, 3)
        Me.btnAdd.Size = New System.Drawing.Size(75, 24)
        Me.btnAdd.Text = "Add Pair"
        Me.btnAdd.UseVisualStyleBackColor = True
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 1
        '
        'btnParams
        '
        Me.btnParams.Location = New System.Drawing.Point(83, 3)
        Me.btnParams.Size = New System.Drawing.Size(75, 24)
        Me.btnParams.Text = "Parameters"
        Me.btnParams.UseVisualStyleBackColor = True
        Me.btnParams.Name = "btnParams"
        Me.btnParams.TabIndex = 2
        '
        'btnPause
        '
        Me.btnPause.Location = New System.Drawing.Point(162, 3)
        Me.btnPause.Size = New System.Drawing.Size(75, 24)
        Me.btnPause.Text = "Continue"
        Me.btnPause.UseVisualStyleBackColor = True
        Me.btnPause.Name = "btnPause"
        Me.btnPause.TabIndex = 3
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(241, 3)
        Me.btnStop.Size = New System.Drawing.Size(75, 24)
        Me.btnStop.Text = "Stop Algo"
        Me.btnStop.UseVisualStyleBackColor = True
        Me.btnStop.Name = "btnStop"
        Me.btnStop.TabIndex = 4
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(320, 3)
        Me.btnDelete.Size = New System.Drawing.Size(60, 24)
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.TabIndex = 5
        '
        'lvwStrat
        '
        Me.cfgStrat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cfgStrat.ColumnInfo = "9,1,0,0,0,85,Columns:"
        Me.cfgStrat.Rows.Count = 1
        Me.cfgStrat.Rows.DefaultSize = 17
        Me.cfgStrat.AllowEditing = False
        Me.cfgStrat.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.cfgStrat.Location = New System.Drawing.Point(0, 30)
        Me.cfgStrat.Size = New System.Drawing.Size(600, 250)
        Me.cfgStrat.Name = "cfgStrat"
        Me.cfgStrat.TabIndex = 6
        '
        'colScrip
        '
        '
        'colNSE
        '
        '
        'colBSE
        '
        '
        'colDiff
        '
        '
        'colPosn
        '
        '
        'colPL
        '
        '
        'colState
        '
        '
        'colParams
        '
        Me.pnlTop.Controls.Add(Me.btnAdd)
        Me.pnlTop.Controls.Add(Me.btnParams)
        Me.pnlTop.Controls.Add(Me.btnPause)
        Me.pnlTop.Controls.Add(Me.btnStop)
        Me.pnlTop.Controls.Add(Me.btnDelete)
        '
        'frmArbWatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 280)
        Me.Controls.Add(Me.cfgStrat)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmArbWatch"
        Me.Text = "Arbitrage Watch"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnParams As System.Windows.Forms.Button
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents cfgStrat As C1.Win.C1FlexGrid.C1FlexGrid
End Class
