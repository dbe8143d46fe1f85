<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProdChg
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.lblExch = New DevExpress.XtraEditors.LabelControl
        Me.lblSymbol = New DevExpress.XtraEditors.LabelControl
        Me.lblProdType = New DevExpress.XtraEditors.LabelControl
        Me.lblBS = New DevExpress.XtraEditors.LabelControl
        Me.lblTrdPosn = New DevExpress.XtraEditors.LabelControl
        Me.btnProdChg = New DevExpress.XtraEditors.SimpleButton
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton
        Me.lblSeg1 = New DevExpress.XtraEditors.LabelControl
        Me.lblSymbol1 = New DevExpress.XtraEditors.LabelControl
        Me.lblProdType1 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl
        Me.lblBS1 = New DevExpress.XtraEditors.LabelControl
        Me.SuspendLayout()
        '
        'lblExch
        '
        Me.lblExch.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExch.Location = New System.Drawing.Point(78, 11)
        Me.lblExch.Name = "lblExch"
        Me.lblExch.Size = New System.Drawing.Size(28, 14)
        Me.lblExch.TabIndex = 0
        Me.lblExch.Text = "Exch"
        '
        'lblSymbol
        '
        Me.lblSymbol.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSymbol.Location = New System.Drawing.Point(78, 34)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(45, 14)
        Me.lblSymbol.TabIndex = 1
        Me.lblSymbol.Text = "Symbol"
        '
        'lblProdType
        '
        Me.lblProdType.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdType.Location = New System.Drawing.Point(78, 57)
        Me.lblProdType.Name = "lblProdType"
        Me.lblProdType.Size = New System.Drawing.Size(58, 14)
        Me.lblProdType.TabIndex = 1
        Me.lblProdType.Text = "ProdType"
        '
        'lblBS
        '
        Me.lblBS.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBS.Location = New System.Drawing.Point(78, 79)
        Me.lblBS.Name = "lblBS"
        Me.lblBS.Size = New System.Drawing.Size(16, 14)
        Me.lblBS.TabIndex = 1
        Me.lblBS.Text = "BS"
        '
        'lblTrdPosn
        '
        Me.lblTrdPosn.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrdPosn.Location = New System.Drawing.Point(12, 103)
        Me.lblTrdPosn.Name = "lblTrdPosn"
        Me.lblTrdPosn.Size = New System.Drawing.Size(50, 14)
        Me.lblTrdPosn.TabIndex = 2
        Me.lblTrdPosn.Text = "TrdPosn"
        '
        'btnProdChg
        '
        Me.btnProdChg.Location = New System.Drawing.Point(44, 126)
        Me.btnProdChg.Name = "btnProdChg"
        Me.btnProdChg.Size = New System.Drawing.Size(151, 23)
        Me.btnProdChg.TabIndex = 3
        Me.btnProdChg.Text = "Change to Delivery"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(197, 126)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        '
        'lblSeg1
        '
        Me.lblSeg1.Location = New System.Drawing.Point(12, 12)
        Me.lblSeg1.Name = "lblSeg1"
        Me.lblSeg1.Size = New System.Drawing.Size(42, 13)
        Me.lblSeg1.TabIndex = 0
        Me.lblSeg1.Text = "Segment"
        '
        'lblSymbol1
        '
        Me.lblSymbol1.Location = New System.Drawing.Point(12, 35)
        Me.lblSymbol1.Name = "lblSymbol1"
        Me.lblSymbol1.Size = New System.Drawing.Size(34, 13)
        Me.lblSymbol1.TabIndex = 1
        Me.lblSymbol1.Text = "Symbol"
        '
        'lblProdType1
        '
        Me.lblProdType1.Location = New System.Drawing.Point(12, 58)
        Me.lblProdType1.Name = "lblProdType1"
        Me.lblProdType1.Size = New System.Drawing.Size(37, 13)
        Me.lblProdType1.TabIndex = 1
        Me.lblProdType1.Text = "Product"
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(12, 103)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(0, 13)
        Me.LabelControl5.TabIndex = 2
        '
        'lblBS1
        '
        Me.lblBS1.Location = New System.Drawing.Point(12, 81)
        Me.lblBS1.Name = "lblBS1"
        Me.lblBS1.Size = New System.Drawing.Size(20, 13)
        Me.lblBS1.TabIndex = 2
        Me.lblBS1.Text = "Side"
        '
        'frmProdChg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 157)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnProdChg)
        Me.Controls.Add(Me.lblBS1)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.lblTrdPosn)
        Me.Controls.Add(Me.lblBS)
        Me.Controls.Add(Me.lblProdType1)
        Me.Controls.Add(Me.lblProdType)
        Me.Controls.Add(Me.lblSymbol1)
        Me.Controls.Add(Me.lblSymbol)
        Me.Controls.Add(Me.lblSeg1)
        Me.Controls.Add(Me.lblExch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmProdChg"
        Me.Text = "Change Product"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSymbol As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblProdType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblBS As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTrdPosn As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnProdChg As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblSeg1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSymbol1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblProdType1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblBS1 As DevExpress.XtraEditors.LabelControl
End Class
