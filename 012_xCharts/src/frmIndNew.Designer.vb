<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndNew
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIndNew))
        Me.pnlSearch = New System.Windows.Forms.Panel()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.xtbSearch = New xtb.xtb(Me.components)
        Me.tpgOth = New System.Windows.Forms.TabPage()
        Me.lstOth = New System.Windows.Forms.ListBox()
        Me.tpgVol = New System.Windows.Forms.TabPage()
        Me.lstVol = New System.Windows.Forms.ListBox()
        Me.tpgOsc = New System.Windows.Forms.TabPage()
        Me.lstOsc = New System.Windows.Forms.ListBox()
        Me.tpgOBOS = New System.Windows.Forms.TabPage()
        Me.lstOBOS = New System.Windows.Forms.ListBox()
        Me.tpgMom = New System.Windows.Forms.TabPage()
        Me.lstMom = New System.Windows.Forms.ListBox()
        Me.tabInd = New System.Windows.Forms.TabControl()
        Me.tpgMAs = New System.Windows.Forms.TabPage()
        Me.lstMA = New System.Windows.Forms.ListBox()
        Me.tpgBands = New System.Windows.Forms.TabPage()
        Me.lstBand = New System.Windows.Forms.ListBox()
        Me.pnlBkTest = New System.Windows.Forms.Panel()
        Me.lstPopInd = New System.Windows.Forms.ListBox()
        Me.pnlSearch.SuspendLayout()
        Me.tpgOth.SuspendLayout()
        Me.tpgVol.SuspendLayout()
        Me.tpgOsc.SuspendLayout()
        Me.tpgOBOS.SuspendLayout()
        Me.tpgMom.SuspendLayout()
        Me.tabInd.SuspendLayout()
        Me.tpgMAs.SuspendLayout()
        Me.tpgBands.SuspendLayout()
        Me.pnlBkTest.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.btnSearch)
        Me.pnlSearch.Controls.Add(Me.lblSearch)
        Me.pnlSearch.Controls.Add(Me.xtbSearch)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(271, 27)
        Me.pnlSearch.TabIndex = 0
        '
        'btnSearch
        '
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.Location = New System.Drawing.Point(242, 2)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(24, 24)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Location = New System.Drawing.Point(7, 7)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(41, 13)
        Me.lblSearch.TabIndex = 1
        Me.lblSearch.Text = "Search"
        '
        'xtbSearch
        '
        Me.xtbSearch.Alignment = xtb.xtb.Alignments.Left
        Me.xtbSearch.AllowNegative = False
        Me.xtbSearch.AllowSpaces = True
        Me.xtbSearch.AllowSplChars = False
        Me.xtbSearch.Appearance = xtb.xtb.eAppearance.Flat
        Me.xtbSearch.AssocCtl = ""
        Me.xtbSearch.AutoCorrectDates = True
        Me.xtbSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSearch.BorderStyle1 = xtb.xtb.BorderTypes.FixedSingle
        Me.xtbSearch.CaseType = xtb.xtb.eCaseType.Normal
        Me.xtbSearch.DataType = xtb.xtb.eDataType.Alphanumeric
        Me.xtbSearch.DateMask = "dd/mm/yyyy"
        Me.xtbSearch.DecimalPlaces = CType(2, Short)
        Me.xtbSearch.DefaultText = ""
        Me.xtbSearch.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbSearch.Editable = True
        Me.xtbSearch.FieldName = ""
        Me.xtbSearch.ForeColor = System.Drawing.Color.Black
        Me.xtbSearch.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSearch.InlineLabel = ""
        Me.xtbSearch.Location = New System.Drawing.Point(53, 4)
        Me.xtbSearch.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbSearch.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSearch.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbSearch.MaintainState = True
        Me.xtbSearch.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbSearch.Name = "xtbSearch"
        Me.xtbSearch.Persist = False
        Me.xtbSearch.RangeMax = 0R
        Me.xtbSearch.RangeMin = 0R
        Me.xtbSearch.Required = False
        Me.xtbSearch.SaveData = True
        Me.xtbSearch.Size = New System.Drawing.Size(186, 20)
        Me.xtbSearch.TabIndex = 0
        Me.xtbSearch.TabOnReturnKey = True
        Me.xtbSearch.ValidData = True
        Me.xtbSearch.ValidKeys = ""
        Me.xtbSearch.ValidKeysData = Nothing
        '
        'tpgOth
        '
        Me.tpgOth.BackColor = System.Drawing.Color.Azure
        Me.tpgOth.Controls.Add(Me.lstOth)
        Me.tpgOth.Location = New System.Drawing.Point(4, 40)
        Me.tpgOth.Name = "tpgOth"
        Me.tpgOth.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgOth.Size = New System.Drawing.Size(263, 192)
        Me.tpgOth.TabIndex = 4
        Me.tpgOth.Text = "Other"
        Me.tpgOth.UseVisualStyleBackColor = True
        '
        'lstOth
        '
        Me.lstOth.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lstOth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOth.FormattingEnabled = True
        Me.lstOth.Location = New System.Drawing.Point(3, 3)
        Me.lstOth.Name = "lstOth"
        Me.lstOth.Size = New System.Drawing.Size(257, 186)
        Me.lstOth.TabIndex = 19
        '
        'tpgVol
        '
        Me.tpgVol.BackColor = System.Drawing.Color.Azure
        Me.tpgVol.Controls.Add(Me.lstVol)
        Me.tpgVol.Location = New System.Drawing.Point(4, 40)
        Me.tpgVol.Name = "tpgVol"
        Me.tpgVol.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgVol.Size = New System.Drawing.Size(263, 192)
        Me.tpgVol.TabIndex = 3
        Me.tpgVol.Text = "Volatility"
        Me.tpgVol.UseVisualStyleBackColor = True
        '
        'lstVol
        '
        Me.lstVol.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lstVol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstVol.FormattingEnabled = True
        Me.lstVol.Location = New System.Drawing.Point(3, 3)
        Me.lstVol.Name = "lstVol"
        Me.lstVol.Size = New System.Drawing.Size(257, 186)
        Me.lstVol.TabIndex = 19
        '
        'tpgOsc
        '
        Me.tpgOsc.BackColor = System.Drawing.Color.Azure
        Me.tpgOsc.Controls.Add(Me.lstOsc)
        Me.tpgOsc.Location = New System.Drawing.Point(4, 40)
        Me.tpgOsc.Name = "tpgOsc"
        Me.tpgOsc.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgOsc.Size = New System.Drawing.Size(263, 192)
        Me.tpgOsc.TabIndex = 2
        Me.tpgOsc.Text = "Oscillators"
        Me.tpgOsc.UseVisualStyleBackColor = True
        '
        'lstOsc
        '
        Me.lstOsc.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lstOsc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOsc.FormattingEnabled = True
        Me.lstOsc.Location = New System.Drawing.Point(3, 3)
        Me.lstOsc.Name = "lstOsc"
        Me.lstOsc.Size = New System.Drawing.Size(257, 186)
        Me.lstOsc.TabIndex = 19
        '
        'tpgOBOS
        '
        Me.tpgOBOS.BackColor = System.Drawing.Color.Azure
        Me.tpgOBOS.Controls.Add(Me.lstOBOS)
        Me.tpgOBOS.Location = New System.Drawing.Point(4, 40)
        Me.tpgOBOS.Name = "tpgOBOS"
        Me.tpgOBOS.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgOBOS.Size = New System.Drawing.Size(263, 192)
        Me.tpgOBOS.TabIndex = 1
        Me.tpgOBOS.Text = "OBOS"
        Me.tpgOBOS.UseVisualStyleBackColor = True
        '
        'lstOBOS
        '
        Me.lstOBOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lstOBOS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOBOS.FormattingEnabled = True
        Me.lstOBOS.Location = New System.Drawing.Point(3, 3)
        Me.lstOBOS.Name = "lstOBOS"
        Me.lstOBOS.Size = New System.Drawing.Size(257, 186)
        Me.lstOBOS.TabIndex = 19
        '
        'tpgMom
        '
        Me.tpgMom.BackColor = System.Drawing.Color.Azure
        Me.tpgMom.Controls.Add(Me.lstMom)
        Me.tpgMom.Location = New System.Drawing.Point(4, 40)
        Me.tpgMom.Name = "tpgMom"
        Me.tpgMom.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgMom.Size = New System.Drawing.Size(263, 192)
        Me.tpgMom.TabIndex = 0
        Me.tpgMom.Text = "Momentum"
        Me.tpgMom.UseVisualStyleBackColor = True
        '
        'lstMom
        '
        Me.lstMom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lstMom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMom.FormattingEnabled = True
        Me.lstMom.Location = New System.Drawing.Point(3, 3)
        Me.lstMom.Name = "lstMom"
        Me.lstMom.Size = New System.Drawing.Size(257, 186)
        Me.lstMom.TabIndex = 17
        '
        'tabInd
        '
        Me.tabInd.Controls.Add(Me.tpgMAs)
        Me.tabInd.Controls.Add(Me.tpgBands)
        Me.tabInd.Controls.Add(Me.tpgMom)
        Me.tabInd.Controls.Add(Me.tpgOBOS)
        Me.tabInd.Controls.Add(Me.tpgOsc)
        Me.tabInd.Controls.Add(Me.tpgVol)
        Me.tabInd.Controls.Add(Me.tpgOth)
        Me.tabInd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabInd.Location = New System.Drawing.Point(0, 27)
        Me.tabInd.Multiline = True
        Me.tabInd.Name = "tabInd"
        Me.tabInd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tabInd.SelectedIndex = 0
        Me.tabInd.Size = New System.Drawing.Size(271, 236)
        Me.tabInd.TabIndex = 1
        '
        'tpgMAs
        '
        Me.tpgMAs.Controls.Add(Me.lstMA)
        Me.tpgMAs.Location = New System.Drawing.Point(4, 40)
        Me.tpgMAs.Name = "tpgMAs"
        Me.tpgMAs.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgMAs.Size = New System.Drawing.Size(263, 192)
        Me.tpgMAs.TabIndex = 5
        Me.tpgMAs.Text = "Mov Avgs"
        Me.tpgMAs.UseVisualStyleBackColor = True
        '
        'lstMA
        '
        Me.lstMA.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lstMA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMA.FormattingEnabled = True
        Me.lstMA.Location = New System.Drawing.Point(3, 3)
        Me.lstMA.Name = "lstMA"
        Me.lstMA.Size = New System.Drawing.Size(257, 186)
        Me.lstMA.TabIndex = 18
        '
        'tpgBands
        '
        Me.tpgBands.Controls.Add(Me.lstBand)
        Me.tpgBands.Location = New System.Drawing.Point(4, 40)
        Me.tpgBands.Name = "tpgBands"
        Me.tpgBands.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgBands.Size = New System.Drawing.Size(263, 192)
        Me.tpgBands.TabIndex = 6
        Me.tpgBands.Text = "Bands,Channels"
        Me.tpgBands.UseVisualStyleBackColor = True
        '
        'lstBand
        '
        Me.lstBand.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lstBand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstBand.FormattingEnabled = True
        Me.lstBand.Location = New System.Drawing.Point(3, 3)
        Me.lstBand.Name = "lstBand"
        Me.lstBand.Size = New System.Drawing.Size(257, 186)
        Me.lstBand.TabIndex = 18
        '
        'pnlBkTest
        '
        Me.pnlBkTest.Controls.Add(Me.lstPopInd)
        Me.pnlBkTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBkTest.Location = New System.Drawing.Point(0, 27)
        Me.pnlBkTest.Name = "pnlBkTest"
        Me.pnlBkTest.Size = New System.Drawing.Size(271, 236)
        Me.pnlBkTest.TabIndex = 3
        '
        'lstPopInd
        '
        Me.lstPopInd.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lstPopInd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPopInd.FormattingEnabled = True
        Me.lstPopInd.Location = New System.Drawing.Point(0, 0)
        Me.lstPopInd.Name = "lstPopInd"
        Me.lstPopInd.Size = New System.Drawing.Size(271, 225)
        Me.lstPopInd.TabIndex = 19
        '
        'frmIndNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(271, 263)
        Me.Controls.Add(Me.pnlBkTest)
        Me.Controls.Add(Me.tabInd)
        Me.Controls.Add(Me.pnlSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmIndNew"
        Me.Text = "Indicators"
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.tpgOth.ResumeLayout(False)
        Me.tpgVol.ResumeLayout(False)
        Me.tpgOsc.ResumeLayout(False)
        Me.tpgOBOS.ResumeLayout(False)
        Me.tpgMom.ResumeLayout(False)
        Me.tabInd.ResumeLayout(False)
        Me.tpgMAs.ResumeLayout(False)
        Me.tpgBands.ResumeLayout(False)
        Me.pnlBkTest.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents xtbSearch As xtb.xtb
    Friend WithEvents tpgOth As System.Windows.Forms.TabPage
    Friend WithEvents lstOth As System.Windows.Forms.ListBox
    Friend WithEvents tpgVol As System.Windows.Forms.TabPage
    Friend WithEvents lstVol As System.Windows.Forms.ListBox
    Friend WithEvents tpgOsc As System.Windows.Forms.TabPage
    Friend WithEvents lstOsc As System.Windows.Forms.ListBox
    Friend WithEvents tpgOBOS As System.Windows.Forms.TabPage
    Friend WithEvents lstOBOS As System.Windows.Forms.ListBox
    Friend WithEvents tpgMom As System.Windows.Forms.TabPage
    Friend WithEvents lstMom As System.Windows.Forms.ListBox
    Friend WithEvents tabInd As System.Windows.Forms.TabControl
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents tpgMAs As System.Windows.Forms.TabPage
    Friend WithEvents lstMA As System.Windows.Forms.ListBox
    Friend WithEvents tpgBands As System.Windows.Forms.TabPage
    Friend WithEvents lstBand As System.Windows.Forms.ListBox
    Friend WithEvents pnlBkTest As System.Windows.Forms.Panel
    Friend WithEvents lstPopInd As System.Windows.Forms.ListBox
End Class
