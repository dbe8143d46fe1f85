<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMMWParams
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
        Me.components = New System.ComponentModel.Container
        Me.lblMMCont1 = New System.Windows.Forms.Label
        Me.lblNMCont1 = New System.Windows.Forms.Label
        Me.lblMMCont = New System.Windows.Forms.Label
        Me.lblNMCont = New System.Windows.Forms.Label
        Me.grpBids = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.xtbBidQty = New xtb.xtb(Me.components)
        Me.xtbBidPrDecr = New xtb.xtb(Me.components)
        Me.xtbBids = New xtb.xtb(Me.components)
        Me.grpAsks = New System.Windows.Forms.GroupBox
        Me.xtbAskPrIncr = New xtb.xtb(Me.components)
        Me.xtbAsks = New xtb.xtb(Me.components)
        Me.xtbAskQty = New xtb.xtb(Me.components)
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpBids.SuspendLayout()
        Me.grpAsks.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMMCont1
        '
        Me.lblMMCont1.AutoSize = True
        Me.lblMMCont1.Location = New System.Drawing.Point(12, 9)
        Me.lblMMCont1.Name = "lblMMCont1"
        Me.lblMMCont1.Size = New System.Drawing.Size(82, 13)
        Me.lblMMCont1.TabIndex = 0
        Me.lblMMCont1.Text = "MCX Contract : "
        '
        'lblNMCont1
        '
        Me.lblNMCont1.AutoSize = True
        Me.lblNMCont1.Location = New System.Drawing.Point(12, 38)
        Me.lblNMCont1.Name = "lblNMCont1"
        Me.lblNMCont1.Size = New System.Drawing.Size(93, 13)
        Me.lblNMCont1.TabIndex = 2
        Me.lblNMCont1.Text = "NCDEX Contract :"
        '
        'lblMMCont
        '
        Me.lblMMCont.AutoSize = True
        Me.lblMMCont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMMCont.Location = New System.Drawing.Point(111, 9)
        Me.lblMMCont.Name = "lblMMCont"
        Me.lblMMCont.Size = New System.Drawing.Size(45, 13)
        Me.lblMMCont.TabIndex = 1
        Me.lblMMCont.Text = "Label3"
        '
        'lblNMCont
        '
        Me.lblNMCont.AutoSize = True
        Me.lblNMCont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNMCont.Location = New System.Drawing.Point(111, 38)
        Me.lblNMCont.Name = "lblNMCont"
        Me.lblNMCont.Size = New System.Drawing.Size(45, 13)
        Me.lblNMCont.TabIndex = 3
        Me.lblNMCont.Text = "Label4"
        '
        'grpBids
        '
        Me.grpBids.Controls.Add(Me.xtbBidPrDecr)
        Me.grpBids.Controls.Add(Me.xtbBids)
        Me.grpBids.Controls.Add(Me.xtbBidQty)
        Me.grpBids.Controls.Add(Me.Label3)
        Me.grpBids.Controls.Add(Me.Label2)
        Me.grpBids.Controls.Add(Me.Label1)
        Me.grpBids.Location = New System.Drawing.Point(15, 67)
        Me.grpBids.Name = "grpBids"
        Me.grpBids.Size = New System.Drawing.Size(132, 100)
        Me.grpBids.TabIndex = 4
        Me.grpBids.TabStop = False
        Me.grpBids.Text = "BID"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Quantity"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Price Decr"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "No of Bids"
        '
        'xtbBidQty
        '
        Me.xtbBidQty.Alignment = 0
        Me.xtbBidQty.AllowNegative = False
        Me.xtbBidQty.AllowSpaces = False
        Me.xtbBidQty.AllowSplChars = False
        Me.xtbBidQty.Appearance = 0
        Me.xtbBidQty.AssocCtl = ""
        Me.xtbBidQty.AutoCorrectDates = True
        Me.xtbBidQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBidQty.BorderStyle1 = 1
        Me.xtbBidQty.CaseType = xtb.xtb.eCaseType.NoCase
        Me.xtbBidQty.DataType = xtb.xtb.eDataType.IntType
        Me.xtbBidQty.DateMask = "dd/mm/yyyy"
        Me.xtbBidQty.DecimalPlaces = CType(0, Short)
        Me.xtbBidQty.DefaultText = ""
        Me.xtbBidQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBidQty.Editable = True
        Me.xtbBidQty.FieldName = ""
        Me.xtbBidQty.ForeColor = System.Drawing.Color.Black
        Me.xtbBidQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBidQty.InlineLabel = ""
        Me.xtbBidQty.Location = New System.Drawing.Point(73, 23)
        Me.xtbBidQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBidQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBidQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBidQty.MaintainState = True
        Me.xtbBidQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBidQty.Name = "xtbBidQty"
        Me.xtbBidQty.Persist = False
        Me.xtbBidQty.RangeMax = 0
        Me.xtbBidQty.RangeMin = 0
        Me.xtbBidQty.Required = True
        Me.xtbBidQty.SaveData = True
        Me.xtbBidQty.Size = New System.Drawing.Size(49, 20)
        Me.xtbBidQty.TabIndex = 1
        Me.xtbBidQty.TabOnReturnKey = True
        Me.xtbBidQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBidQty.ValidData = False
        Me.xtbBidQty.ValidKeys = ""
        Me.xtbBidQty.ValidKeysData = Nothing
        '
        'xtbBidPrDecr
        '
        Me.xtbBidPrDecr.Alignment = 0
        Me.xtbBidPrDecr.AllowNegative = False
        Me.xtbBidPrDecr.AllowSpaces = False
        Me.xtbBidPrDecr.AllowSplChars = False
        Me.xtbBidPrDecr.Appearance = 0
        Me.xtbBidPrDecr.AssocCtl = ""
        Me.xtbBidPrDecr.AutoCorrectDates = True
        Me.xtbBidPrDecr.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBidPrDecr.BorderStyle1 = 1
        Me.xtbBidPrDecr.CaseType = xtb.xtb.eCaseType.NoCase
        Me.xtbBidPrDecr.DataType = xtb.xtb.eDataType.FourDecimal
        Me.xtbBidPrDecr.DateMask = "dd/mm/yyyy"
        Me.xtbBidPrDecr.DecimalPlaces = CType(2, Short)
        Me.xtbBidPrDecr.DefaultText = ""
        Me.xtbBidPrDecr.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBidPrDecr.Editable = True
        Me.xtbBidPrDecr.FieldName = ""
        Me.xtbBidPrDecr.ForeColor = System.Drawing.Color.Black
        Me.xtbBidPrDecr.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBidPrDecr.InlineLabel = ""
        Me.xtbBidPrDecr.Location = New System.Drawing.Point(73, 48)
        Me.xtbBidPrDecr.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBidPrDecr.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBidPrDecr.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBidPrDecr.MaintainState = True
        Me.xtbBidPrDecr.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBidPrDecr.Name = "xtbBidPrDecr"
        Me.xtbBidPrDecr.Persist = False
        Me.xtbBidPrDecr.RangeMax = 0
        Me.xtbBidPrDecr.RangeMin = 0
        Me.xtbBidPrDecr.Required = True
        Me.xtbBidPrDecr.SaveData = True
        Me.xtbBidPrDecr.Size = New System.Drawing.Size(49, 20)
        Me.xtbBidPrDecr.TabIndex = 3
        Me.xtbBidPrDecr.TabOnReturnKey = True
        Me.xtbBidPrDecr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBidPrDecr.ValidData = False
        Me.xtbBidPrDecr.ValidKeys = ""
        Me.xtbBidPrDecr.ValidKeysData = Nothing
        '
        'xtbBids
        '
        Me.xtbBids.Alignment = 0
        Me.xtbBids.AllowNegative = False
        Me.xtbBids.AllowSpaces = False
        Me.xtbBids.AllowSplChars = False
        Me.xtbBids.Appearance = 0
        Me.xtbBids.AssocCtl = ""
        Me.xtbBids.AutoCorrectDates = True
        Me.xtbBids.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBids.BorderStyle1 = 1
        Me.xtbBids.CaseType = xtb.xtb.eCaseType.NoCase
        Me.xtbBids.DataType = xtb.xtb.eDataType.IntType
        Me.xtbBids.DateMask = "dd/mm/yyyy"
        Me.xtbBids.DecimalPlaces = CType(0, Short)
        Me.xtbBids.DefaultText = ""
        Me.xtbBids.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbBids.Editable = True
        Me.xtbBids.FieldName = ""
        Me.xtbBids.ForeColor = System.Drawing.Color.Black
        Me.xtbBids.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBids.InlineLabel = ""
        Me.xtbBids.Location = New System.Drawing.Point(73, 72)
        Me.xtbBids.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbBids.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBids.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbBids.MaintainState = True
        Me.xtbBids.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbBids.Name = "xtbBids"
        Me.xtbBids.Persist = False
        Me.xtbBids.RangeMax = 0
        Me.xtbBids.RangeMin = 0
        Me.xtbBids.Required = True
        Me.xtbBids.SaveData = True
        Me.xtbBids.Size = New System.Drawing.Size(49, 20)
        Me.xtbBids.TabIndex = 5
        Me.xtbBids.TabOnReturnKey = True
        Me.xtbBids.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbBids.ValidData = False
        Me.xtbBids.ValidKeys = ""
        Me.xtbBids.ValidKeysData = Nothing
        '
        'grpAsks
        '
        Me.grpAsks.Controls.Add(Me.xtbAskPrIncr)
        Me.grpAsks.Controls.Add(Me.xtbAsks)
        Me.grpAsks.Controls.Add(Me.xtbAskQty)
        Me.grpAsks.Controls.Add(Me.Label4)
        Me.grpAsks.Controls.Add(Me.Label5)
        Me.grpAsks.Controls.Add(Me.Label6)
        Me.grpAsks.Location = New System.Drawing.Point(153, 67)
        Me.grpAsks.Name = "grpAsks"
        Me.grpAsks.Size = New System.Drawing.Size(132, 100)
        Me.grpAsks.TabIndex = 5
        Me.grpAsks.TabStop = False
        Me.grpAsks.Text = "ASK"
        '
        'xtbAskPrIncr
        '
        Me.xtbAskPrIncr.Alignment = 0
        Me.xtbAskPrIncr.AllowNegative = False
        Me.xtbAskPrIncr.AllowSpaces = False
        Me.xtbAskPrIncr.AllowSplChars = False
        Me.xtbAskPrIncr.Appearance = 0
        Me.xtbAskPrIncr.AssocCtl = ""
        Me.xtbAskPrIncr.AutoCorrectDates = True
        Me.xtbAskPrIncr.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAskPrIncr.BorderStyle1 = 1
        Me.xtbAskPrIncr.CaseType = xtb.xtb.eCaseType.NoCase
        Me.xtbAskPrIncr.DataType = xtb.xtb.eDataType.FourDecimal
        Me.xtbAskPrIncr.DateMask = "dd/mm/yyyy"
        Me.xtbAskPrIncr.DecimalPlaces = CType(2, Short)
        Me.xtbAskPrIncr.DefaultText = ""
        Me.xtbAskPrIncr.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAskPrIncr.Editable = True
        Me.xtbAskPrIncr.FieldName = ""
        Me.xtbAskPrIncr.ForeColor = System.Drawing.Color.Black
        Me.xtbAskPrIncr.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAskPrIncr.InlineLabel = ""
        Me.xtbAskPrIncr.Location = New System.Drawing.Point(73, 48)
        Me.xtbAskPrIncr.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAskPrIncr.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAskPrIncr.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAskPrIncr.MaintainState = True
        Me.xtbAskPrIncr.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAskPrIncr.Name = "xtbAskPrIncr"
        Me.xtbAskPrIncr.Persist = False
        Me.xtbAskPrIncr.RangeMax = 0
        Me.xtbAskPrIncr.RangeMin = 0
        Me.xtbAskPrIncr.Required = True
        Me.xtbAskPrIncr.SaveData = True
        Me.xtbAskPrIncr.Size = New System.Drawing.Size(49, 20)
        Me.xtbAskPrIncr.TabIndex = 3
        Me.xtbAskPrIncr.TabOnReturnKey = True
        Me.xtbAskPrIncr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAskPrIncr.ValidData = False
        Me.xtbAskPrIncr.ValidKeys = ""
        Me.xtbAskPrIncr.ValidKeysData = Nothing
        '
        'xtbAsks
        '
        Me.xtbAsks.Alignment = 0
        Me.xtbAsks.AllowNegative = False
        Me.xtbAsks.AllowSpaces = False
        Me.xtbAsks.AllowSplChars = False
        Me.xtbAsks.Appearance = 0
        Me.xtbAsks.AssocCtl = ""
        Me.xtbAsks.AutoCorrectDates = True
        Me.xtbAsks.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAsks.BorderStyle1 = 1
        Me.xtbAsks.CaseType = xtb.xtb.eCaseType.NoCase
        Me.xtbAsks.DataType = xtb.xtb.eDataType.IntType
        Me.xtbAsks.DateMask = "dd/mm/yyyy"
        Me.xtbAsks.DecimalPlaces = CType(0, Short)
        Me.xtbAsks.DefaultText = ""
        Me.xtbAsks.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAsks.Editable = True
        Me.xtbAsks.FieldName = ""
        Me.xtbAsks.ForeColor = System.Drawing.Color.Black
        Me.xtbAsks.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAsks.InlineLabel = ""
        Me.xtbAsks.Location = New System.Drawing.Point(73, 72)
        Me.xtbAsks.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAsks.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAsks.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAsks.MaintainState = True
        Me.xtbAsks.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAsks.Name = "xtbAsks"
        Me.xtbAsks.Persist = False
        Me.xtbAsks.RangeMax = 0
        Me.xtbAsks.RangeMin = 0
        Me.xtbAsks.Required = True
        Me.xtbAsks.SaveData = True
        Me.xtbAsks.Size = New System.Drawing.Size(49, 20)
        Me.xtbAsks.TabIndex = 5
        Me.xtbAsks.TabOnReturnKey = True
        Me.xtbAsks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAsks.ValidData = False
        Me.xtbAsks.ValidKeys = ""
        Me.xtbAsks.ValidKeysData = Nothing
        '
        'xtbAskQty
        '
        Me.xtbAskQty.Alignment = 0
        Me.xtbAskQty.AllowNegative = False
        Me.xtbAskQty.AllowSpaces = False
        Me.xtbAskQty.AllowSplChars = False
        Me.xtbAskQty.Appearance = 0
        Me.xtbAskQty.AssocCtl = ""
        Me.xtbAskQty.AutoCorrectDates = True
        Me.xtbAskQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAskQty.BorderStyle1 = 1
        Me.xtbAskQty.CaseType = xtb.xtb.eCaseType.NoCase
        Me.xtbAskQty.DataType = xtb.xtb.eDataType.IntType
        Me.xtbAskQty.DateMask = "dd/mm/yyyy"
        Me.xtbAskQty.DecimalPlaces = CType(0, Short)
        Me.xtbAskQty.DefaultText = ""
        Me.xtbAskQty.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbAskQty.Editable = True
        Me.xtbAskQty.FieldName = ""
        Me.xtbAskQty.ForeColor = System.Drawing.Color.Black
        Me.xtbAskQty.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAskQty.InlineLabel = ""
        Me.xtbAskQty.Location = New System.Drawing.Point(73, 23)
        Me.xtbAskQty.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbAskQty.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAskQty.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbAskQty.MaintainState = True
        Me.xtbAskQty.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbAskQty.Name = "xtbAskQty"
        Me.xtbAskQty.Persist = False
        Me.xtbAskQty.RangeMax = 0
        Me.xtbAskQty.RangeMin = 0
        Me.xtbAskQty.Required = True
        Me.xtbAskQty.SaveData = True
        Me.xtbAskQty.Size = New System.Drawing.Size(49, 20)
        Me.xtbAskQty.TabIndex = 1
        Me.xtbAskQty.TabOnReturnKey = True
        Me.xtbAskQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.xtbAskQty.ValidData = False
        Me.xtbAskQty.ValidKeys = ""
        Me.xtbAskQty.ValidKeysData = Nothing
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "No of Asks"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Price Incr"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Quantity"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(136, 184)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(210, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmMMWParams
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(303, 219)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpAsks)
        Me.Controls.Add(Me.grpBids)
        Me.Controls.Add(Me.lblNMCont)
        Me.Controls.Add(Me.lblMMCont)
        Me.Controls.Add(Me.lblNMCont1)
        Me.Controls.Add(Me.lblMMCont1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmMMWParams"
        Me.Text = "Parameters for Market Making "
        Me.grpBids.ResumeLayout(False)
        Me.grpBids.PerformLayout()
        Me.grpAsks.ResumeLayout(False)
        Me.grpAsks.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMMCont1 As System.Windows.Forms.Label
    Friend WithEvents lblNMCont1 As System.Windows.Forms.Label
    Friend WithEvents lblMMCont As System.Windows.Forms.Label
    Friend WithEvents lblNMCont As System.Windows.Forms.Label
    Friend WithEvents grpBids As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents xtbBidQty As xtb.xtb
    Friend WithEvents xtbBidPrDecr As xtb.xtb
    Friend WithEvents xtbBids As xtb.xtb
    Friend WithEvents grpAsks As System.Windows.Forms.GroupBox
    Friend WithEvents xtbAskPrIncr As xtb.xtb
    Friend WithEvents xtbAsks As xtb.xtb
    Friend WithEvents xtbAskQty As xtb.xtb
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
