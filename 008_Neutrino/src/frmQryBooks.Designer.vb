<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQryBooks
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
        Me.cmbBooks = New System.Windows.Forms.ComboBox
        Me.lblBooks = New System.Windows.Forms.Label
        Me.lblSeg = New System.Windows.Forms.Label
        Me.cmbSeg = New System.Windows.Forms.ComboBox
        Me.lblClient = New System.Windows.Forms.Label
        Me.cmbClient = New System.Windows.Forms.ComboBox
        Me.lblIntra = New System.Windows.Forms.Label
        Me.cmbIntra = New System.Windows.Forms.ComboBox
        Me.lblProd = New System.Windows.Forms.Label
        Me.cmbProd = New System.Windows.Forms.ComboBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnFetch = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmbBooks
        '
        Me.cmbBooks.FormattingEnabled = True
        Me.cmbBooks.Location = New System.Drawing.Point(105, 12)
        Me.cmbBooks.Name = "cmbBooks"
        Me.cmbBooks.Size = New System.Drawing.Size(121, 21)
        Me.cmbBooks.TabIndex = 1
        '
        'lblBooks
        '
        Me.lblBooks.AutoSize = True
        Me.lblBooks.Location = New System.Drawing.Point(12, 15)
        Me.lblBooks.Name = "lblBooks"
        Me.lblBooks.Size = New System.Drawing.Size(37, 13)
        Me.lblBooks.TabIndex = 0
        Me.lblBooks.Text = "Books"
        '
        'lblSeg
        '
        Me.lblSeg.AutoSize = True
        Me.lblSeg.Location = New System.Drawing.Point(12, 42)
        Me.lblSeg.Name = "lblSeg"
        Me.lblSeg.Size = New System.Drawing.Size(49, 13)
        Me.lblSeg.TabIndex = 2
        Me.lblSeg.Text = "Segment"
        '
        'cmbSeg
        '
        Me.cmbSeg.FormattingEnabled = True
        Me.cmbSeg.Location = New System.Drawing.Point(105, 39)
        Me.cmbSeg.Name = "cmbSeg"
        Me.cmbSeg.Size = New System.Drawing.Size(121, 21)
        Me.cmbSeg.TabIndex = 3
        '
        'lblClient
        '
        Me.lblClient.AutoSize = True
        Me.lblClient.Location = New System.Drawing.Point(12, 69)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(33, 13)
        Me.lblClient.TabIndex = 4
        Me.lblClient.Text = "Client"
        '
        'cmbClient
        '
        Me.cmbClient.FormattingEnabled = True
        Me.cmbClient.Location = New System.Drawing.Point(105, 66)
        Me.cmbClient.Name = "cmbClient"
        Me.cmbClient.Size = New System.Drawing.Size(121, 21)
        Me.cmbClient.TabIndex = 5
        '
        'lblIntra
        '
        Me.lblIntra.AutoSize = True
        Me.lblIntra.Location = New System.Drawing.Point(12, 96)
        Me.lblIntra.Name = "lblIntra"
        Me.lblIntra.Size = New System.Drawing.Size(81, 13)
        Me.lblIntra.TabIndex = 6
        Me.lblIntra.Text = "Intraday/ Expiry"
        '
        'cmbIntra
        '
        Me.cmbIntra.FormattingEnabled = True
        Me.cmbIntra.Location = New System.Drawing.Point(105, 93)
        Me.cmbIntra.Name = "cmbIntra"
        Me.cmbIntra.Size = New System.Drawing.Size(121, 21)
        Me.cmbIntra.TabIndex = 7
        '
        'lblProd
        '
        Me.lblProd.AutoSize = True
        Me.lblProd.Location = New System.Drawing.Point(12, 123)
        Me.lblProd.Name = "lblProd"
        Me.lblProd.Size = New System.Drawing.Size(44, 13)
        Me.lblProd.TabIndex = 8
        Me.lblProd.Text = "Product"
        '
        'cmbProd
        '
        Me.cmbProd.FormattingEnabled = True
        Me.cmbProd.Location = New System.Drawing.Point(105, 120)
        Me.cmbProd.Name = "cmbProd"
        Me.cmbProd.Size = New System.Drawing.Size(121, 21)
        Me.cmbProd.TabIndex = 9
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(151, 154)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Close"
        '
        'btnFetch
        '
        Me.btnFetch.Location = New System.Drawing.Point(76, 154)
        Me.btnFetch.Name = "btnFetch"
        Me.btnFetch.Size = New System.Drawing.Size(75, 23)
        Me.btnFetch.TabIndex = 10
        Me.btnFetch.Text = "Fetch"
        '
        'frmQryBooks
        '
        Me.AcceptButton = Me.btnFetch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(242, 186)
        Me.Controls.Add(Me.btnFetch)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblProd)
        Me.Controls.Add(Me.cmbProd)
        Me.Controls.Add(Me.cmbIntra)
        Me.Controls.Add(Me.cmbClient)
        Me.Controls.Add(Me.lblIntra)
        Me.Controls.Add(Me.lblClient)
        Me.Controls.Add(Me.cmbSeg)
        Me.Controls.Add(Me.lblSeg)
        Me.Controls.Add(Me.lblBooks)
        Me.Controls.Add(Me.cmbBooks)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmQryBooks"
        Me.Text = "Query Books"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbBooks As System.Windows.Forms.ComboBox
    Friend WithEvents lblBooks As System.Windows.Forms.Label
    Friend WithEvents lblSeg As System.Windows.Forms.Label
    Friend WithEvents cmbSeg As System.Windows.Forms.ComboBox
    Friend WithEvents lblClient As System.Windows.Forms.Label
    Friend WithEvents cmbClient As System.Windows.Forms.ComboBox
    Friend WithEvents lblIntra As System.Windows.Forms.Label
    Friend WithEvents cmbIntra As System.Windows.Forms.ComboBox
    Friend WithEvents lblProd As System.Windows.Forms.Label
    Friend WithEvents cmbProd As System.Windows.Forms.ComboBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnFetch As System.Windows.Forms.Button
End Class
