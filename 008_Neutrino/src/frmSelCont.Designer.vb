<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelCont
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelCont))
        Me.cmbSegment = New System.Windows.Forms.ComboBox
        Me.lblSegment = New System.Windows.Forms.Label
        Me.btnSelect = New System.Windows.Forms.Button
        Me.lblScrip1 = New System.Windows.Forms.Label
        Me.btnBkTest = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.cmsScrips = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRemoveAll = New System.Windows.Forms.ToolStripMenuItem
        Me.lblFrDt = New System.Windows.Forms.Label
        Me.lblToDt = New System.Windows.Forms.Label
        Me.lblPer = New System.Windows.Forms.Label
        Me.dtpFrDt = New System.Windows.Forms.DateTimePicker
        Me.dtpToDt = New System.Windows.Forms.DateTimePicker
        Me.cmbPer = New System.Windows.Forms.ComboBox
        Me.btnSelStudy = New System.Windows.Forms.Button
        Me.lblStudies = New System.Windows.Forms.Label
        Me.lblScrip = New System.Windows.Forms.Label
        Me.lstStudies = New System.Windows.Forms.ListBox
        Me.pnlOptions = New System.Windows.Forms.Panel
        Me.cmsScrips.SuspendLayout()
        Me.pnlOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbSegment
        '
        Me.cmbSegment.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbSegment.FormattingEnabled = True
        Me.cmbSegment.Location = New System.Drawing.Point(63, 12)
        Me.cmbSegment.Name = "cmbSegment"
        Me.cmbSegment.Size = New System.Drawing.Size(146, 21)
        Me.cmbSegment.TabIndex = 1
        '
        'lblSegment
        '
        Me.lblSegment.AutoSize = True
        Me.lblSegment.ForeColor = System.Drawing.Color.Blue
        Me.lblSegment.Location = New System.Drawing.Point(6, 15)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(49, 13)
        Me.lblSegment.TabIndex = 0
        Me.lblSegment.Text = "Segment"
        '
        'btnSelect
        '
        Me.btnSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.btnSelect.Location = New System.Drawing.Point(215, 10)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(122, 23)
        Me.btnSelect.TabIndex = 2
        Me.btnSelect.Text = "Select Scrip/ Contract"
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'lblScrip1
        '
        Me.lblScrip1.AutoSize = True
        Me.lblScrip1.ForeColor = System.Drawing.Color.Blue
        Me.lblScrip1.Location = New System.Drawing.Point(6, 43)
        Me.lblScrip1.Name = "lblScrip1"
        Me.lblScrip1.Size = New System.Drawing.Size(123, 13)
        Me.lblScrip1.TabIndex = 3
        Me.lblScrip1.Text = "Selected Scrip/ Contract"
        '
        'btnBkTest
        '
        Me.btnBkTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.btnBkTest.Location = New System.Drawing.Point(187, 270)
        Me.btnBkTest.Name = "btnBkTest"
        Me.btnBkTest.Size = New System.Drawing.Size(75, 23)
        Me.btnBkTest.TabIndex = 12
        Me.btnBkTest.Text = "Back Test"
        Me.btnBkTest.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(262, 270)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'cmsScrips
        '
        Me.cmsScrips.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemoveAll})
        Me.cmsScrips.Name = "cmsScrips"
        Me.cmsScrips.Size = New System.Drawing.Size(139, 26)
        '
        'mnuRemoveAll
        '
        Me.mnuRemoveAll.Name = "mnuRemoveAll"
        Me.mnuRemoveAll.Size = New System.Drawing.Size(138, 22)
        Me.mnuRemoveAll.Text = "Remove &All"
        '
        'lblFrDt
        '
        Me.lblFrDt.AutoSize = True
        Me.lblFrDt.ForeColor = System.Drawing.Color.Blue
        Me.lblFrDt.Location = New System.Drawing.Point(8, 3)
        Me.lblFrDt.Name = "lblFrDt"
        Me.lblFrDt.Size = New System.Drawing.Size(57, 13)
        Me.lblFrDt.TabIndex = 5
        Me.lblFrDt.Text = "From Date"
        '
        'lblToDt
        '
        Me.lblToDt.AutoSize = True
        Me.lblToDt.ForeColor = System.Drawing.Color.Blue
        Me.lblToDt.Location = New System.Drawing.Point(8, 46)
        Me.lblToDt.Name = "lblToDt"
        Me.lblToDt.Size = New System.Drawing.Size(45, 13)
        Me.lblToDt.TabIndex = 7
        Me.lblToDt.Text = "To Date"
        '
        'lblPer
        '
        Me.lblPer.AutoSize = True
        Me.lblPer.ForeColor = System.Drawing.Color.Blue
        Me.lblPer.Location = New System.Drawing.Point(246, 220)
        Me.lblPer.Name = "lblPer"
        Me.lblPer.Size = New System.Drawing.Size(56, 13)
        Me.lblPer.TabIndex = 9
        Me.lblPer.Text = "Periodicity"
        '
        'dtpFrDt
        '
        Me.dtpFrDt.CalendarMonthBackground = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.dtpFrDt.CustomFormat = "dd-MMM-yyyy"
        Me.dtpFrDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrDt.Location = New System.Drawing.Point(11, 19)
        Me.dtpFrDt.Name = "dtpFrDt"
        Me.dtpFrDt.Size = New System.Drawing.Size(89, 21)
        Me.dtpFrDt.TabIndex = 6
        '
        'dtpToDt
        '
        Me.dtpToDt.CalendarMonthBackground = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.dtpToDt.CustomFormat = "dd-MMM-yyyy"
        Me.dtpToDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDt.Location = New System.Drawing.Point(11, 62)
        Me.dtpToDt.Name = "dtpToDt"
        Me.dtpToDt.Size = New System.Drawing.Size(89, 21)
        Me.dtpToDt.TabIndex = 8
        '
        'cmbPer
        '
        Me.cmbPer.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cmbPer.FormattingEnabled = True
        Me.cmbPer.Location = New System.Drawing.Point(245, 236)
        Me.cmbPer.Name = "cmbPer"
        Me.cmbPer.Size = New System.Drawing.Size(89, 21)
        Me.cmbPer.TabIndex = 10
        '
        'btnSelStudy
        '
        Me.btnSelStudy.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.btnSelStudy.Location = New System.Drawing.Point(249, 81)
        Me.btnSelStudy.Name = "btnSelStudy"
        Me.btnSelStudy.Size = New System.Drawing.Size(88, 23)
        Me.btnSelStudy.TabIndex = 11
        Me.btnSelStudy.Text = "Select Study"
        Me.btnSelStudy.UseVisualStyleBackColor = False
        '
        'lblStudies
        '
        Me.lblStudies.AutoSize = True
        Me.lblStudies.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStudies.ForeColor = System.Drawing.Color.Blue
        Me.lblStudies.Location = New System.Drawing.Point(6, 81)
        Me.lblStudies.Name = "lblStudies"
        Me.lblStudies.Size = New System.Drawing.Size(86, 13)
        Me.lblStudies.TabIndex = 14
        Me.lblStudies.Text = "Selected Studies"
        '
        'lblScrip
        '
        Me.lblScrip.AutoSize = True
        Me.lblScrip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScrip.ForeColor = System.Drawing.Color.Blue
        Me.lblScrip.Location = New System.Drawing.Point(6, 59)
        Me.lblScrip.Name = "lblScrip"
        Me.lblScrip.Size = New System.Drawing.Size(0, 13)
        Me.lblScrip.TabIndex = 3
        '
        'lstStudies
        '
        Me.lstStudies.ContextMenuStrip = Me.cmsScrips
        Me.lstStudies.FormattingEnabled = True
        Me.lstStudies.Location = New System.Drawing.Point(9, 97)
        Me.lstStudies.Name = "lstStudies"
        Me.lstStudies.Size = New System.Drawing.Size(220, 160)
        Me.lstStudies.TabIndex = 15
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.dtpToDt)
        Me.pnlOptions.Controls.Add(Me.lblToDt)
        Me.pnlOptions.Controls.Add(Me.dtpFrDt)
        Me.pnlOptions.Controls.Add(Me.lblFrDt)
        Me.pnlOptions.Location = New System.Drawing.Point(237, 118)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(104, 90)
        Me.pnlOptions.TabIndex = 16
        '
        'frmSelCont
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(346, 303)
        Me.Controls.Add(Me.cmbPer)
        Me.Controls.Add(Me.pnlOptions)
        Me.Controls.Add(Me.lstStudies)
        Me.Controls.Add(Me.btnBkTest)
        Me.Controls.Add(Me.lblStudies)
        Me.Controls.Add(Me.lblPer)
        Me.Controls.Add(Me.lblScrip1)
        Me.Controls.Add(Me.lblScrip)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.cmbSegment)
        Me.Controls.Add(Me.lblSegment)
        Me.Controls.Add(Me.btnSelStudy)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSelCont"
        Me.Text = "Select Contracts & Indicator"
        Me.cmsScrips.ResumeLayout(False)
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSegment As System.Windows.Forms.ComboBox
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents lblScrip1 As System.Windows.Forms.Label
    Friend WithEvents btnBkTest As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblFrDt As System.Windows.Forms.Label
    Friend WithEvents lblToDt As System.Windows.Forms.Label
    Friend WithEvents lblPer As System.Windows.Forms.Label
    Friend WithEvents cmsScrips As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRemoveAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dtpFrDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpToDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbPer As System.Windows.Forms.ComboBox
    Friend WithEvents btnSelStudy As System.Windows.Forms.Button
    Friend WithEvents lblStudies As System.Windows.Forms.Label
    Friend WithEvents lblScrip As System.Windows.Forms.Label
    Friend WithEvents lstStudies As System.Windows.Forms.ListBox
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
End Class
