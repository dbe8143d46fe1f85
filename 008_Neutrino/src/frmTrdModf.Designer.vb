<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrdModf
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
        Me.lblScripCap = New System.Windows.Forms.Label
        Me.lblScrip = New System.Windows.Forms.Label
        Me.lblBuySellCap = New System.Windows.Forms.Label
        Me.lblBuySell = New System.Windows.Forms.Label
        Me.lblQtyCap = New System.Windows.Forms.Label
        Me.lblQty = New System.Windows.Forms.Label
        Me.lblExchIDs = New System.Windows.Forms.Label
        Me.lblOldCap = New System.Windows.Forms.Label
        Me.lblOldClCd = New System.Windows.Forms.Label
        Me.lblNewCap = New System.Windows.Forms.Label
        Me.cmbNewClCd = New System.Windows.Forms.ComboBox
        Me.btnModify = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblScripCap
        '
        Me.lblScripCap.Location = New System.Drawing.Point(10, 12)
        Me.lblScripCap.Text = "Scrip"
        Me.lblScripCap.AutoSize = True
        Me.lblScripCap.Name = "lblScripCap"
        Me.lblScripCap.TabIndex = 0
        '
        'lblScrip
        '
        Me.lblScrip.Location = New System.Drawing.Point(110, 12)
        Me.lblScrip.Text = ""
        Me.lblScrip.Size = New System.Drawing.Size(240, 16)
        Me.lblScrip.Name = "lblScrip"
        Me.lblScrip.TabIndex = 1
        '
        'lblBuySellCap
        '
        Me.lblBuySellCap.Location = New System.Drawing.Point(10, 34)
        Me.lblBuySellCap.Text = "Buy/Sell"
        Me.lblBuySellCap.AutoSize = True
        Me.lblBuySellCap.Name = "lblBuySellCap"
        Me.lblBuySellCap.TabIndex = 2
        '
        'lblBuySell
        '
        Me.lblBuySell.Location = New System.Drawing.Point(110, 34)
        Me.lblBuySell.Text = ""
        Me.lblBuySell.Size = New System.Drawing.Size(100, 16)
        Me.lblBuySell.Name = "lblBuySell"
        Me.lblBuySell.TabIndex = 3
        '
        'lblQtyCap
        '
        Me.lblQtyCap.Location = New System.Drawing.Point(10, 56)
        Me.lblQtyCap.Text = "Quantity"
        Me.lblQtyCap.AutoSize = True
        Me.lblQtyCap.Name = "lblQtyCap"
        Me.lblQtyCap.TabIndex = 4
        '
        'lblQty
        '
        Me.lblQty.Location = New System.Drawing.Point(110, 56)
        Me.lblQty.Text = ""
        Me.lblQty.Size = New System.Drawing.Size(100, 16)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.TabIndex = 5
        '
        'lblExchIDs
        '
        Me.lblExchIDs.Location = New System.Drawing.Point(10, 78)
        Me.lblExchIDs.Text = ""
        Me.lblExchIDs.Size = New System.Drawing.Size(340, 16)
        Me.lblExchIDs.Name = "lblExchIDs"
        Me.lblExchIDs.TabIndex = 6
        '
        'lblOldCap
        '
        Me.lblOldCap.Location = New System.Drawing.Point(10, 102)
        Me.lblOldCap.Text = "Old Client Code"
        Me.lblOldCap.AutoSize = True
        Me.lblOldCap.Name = "lblOldCap"
        Me.lblOldCap.TabIndex = 7
        '
        'lblOldClCd
        '
        Me.lblOldClCd.Location = New System.Drawing.Point(110, 102)
        Me.lblOldClCd.Text = ""
        Me.lblOldClCd.Size = New System.Drawing.Size(120, 16)
        Me.lblOldClCd.Name = "lblOldClCd"
        Me.lblOldClCd.TabIndex = 8
        '
        'lblNewCap
        '
        Me.lblNewCap.Location = New System.Drawing.Point(10, 128)
        Me.lblNewCap.Text = "New Client Code"
        Me.lblNewCap.AutoSize = True
        Me.lblNewCap.Name = "lblNewCap"
        Me.lblNewCap.TabIndex = 9
        '
        'cmbNewClCd
        '
        Me.cmbNewClCd.Location = New System.Drawing.Point(110, 125)
        Me.cmbNewClCd.Size = New System.Drawing.Size(150, 21)
        Me.cmbNewClCd.Name = "cmbNewClCd"
        Me.cmbNewClCd.TabIndex = 10
        '
        'btnModify
        '
        Me.btnModify.Location = New System.Drawing.Point(110, 156)
        Me.btnModify.Size = New System.Drawing.Size(80, 24)
        Me.btnModify.Text = "Modify"
        Me.btnModify.UseVisualStyleBackColor = True
        Me.btnModify.Name = "btnModify"
        Me.btnModify.TabIndex = 11
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(196, 156)
        Me.btnClose.Size = New System.Drawing.Size(80, 24)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 12
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(10, 190)
        Me.lblMsg.Text = ""
        Me.lblMsg.Size = New System.Drawing.Size(340, 16)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.TabIndex = 13
        '
        'frmTrdModf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 215)
        Me.Controls.Add(Me.lblScripCap)
        Me.Controls.Add(Me.lblScrip)
        Me.Controls.Add(Me.lblBuySellCap)
        Me.Controls.Add(Me.lblBuySell)
        Me.Controls.Add(Me.lblQtyCap)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.lblExchIDs)
        Me.Controls.Add(Me.lblOldCap)
        Me.Controls.Add(Me.lblOldClCd)
        Me.Controls.Add(Me.lblNewCap)
        Me.Controls.Add(Me.cmbNewClCd)
        Me.Controls.Add(Me.btnModify)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblMsg)
        Me.KeyPreview = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmTrdModf"
        Me.Text = "Trade Modification"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblScripCap As System.Windows.Forms.Label
    Friend WithEvents lblScrip As System.Windows.Forms.Label
    Friend WithEvents lblBuySellCap As System.Windows.Forms.Label
    Friend WithEvents lblBuySell As System.Windows.Forms.Label
    Friend WithEvents lblQtyCap As System.Windows.Forms.Label
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents lblExchIDs As System.Windows.Forms.Label
    Friend WithEvents lblOldCap As System.Windows.Forms.Label
    Friend WithEvents lblOldClCd As System.Windows.Forms.Label
    Friend WithEvents lblNewCap As System.Windows.Forms.Label
    Friend WithEvents cmbNewClCd As System.Windows.Forms.ComboBox
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
End Class
