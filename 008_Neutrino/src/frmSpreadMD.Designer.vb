<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpreadMD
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
        Me.lblContract = New System.Windows.Forms.Label
        Me.cfgDepth = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblTotals = New System.Windows.Forms.Label
        Me.lblLast = New System.Windows.Forms.Label
        Me.lblOHLC = New System.Windows.Forms.Label
        CType(Me.cfgDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblContract
        '
        Me.lblContract.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblContract.Location = New System.Drawing.Point(8, 6)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.Size = New System.Drawing.Size(414, 16)
        Me.lblContract.TabIndex = 0
        '
        'cfgDepth
        '
        Me.cfgDepth.AllowEditing = False
        Me.cfgDepth.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cfgDepth.Cols.Count = 6
        Me.cfgDepth.Cols.Fixed = 0
        Me.cfgDepth.Location = New System.Drawing.Point(8, 26)
        Me.cfgDepth.Name = "cfgDepth"
        Me.cfgDepth.Rows.Count = 6
        Me.cfgDepth.Size = New System.Drawing.Size(414, 130)
        Me.cfgDepth.TabIndex = 1
        '
        'lblTotals
        '
        Me.lblTotals.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotals.Location = New System.Drawing.Point(8, 162)
        Me.lblTotals.Name = "lblTotals"
        Me.lblTotals.Size = New System.Drawing.Size(414, 13)
        Me.lblTotals.TabIndex = 2
        '
        'lblLast
        '
        Me.lblLast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLast.Location = New System.Drawing.Point(8, 180)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(414, 13)
        Me.lblLast.TabIndex = 3
        '
        'lblOHLC
        '
        Me.lblOHLC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOHLC.Location = New System.Drawing.Point(8, 198)
        Me.lblOHLC.Name = "lblOHLC"
        Me.lblOHLC.Size = New System.Drawing.Size(414, 13)
        Me.lblOHLC.TabIndex = 4
        '
        'frmSpreadMD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 220)
        Me.Controls.Add(Me.lblOHLC)
        Me.Controls.Add(Me.lblLast)
        Me.Controls.Add(Me.lblTotals)
        Me.Controls.Add(Me.cfgDepth)
        Me.Controls.Add(Me.lblContract)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmSpreadMD"
        Me.Text = "Spread Market Depth"
        CType(Me.cfgDepth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblContract As System.Windows.Forms.Label
    Friend WithEvents cfgDepth As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblTotals As System.Windows.Forms.Label
    Friend WithEvents lblLast As System.Windows.Forms.Label
    Friend WithEvents lblOHLC As System.Windows.Forms.Label
End Class
