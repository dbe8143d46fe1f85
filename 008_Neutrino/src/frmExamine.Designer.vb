<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExamine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExamine))
        Me.btnHTTickData = New System.Windows.Forms.Button
        Me.btnHTLastTick = New System.Windows.Forms.Button
        Me.cfgKeys = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.cfgKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnHTTickData
        '
        Me.btnHTTickData.Location = New System.Drawing.Point(12, 12)
        Me.btnHTTickData.Name = "btnHTTickData"
        Me.btnHTTickData.Size = New System.Drawing.Size(104, 23)
        Me.btnHTTickData.TabIndex = 0
        Me.btnHTTickData.Text = "HTTickData"
        Me.btnHTTickData.UseVisualStyleBackColor = False
        '
        'btnHTLastTick
        '
        Me.btnHTLastTick.Location = New System.Drawing.Point(176, 12)
        Me.btnHTLastTick.Name = "btnHTLastTick"
        Me.btnHTLastTick.Size = New System.Drawing.Size(104, 23)
        Me.btnHTLastTick.TabIndex = 0
        Me.btnHTLastTick.Text = "HTLastTick"
        Me.btnHTLastTick.UseVisualStyleBackColor = False
        '
        'cfgKeys
        '
        Me.cfgKeys.ColumnInfo = "1,0,0,0,0,85,Columns:"
        Me.cfgKeys.ExtendLastCol = True
        Me.cfgKeys.Location = New System.Drawing.Point(12, 41)
        Me.cfgKeys.Name = "cfgKeys"
        Me.cfgKeys.Rows.Count = 1
        Me.cfgKeys.Rows.DefaultSize = 17
        Me.cfgKeys.Size = New System.Drawing.Size(268, 213)
        Me.cfgKeys.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgKeys.Styles"))
        Me.cfgKeys.TabIndex = 1
        '
        'frmExamine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.cfgKeys)
        Me.Controls.Add(Me.btnHTLastTick)
        Me.Controls.Add(Me.btnHTTickData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmExamine"
        Me.Text = "Examine Variables"
        CType(Me.cfgKeys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnHTTickData As System.Windows.Forms.Button
    Friend WithEvents btnHTLastTick As System.Windows.Forms.Button
    Friend WithEvents cfgKeys As C1.Win.C1FlexGrid.C1FlexGrid
End Class
