<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlgoDefn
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlgoDefn))
        Me.btnNew = New System.Windows.Forms.Button
        Me.tabAlgo = New System.Windows.Forms.TabControl
        Me.tpgLong = New System.Windows.Forms.TabPage
        Me.tpgLongTP = New System.Windows.Forms.TabPage
        Me.tpgLongSL = New System.Windows.Forms.TabPage
        Me.tpgShort = New System.Windows.Forms.TabPage
        Me.tpgShortTP = New System.Windows.Forms.TabPage
        Me.tpgShortSL = New System.Windows.Forms.TabPage
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.pnlAlgo = New System.Windows.Forms.Panel
        Me.pnlTPSL = New System.Windows.Forms.Panel
        Me.Xtb1 = New xtb.xtb(Me.components)
        Me.lblTPPErc = New System.Windows.Forms.Label
        Me.xtbTkProf = New xtb.xtb(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTkProf = New System.Windows.Forms.Label
        Me.btnBOAlgoC = New System.Windows.Forms.Button
        Me.btnIndAlgoC = New System.Windows.Forms.Button
        Me.btnBandAlgoC = New System.Windows.Forms.Button
        Me.btnMAAlgoC = New System.Windows.Forms.Button
        Me.btnPrAlgoC = New System.Windows.Forms.Button
        Me.cfgAlgo = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblAlgoDefn = New System.Windows.Forms.Label
        Me.btnNot = New System.Windows.Forms.Button
        Me.btnOR = New System.Windows.Forms.Button
        Me.btnOpenBrkt = New System.Windows.Forms.Button
        Me.btnCloseBrkt = New System.Windows.Forms.Button
        Me.btnAND = New System.Windows.Forms.Button
        Me.lblBO = New System.Windows.Forms.Label
        Me.lblInd = New System.Windows.Forms.Label
        Me.lblBands = New System.Windows.Forms.Label
        Me.lblMA = New System.Windows.Forms.Label
        Me.lblPrice = New System.Windows.Forms.Label
        Me.btnLoad = New System.Windows.Forms.Button
        Me.tabAlgo.SuspendLayout()
        Me.pnlAlgo.SuspendLayout()
        Me.pnlTPSL.SuspendLayout()
        CType(Me.cfgAlgo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(488, 8)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 23)
        Me.btnNew.TabIndex = 2
        Me.btnNew.Text = "Create New"
        Me.btnNew.UseVisualStyleBackColor = False
        '
        'tabAlgo
        '
        Me.tabAlgo.Controls.Add(Me.tpgLong)
        Me.tabAlgo.Controls.Add(Me.tpgLongTP)
        Me.tabAlgo.Controls.Add(Me.tpgLongSL)
        Me.tabAlgo.Controls.Add(Me.tpgShort)
        Me.tabAlgo.Controls.Add(Me.tpgShortTP)
        Me.tabAlgo.Controls.Add(Me.tpgShortSL)
        Me.tabAlgo.Location = New System.Drawing.Point(12, 43)
        Me.tabAlgo.Name = "tabAlgo"
        Me.tabAlgo.SelectedIndex = 0
        Me.tabAlgo.Size = New System.Drawing.Size(551, 23)
        Me.tabAlgo.TabIndex = 3
        '
        'tpgLong
        '
        Me.tpgLong.Location = New System.Drawing.Point(4, 22)
        Me.tpgLong.Name = "tpgLong"
        Me.tpgLong.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgLong.Size = New System.Drawing.Size(543, 0)
        Me.tpgLong.TabIndex = 0
        Me.tpgLong.Text = "Initiate Long"
        Me.tpgLong.UseVisualStyleBackColor = True
        '
        'tpgLongTP
        '
        Me.tpgLongTP.Location = New System.Drawing.Point(4, 22)
        Me.tpgLongTP.Name = "tpgLongTP"
        Me.tpgLongTP.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgLongTP.Size = New System.Drawing.Size(543, -3)
        Me.tpgLongTP.TabIndex = 1
        Me.tpgLongTP.Text = "Long Take Profit"
        Me.tpgLongTP.UseVisualStyleBackColor = True
        '
        'tpgLongSL
        '
        Me.tpgLongSL.Location = New System.Drawing.Point(4, 22)
        Me.tpgLongSL.Name = "tpgLongSL"
        Me.tpgLongSL.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgLongSL.Size = New System.Drawing.Size(543, -3)
        Me.tpgLongSL.TabIndex = 2
        Me.tpgLongSL.Text = "Long Stop Loss"
        Me.tpgLongSL.UseVisualStyleBackColor = True
        '
        'tpgShort
        '
        Me.tpgShort.Location = New System.Drawing.Point(4, 22)
        Me.tpgShort.Name = "tpgShort"
        Me.tpgShort.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgShort.Size = New System.Drawing.Size(543, -3)
        Me.tpgShort.TabIndex = 3
        Me.tpgShort.Text = "Initiate Short"
        Me.tpgShort.UseVisualStyleBackColor = True
        '
        'tpgShortTP
        '
        Me.tpgShortTP.Location = New System.Drawing.Point(4, 22)
        Me.tpgShortTP.Name = "tpgShortTP"
        Me.tpgShortTP.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgShortTP.Size = New System.Drawing.Size(543, -3)
        Me.tpgShortTP.TabIndex = 4
        Me.tpgShortTP.Text = "Short Take Profit"
        Me.tpgShortTP.UseVisualStyleBackColor = True
        '
        'tpgShortSL
        '
        Me.tpgShortSL.Location = New System.Drawing.Point(4, 22)
        Me.tpgShortSL.Name = "tpgShortSL"
        Me.tpgShortSL.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgShortSL.Size = New System.Drawing.Size(543, -3)
        Me.tpgShortSL.TabIndex = 5
        Me.tpgShortSL.Text = "Short Stop Loss"
        Me.tpgShortSL.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(413, 419)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(488, 419)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'pnlAlgo
        '
        Me.pnlAlgo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAlgo.Controls.Add(Me.pnlTPSL)
        Me.pnlAlgo.Controls.Add(Me.btnBOAlgoC)
        Me.pnlAlgo.Controls.Add(Me.btnIndAlgoC)
        Me.pnlAlgo.Controls.Add(Me.btnBandAlgoC)
        Me.pnlAlgo.Controls.Add(Me.btnMAAlgoC)
        Me.pnlAlgo.Controls.Add(Me.btnPrAlgoC)
        Me.pnlAlgo.Controls.Add(Me.cfgAlgo)
        Me.pnlAlgo.Controls.Add(Me.lblAlgoDefn)
        Me.pnlAlgo.Controls.Add(Me.btnNot)
        Me.pnlAlgo.Controls.Add(Me.btnOR)
        Me.pnlAlgo.Controls.Add(Me.btnOpenBrkt)
        Me.pnlAlgo.Controls.Add(Me.btnCloseBrkt)
        Me.pnlAlgo.Controls.Add(Me.btnAND)
        Me.pnlAlgo.Controls.Add(Me.lblBO)
        Me.pnlAlgo.Controls.Add(Me.lblInd)
        Me.pnlAlgo.Controls.Add(Me.lblBands)
        Me.pnlAlgo.Controls.Add(Me.lblMA)
        Me.pnlAlgo.Controls.Add(Me.lblPrice)
        Me.pnlAlgo.Location = New System.Drawing.Point(12, 65)
        Me.pnlAlgo.Name = "pnlAlgo"
        Me.pnlAlgo.Size = New System.Drawing.Size(551, 348)
        Me.pnlAlgo.TabIndex = 4
        '
        'pnlTPSL
        '
        Me.pnlTPSL.Controls.Add(Me.Xtb1)
        Me.pnlTPSL.Controls.Add(Me.lblTPPErc)
        Me.pnlTPSL.Controls.Add(Me.xtbTkProf)
        Me.pnlTPSL.Controls.Add(Me.Label1)
        Me.pnlTPSL.Controls.Add(Me.lblTkProf)
        Me.pnlTPSL.Location = New System.Drawing.Point(9, 314)
        Me.pnlTPSL.Name = "pnlTPSL"
        Me.pnlTPSL.Size = New System.Drawing.Size(488, 25)
        Me.pnlTPSL.TabIndex = 61
        '
        'Xtb1
        '
        Me.Xtb1.Alignment = 0
        Me.Xtb1.AllowNegative = False
        Me.Xtb1.AllowSpaces = True
        Me.Xtb1.AllowSplChars = False
        Me.Xtb1.Appearance = 0
        Me.Xtb1.AssocCtl = ""
        Me.Xtb1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Xtb1.BorderStyle1 = 1
        Me.Xtb1.CaseType = xtb.xtb.eCaseType.xtb_None
        Me.Xtb1.DataType = xtb.xtb.eDataType.CHAR
        Me.Xtb1.DateMask = "dd/mm/yyyy"
        Me.Xtb1.DecimalPlaces = CType(2, Short)
        Me.Xtb1.DefaultText = ""
        Me.Xtb1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.Xtb1.Editable = True
        Me.Xtb1.FieldName = ""
        Me.Xtb1.ForeColor = System.Drawing.Color.Black
        Me.Xtb1.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Xtb1.InlineLabel = ""
        Me.Xtb1.Location = New System.Drawing.Point(421, 3)
        Me.Xtb1.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.Xtb1.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Xtb1.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Xtb1.MaintainState = True
        Me.Xtb1.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Xtb1.Name = "Xtb1"
        Me.Xtb1.Persist = False
        Me.Xtb1.RangeMax = 0
        Me.Xtb1.RangeMin = 0
        Me.Xtb1.Required = True
        Me.Xtb1.SaveData = True
        Me.Xtb1.Size = New System.Drawing.Size(53, 20)
        Me.Xtb1.TabIndex = 60
        Me.Xtb1.TabOnReturnKey = True
        Me.Xtb1.ValidData = False
        Me.Xtb1.ValidKeys = ""
        Me.Xtb1.ValidKeysData = Nothing
        '
        'lblTPPErc
        '
        Me.lblTPPErc.AutoSize = True
        Me.lblTPPErc.Location = New System.Drawing.Point(287, 6)
        Me.lblTPPErc.Name = "lblTPPErc"
        Me.lblTPPErc.Size = New System.Drawing.Size(128, 13)
        Me.lblTPPErc.TabIndex = 59
        Me.lblTPPErc.Text = "Percentage of Entry Price"
        '
        'xtbTkProf
        '
        Me.xtbTkProf.Alignment = 0
        Me.xtbTkProf.AllowNegative = False
        Me.xtbTkProf.AllowSpaces = True
        Me.xtbTkProf.AllowSplChars = False
        Me.xtbTkProf.Appearance = 0
        Me.xtbTkProf.AssocCtl = ""
        Me.xtbTkProf.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTkProf.BorderStyle1 = 1
        Me.xtbTkProf.CaseType = xtb.xtb.eCaseType.xtb_None
        Me.xtbTkProf.DataType = xtb.xtb.eDataType.CHAR
        Me.xtbTkProf.DateMask = "dd/mm/yyyy"
        Me.xtbTkProf.DecimalPlaces = CType(2, Short)
        Me.xtbTkProf.DefaultText = ""
        Me.xtbTkProf.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbTkProf.Editable = True
        Me.xtbTkProf.FieldName = ""
        Me.xtbTkProf.ForeColor = System.Drawing.Color.Black
        Me.xtbTkProf.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTkProf.InlineLabel = ""
        Me.xtbTkProf.Location = New System.Drawing.Point(165, 3)
        Me.xtbTkProf.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbTkProf.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTkProf.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbTkProf.MaintainState = True
        Me.xtbTkProf.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbTkProf.Name = "xtbTkProf"
        Me.xtbTkProf.Persist = False
        Me.xtbTkProf.RangeMax = 0
        Me.xtbTkProf.RangeMin = 0
        Me.xtbTkProf.Required = True
        Me.xtbTkProf.SaveData = True
        Me.xtbTkProf.Size = New System.Drawing.Size(100, 20)
        Me.xtbTkProf.TabIndex = 58
        Me.xtbTkProf.TabOnReturnKey = True
        Me.xtbTkProf.ValidData = False
        Me.xtbTkProf.ValidKeys = ""
        Me.xtbTkProf.ValidKeysData = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(76, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Absolute Amount"
        '
        'lblTkProf
        '
        Me.lblTkProf.AutoSize = True
        Me.lblTkProf.Location = New System.Drawing.Point(0, 6)
        Me.lblTkProf.Name = "lblTkProf"
        Me.lblTkProf.Size = New System.Drawing.Size(65, 13)
        Me.lblTkProf.TabIndex = 57
        Me.lblTkProf.Text = "Take Profit :"
        '
        'btnBOAlgoC
        '
        Me.btnBOAlgoC.Location = New System.Drawing.Point(437, 127)
        Me.btnBOAlgoC.Name = "btnBOAlgoC"
        Me.btnBOAlgoC.Size = New System.Drawing.Size(104, 23)
        Me.btnBOAlgoC.TabIndex = 56
        Me.btnBOAlgoC.Text = "Algo Criteria"
        Me.btnBOAlgoC.UseVisualStyleBackColor = False
        '
        'btnIndAlgoC
        '
        Me.btnIndAlgoC.Location = New System.Drawing.Point(437, 99)
        Me.btnIndAlgoC.Name = "btnIndAlgoC"
        Me.btnIndAlgoC.Size = New System.Drawing.Size(104, 23)
        Me.btnIndAlgoC.TabIndex = 56
        Me.btnIndAlgoC.Text = "Algo Criteria"
        Me.btnIndAlgoC.UseVisualStyleBackColor = False
        '
        'btnBandAlgoC
        '
        Me.btnBandAlgoC.Location = New System.Drawing.Point(436, 71)
        Me.btnBandAlgoC.Name = "btnBandAlgoC"
        Me.btnBandAlgoC.Size = New System.Drawing.Size(104, 23)
        Me.btnBandAlgoC.TabIndex = 56
        Me.btnBandAlgoC.Text = "Algo Criteria"
        Me.btnBandAlgoC.UseVisualStyleBackColor = False
        '
        'btnMAAlgoC
        '
        Me.btnMAAlgoC.Location = New System.Drawing.Point(436, 43)
        Me.btnMAAlgoC.Name = "btnMAAlgoC"
        Me.btnMAAlgoC.Size = New System.Drawing.Size(104, 23)
        Me.btnMAAlgoC.TabIndex = 56
        Me.btnMAAlgoC.Text = "Algo Criteria"
        Me.btnMAAlgoC.UseVisualStyleBackColor = False
        '
        'btnPrAlgoC
        '
        Me.btnPrAlgoC.Location = New System.Drawing.Point(436, 14)
        Me.btnPrAlgoC.Name = "btnPrAlgoC"
        Me.btnPrAlgoC.Size = New System.Drawing.Size(104, 23)
        Me.btnPrAlgoC.TabIndex = 56
        Me.btnPrAlgoC.Text = "Algo Criteria"
        Me.btnPrAlgoC.UseVisualStyleBackColor = False
        '
        'cfgAlgo
        '
        Me.cfgAlgo.AllowDelete = True
        Me.cfgAlgo.AllowEditing = False
        Me.cfgAlgo.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.cfgAlgo.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.cfgAlgo.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cfgAlgo.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cfgAlgo.ColumnInfo = "5,0,0,0,0,85,Columns:0{Width:1;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:20;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Widt" & _
            "h:430;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:20;}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:38;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.cfgAlgo.Location = New System.Drawing.Point(9, 194)
        Me.cfgAlgo.Name = "cfgAlgo"
        Me.cfgAlgo.Rows.Count = 1
        Me.cfgAlgo.Rows.DefaultSize = 17
        Me.cfgAlgo.Rows.Fixed = 0
        Me.cfgAlgo.Size = New System.Drawing.Size(531, 111)
        Me.cfgAlgo.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("cfgAlgo.Styles"))
        Me.cfgAlgo.TabIndex = 54
        '
        'lblAlgoDefn
        '
        Me.lblAlgoDefn.AutoSize = True
        Me.lblAlgoDefn.Location = New System.Drawing.Point(9, 178)
        Me.lblAlgoDefn.Name = "lblAlgoDefn"
        Me.lblAlgoDefn.Size = New System.Drawing.Size(51, 13)
        Me.lblAlgoDefn.TabIndex = 53
        Me.lblAlgoDefn.Text = "AlgoDefn"
        '
        'btnNot
        '
        Me.btnNot.Location = New System.Drawing.Point(494, 158)
        Me.btnNot.Name = "btnNot"
        Me.btnNot.Size = New System.Drawing.Size(46, 23)
        Me.btnNot.TabIndex = 52
        Me.btnNot.Text = "NOT"
        Me.btnNot.UseVisualStyleBackColor = False
        '
        'btnOR
        '
        Me.btnOR.Location = New System.Drawing.Point(448, 158)
        Me.btnOR.Name = "btnOR"
        Me.btnOR.Size = New System.Drawing.Size(46, 23)
        Me.btnOR.TabIndex = 52
        Me.btnOR.Text = "OR"
        Me.btnOR.UseVisualStyleBackColor = False
        '
        'btnOpenBrkt
        '
        Me.btnOpenBrkt.Location = New System.Drawing.Point(365, 158)
        Me.btnOpenBrkt.Name = "btnOpenBrkt"
        Me.btnOpenBrkt.Size = New System.Drawing.Size(16, 23)
        Me.btnOpenBrkt.TabIndex = 51
        Me.btnOpenBrkt.Text = "("
        Me.btnOpenBrkt.UseVisualStyleBackColor = False
        '
        'btnCloseBrkt
        '
        Me.btnCloseBrkt.Location = New System.Drawing.Point(381, 158)
        Me.btnCloseBrkt.Name = "btnCloseBrkt"
        Me.btnCloseBrkt.Size = New System.Drawing.Size(16, 23)
        Me.btnCloseBrkt.TabIndex = 51
        Me.btnCloseBrkt.Text = ")"
        Me.btnCloseBrkt.UseVisualStyleBackColor = False
        '
        'btnAND
        '
        Me.btnAND.Location = New System.Drawing.Point(402, 158)
        Me.btnAND.Name = "btnAND"
        Me.btnAND.Size = New System.Drawing.Size(46, 23)
        Me.btnAND.TabIndex = 51
        Me.btnAND.Text = "AND"
        Me.btnAND.UseVisualStyleBackColor = False
        '
        'lblBO
        '
        Me.lblBO.AutoSize = True
        Me.lblBO.Location = New System.Drawing.Point(9, 131)
        Me.lblBO.Name = "lblBO"
        Me.lblBO.Size = New System.Drawing.Size(251, 13)
        Me.lblBO.TabIndex = 17
        Me.lblBO.Text = "Break Out - Pivot Point, Support && Resistance Lines"
        '
        'lblInd
        '
        Me.lblInd.AutoSize = True
        Me.lblInd.Location = New System.Drawing.Point(9, 103)
        Me.lblInd.Name = "lblInd"
        Me.lblInd.Size = New System.Drawing.Size(82, 13)
        Me.lblInd.TabIndex = 17
        Me.lblInd.Text = "Other Indicators"
        '
        'lblBands
        '
        Me.lblBands.AutoSize = True
        Me.lblBands.Location = New System.Drawing.Point(9, 75)
        Me.lblBands.Name = "lblBands"
        Me.lblBands.Size = New System.Drawing.Size(134, 13)
        Me.lblBands.TabIndex = 14
        Me.lblBands.Text = "Bands, Channels, Overlays"
        '
        'lblMA
        '
        Me.lblMA.AutoSize = True
        Me.lblMA.Location = New System.Drawing.Point(9, 47)
        Me.lblMA.Name = "lblMA"
        Me.lblMA.Size = New System.Drawing.Size(73, 13)
        Me.lblMA.TabIndex = 5
        Me.lblMA.Text = "MA Crossover"
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Location = New System.Drawing.Point(9, 19)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(81, 13)
        Me.lblPrice.TabIndex = 0
        Me.lblPrice.Text = "Price Crossover"
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(12, 8)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(125, 23)
        Me.btnLoad.TabIndex = 2
        Me.btnLoad.Text = "Load Saved Algos"
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'frmAlgoDefn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(575, 451)
        Me.Controls.Add(Me.pnlAlgo)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tabAlgo)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.btnNew)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAlgoDefn"
        Me.Text = "Algorithm Definition"
        Me.tabAlgo.ResumeLayout(False)
        Me.pnlAlgo.ResumeLayout(False)
        Me.pnlAlgo.PerformLayout()
        Me.pnlTPSL.ResumeLayout(False)
        Me.pnlTPSL.PerformLayout()
        CType(Me.cfgAlgo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents tabAlgo As System.Windows.Forms.TabControl
    Friend WithEvents tpgLong As System.Windows.Forms.TabPage
    Friend WithEvents tpgLongTP As System.Windows.Forms.TabPage
    Friend WithEvents tpgLongSL As System.Windows.Forms.TabPage
    Friend WithEvents tpgShort As System.Windows.Forms.TabPage
    Friend WithEvents tpgShortTP As System.Windows.Forms.TabPage
    Friend WithEvents tpgShortSL As System.Windows.Forms.TabPage
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlAlgo As System.Windows.Forms.Panel
    Friend WithEvents lblAlgoDefn As System.Windows.Forms.Label
    Friend WithEvents btnOR As System.Windows.Forms.Button
    Friend WithEvents btnAND As System.Windows.Forms.Button
    Friend WithEvents lblInd As System.Windows.Forms.Label
    Friend WithEvents lblBands As System.Windows.Forms.Label
    Friend WithEvents lblMA As System.Windows.Forms.Label
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents btnOpenBrkt As System.Windows.Forms.Button
    Friend WithEvents btnCloseBrkt As System.Windows.Forms.Button
    Friend WithEvents cfgAlgo As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnBandAlgoC As System.Windows.Forms.Button
    Friend WithEvents btnMAAlgoC As System.Windows.Forms.Button
    Friend WithEvents btnPrAlgoC As System.Windows.Forms.Button
    Friend WithEvents btnIndAlgoC As System.Windows.Forms.Button
    Friend WithEvents btnNot As System.Windows.Forms.Button
    Friend WithEvents btnBOAlgoC As System.Windows.Forms.Button
    Friend WithEvents lblBO As System.Windows.Forms.Label
    Friend WithEvents Xtb1 As xtb.xtb
    Friend WithEvents lblTPPErc As System.Windows.Forms.Label
    Friend WithEvents xtbTkProf As xtb.xtb
    Friend WithEvents lblTkProf As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlTPSL As System.Windows.Forms.Panel
    Friend WithEvents btnLoad As System.Windows.Forms.Button
End Class
