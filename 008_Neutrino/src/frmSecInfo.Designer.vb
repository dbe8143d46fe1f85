<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSecInfo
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
        Me.tlsAddScrip = New System.Windows.Forms.ToolStrip
        Me.tscSegment = New System.Windows.Forms.ToolStripComboBox
        Me.tscNSEScrips = New System.Windows.Forms.ToolStripComboBox
        Me.tscBSEScrips = New System.Windows.Forms.ToolStripComboBox
        Me.tscSeries = New System.Windows.Forms.ToolStripComboBox
        Me.tscNMInstType = New System.Windows.Forms.ToolStripComboBox
        Me.tscUnderlying = New System.Windows.Forms.ToolStripComboBox
        Me.tscICEXUnderlying = New System.Windows.Forms.ToolStripComboBox
        Me.tscInstType = New System.Windows.Forms.ToolStripComboBox
        Me.tscExpiry = New System.Windows.Forms.ToolStripComboBox
        Me.tscStrikePrice = New System.Windows.Forms.ToolStripComboBox
        Me.pnlBasicDet = New System.Windows.Forms.Panel
        Me.lblMktCap = New System.Windows.Forms.Label
        Me.lblMktCap1 = New System.Windows.Forms.Label
        Me.lblPreOpen = New System.Windows.Forms.Label
        Me.lblPreOpen1 = New System.Windows.Forms.Label
        Me.lblVarMgn1 = New System.Windows.Forms.Label
        Me.lblVarMgn = New System.Windows.Forms.Label
        Me.lblFV = New System.Windows.Forms.Label
        Me.lblFV1 = New System.Windows.Forms.Label
        Me.lblFrzQty = New System.Windows.Forms.Label
        Me.lblIssCap = New System.Windows.Forms.Label
        Me.lblIssCap1 = New System.Windows.Forms.Label
        Me.lblFrzQty1 = New System.Windows.Forms.Label
        Me.lblPrTick = New System.Windows.Forms.Label
        Me.lblMktLot = New System.Windows.Forms.Label
        Me.lblMktLot1 = New System.Windows.Forms.Label
        Me.lblPrTick1 = New System.Windows.Forms.Label
        Me.lblISIN = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblName1 = New System.Windows.Forms.Label
        Me.lblISIN1 = New System.Windows.Forms.Label
        Me.pnlBkCl = New System.Windows.Forms.Panel
        Me.lblPurpose = New System.Windows.Forms.Label
        Me.lblPurpose1 = New System.Windows.Forms.Label
        Me.lblRec = New System.Windows.Forms.Label
        Me.lblRec1 = New System.Windows.Forms.Label
        Me.lblExDt = New System.Windows.Forms.Label
        Me.lblExDt1 = New System.Windows.Forms.Label
        Me.lblBkClDts = New System.Windows.Forms.Label
        Me.lblBkClDts1 = New System.Windows.Forms.Label
        Me.lblBkCl = New System.Windows.Forms.Label
        Me.tlsAddScrip.SuspendLayout()
        Me.pnlBasicDet.SuspendLayout()
        Me.pnlBkCl.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(643, 25)
        Me.tlsAddScrip.TabIndex = 16
        Me.tlsAddScrip.Text = "ToolStrip1"
        '
        'tscSegment
        '
        Me.tscSegment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSegment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSegment.AutoSize = False
        Me.tscSegment.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSegment.Name = "tscSegment"
        Me.tscSegment.Size = New System.Drawing.Size(116, 23)
        '
        'tscNSEScrips
        '
        Me.tscNSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNSEScrips.AutoSize = False
        Me.tscNSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNSEScrips.Name = "tscNSEScrips"
        Me.tscNSEScrips.Size = New System.Drawing.Size(116, 23)
        Me.tscNSEScrips.Visible = False
        '
        'tscBSEScrips
        '
        Me.tscBSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscBSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscBSEScrips.AutoSize = False
        Me.tscBSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscBSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscBSEScrips.Name = "tscBSEScrips"
        Me.tscBSEScrips.Size = New System.Drawing.Size(116, 23)
        Me.tscBSEScrips.Visible = False
        '
        'tscSeries
        '
        Me.tscSeries.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSeries.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSeries.AutoSize = False
        Me.tscSeries.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSeries.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSeries.Name = "tscSeries"
        Me.tscSeries.Size = New System.Drawing.Size(52, 23)
        Me.tscSeries.Visible = False
        '
        'tscNMInstType
        '
        Me.tscNMInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNMInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNMInstType.AutoSize = False
        Me.tscNMInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNMInstType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNMInstType.Name = "tscNMInstType"
        Me.tscNMInstType.Size = New System.Drawing.Size(97, 23)
        Me.tscNMInstType.Visible = False
        '
        'tscUnderlying
        '
        Me.tscUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscUnderlying.AutoSize = False
        Me.tscUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscUnderlying.Name = "tscUnderlying"
        Me.tscUnderlying.Size = New System.Drawing.Size(140, 23)
        Me.tscUnderlying.Sorted = True
        Me.tscUnderlying.Visible = False
        '
        'tscICEXUnderlying
        '
        Me.tscICEXUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscICEXUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscICEXUnderlying.AutoSize = False
        Me.tscICEXUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscICEXUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscICEXUnderlying.Name = "tscICEXUnderlying"
        Me.tscICEXUnderlying.Size = New System.Drawing.Size(140, 23)
        Me.tscICEXUnderlying.Sorted = True
        Me.tscICEXUnderlying.Visible = False
        '
        'tscInstType
        '
        Me.tscInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscInstType.AutoSize = False
        Me.tscInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscInstType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscInstType.Name = "tscInstType"
        Me.tscInstType.Size = New System.Drawing.Size(97, 23)
        Me.tscInstType.Visible = False
        '
        'tscExpiry
        '
        Me.tscExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscExpiry.AutoSize = False
        Me.tscExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscExpiry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscExpiry.Name = "tscExpiry"
        Me.tscExpiry.Size = New System.Drawing.Size(97, 23)
        Me.tscExpiry.Visible = False
        '
        'tscStrikePrice
        '
        Me.tscStrikePrice.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscStrikePrice.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscStrikePrice.AutoSize = False
        Me.tscStrikePrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscStrikePrice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscStrikePrice.Name = "tscStrikePrice"
        Me.tscStrikePrice.Size = New System.Drawing.Size(97, 23)
        Me.tscStrikePrice.Visible = False
        '
        'pnlBasicDet
        '
        Me.pnlBasicDet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBasicDet.Controls.Add(Me.lblMktCap)
        Me.pnlBasicDet.Controls.Add(Me.lblMktCap1)
        Me.pnlBasicDet.Controls.Add(Me.lblPreOpen)
        Me.pnlBasicDet.Controls.Add(Me.lblPreOpen1)
        Me.pnlBasicDet.Controls.Add(Me.lblVarMgn1)
        Me.pnlBasicDet.Controls.Add(Me.lblVarMgn)
        Me.pnlBasicDet.Controls.Add(Me.lblFV)
        Me.pnlBasicDet.Controls.Add(Me.lblFV1)
        Me.pnlBasicDet.Controls.Add(Me.lblFrzQty)
        Me.pnlBasicDet.Controls.Add(Me.lblIssCap)
        Me.pnlBasicDet.Controls.Add(Me.lblIssCap1)
        Me.pnlBasicDet.Controls.Add(Me.lblFrzQty1)
        Me.pnlBasicDet.Controls.Add(Me.lblPrTick)
        Me.pnlBasicDet.Controls.Add(Me.lblMktLot)
        Me.pnlBasicDet.Controls.Add(Me.lblMktLot1)
        Me.pnlBasicDet.Controls.Add(Me.lblPrTick1)
        Me.pnlBasicDet.Controls.Add(Me.lblISIN)
        Me.pnlBasicDet.Controls.Add(Me.lblName)
        Me.pnlBasicDet.Controls.Add(Me.lblName1)
        Me.pnlBasicDet.Controls.Add(Me.lblISIN1)
        Me.pnlBasicDet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlBasicDet.Location = New System.Drawing.Point(0, 25)
        Me.pnlBasicDet.Name = "pnlBasicDet"
        Me.pnlBasicDet.Size = New System.Drawing.Size(640, 90)
        Me.pnlBasicDet.TabIndex = 17
        '
        'lblMktCap
        '
        Me.lblMktCap.AutoSize = True
        Me.lblMktCap.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMktCap.ForeColor = System.Drawing.Color.White
        Me.lblMktCap.Location = New System.Drawing.Point(404, 67)
        Me.lblMktCap.Name = "lblMktCap"
        Me.lblMktCap.Size = New System.Drawing.Size(9, 13)
        Me.lblMktCap.TabIndex = 82
        Me.lblMktCap.Text = "l"
        '
        'lblMktCap1
        '
        Me.lblMktCap1.AutoSize = True
        Me.lblMktCap1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMktCap1.Location = New System.Drawing.Point(336, 67)
        Me.lblMktCap1.Name = "lblMktCap1"
        Me.lblMktCap1.Size = New System.Drawing.Size(72, 13)
        Me.lblMktCap1.TabIndex = 81
        Me.lblMktCap1.Text = "Market Cap : "
        '
        'lblPreOpen
        '
        Me.lblPreOpen.AutoSize = True
        Me.lblPreOpen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreOpen.ForeColor = System.Drawing.Color.White
        Me.lblPreOpen.Location = New System.Drawing.Point(109, 67)
        Me.lblPreOpen.Name = "lblPreOpen"
        Me.lblPreOpen.Size = New System.Drawing.Size(9, 13)
        Me.lblPreOpen.TabIndex = 80
        Me.lblPreOpen.Text = "l"
        '
        'lblPreOpen1
        '
        Me.lblPreOpen1.AutoSize = True
        Me.lblPreOpen1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreOpen1.Location = New System.Drawing.Point(7, 67)
        Me.lblPreOpen1.Name = "lblPreOpen1"
        Me.lblPreOpen1.Size = New System.Drawing.Size(105, 13)
        Me.lblPreOpen1.TabIndex = 79
        Me.lblPreOpen1.Text = "Allowed in Preopen :"
        '
        'lblVarMgn1
        '
        Me.lblVarMgn1.AutoSize = True
        Me.lblVarMgn1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVarMgn1.Location = New System.Drawing.Point(228, 39)
        Me.lblVarMgn1.Name = "lblVarMgn1"
        Me.lblVarMgn1.Size = New System.Drawing.Size(62, 13)
        Me.lblVarMgn1.TabIndex = 77
        Me.lblVarMgn1.Text = "Var Margin:"
        '
        'lblVarMgn
        '
        Me.lblVarMgn.AutoSize = True
        Me.lblVarMgn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVarMgn.ForeColor = System.Drawing.Color.White
        Me.lblVarMgn.Location = New System.Drawing.Point(290, 39)
        Me.lblVarMgn.Name = "lblVarMgn"
        Me.lblVarMgn.Size = New System.Drawing.Size(0, 13)
        Me.lblVarMgn.TabIndex = 78
        '
        'lblFV
        '
        Me.lblFV.AutoSize = True
        Me.lblFV.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFV.ForeColor = System.Drawing.Color.White
        Me.lblFV.Location = New System.Drawing.Point(582, 10)
        Me.lblFV.Name = "lblFV"
        Me.lblFV.Size = New System.Drawing.Size(9, 13)
        Me.lblFV.TabIndex = 76
        Me.lblFV.Text = "l"
        '
        'lblFV1
        '
        Me.lblFV1.AutoSize = True
        Me.lblFV1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFV1.Location = New System.Drawing.Point(517, 10)
        Me.lblFV1.Name = "lblFV1"
        Me.lblFV1.Size = New System.Drawing.Size(66, 13)
        Me.lblFV1.TabIndex = 75
        Me.lblFV1.Text = "Face Value :"
        '
        'lblFrzQty
        '
        Me.lblFrzQty.AutoSize = True
        Me.lblFrzQty.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrzQty.ForeColor = System.Drawing.Color.White
        Me.lblFrzQty.Location = New System.Drawing.Point(584, 39)
        Me.lblFrzQty.Name = "lblFrzQty"
        Me.lblFrzQty.Size = New System.Drawing.Size(9, 13)
        Me.lblFrzQty.TabIndex = 74
        Me.lblFrzQty.Text = "l"
        '
        'lblIssCap
        '
        Me.lblIssCap.AutoSize = True
        Me.lblIssCap.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIssCap.ForeColor = System.Drawing.Color.White
        Me.lblIssCap.Location = New System.Drawing.Point(419, 39)
        Me.lblIssCap.Name = "lblIssCap"
        Me.lblIssCap.Size = New System.Drawing.Size(9, 13)
        Me.lblIssCap.TabIndex = 73
        Me.lblIssCap.Text = "l"
        '
        'lblIssCap1
        '
        Me.lblIssCap1.AutoSize = True
        Me.lblIssCap1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIssCap1.Location = New System.Drawing.Point(336, 39)
        Me.lblIssCap1.Name = "lblIssCap1"
        Me.lblIssCap1.Size = New System.Drawing.Size(82, 13)
        Me.lblIssCap1.TabIndex = 71
        Me.lblIssCap1.Text = "Issued Capital :"
        '
        'lblFrzQty1
        '
        Me.lblFrzQty1.AutoSize = True
        Me.lblFrzQty1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrzQty1.Location = New System.Drawing.Point(515, 39)
        Me.lblFrzQty1.Name = "lblFrzQty1"
        Me.lblFrzQty1.Size = New System.Drawing.Size(68, 13)
        Me.lblFrzQty1.TabIndex = 72
        Me.lblFrzQty1.Text = "Freeze Qty :"
        '
        'lblPrTick
        '
        Me.lblPrTick.AutoSize = True
        Me.lblPrTick.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrTick.ForeColor = System.Drawing.Color.White
        Me.lblPrTick.Location = New System.Drawing.Point(178, 39)
        Me.lblPrTick.Name = "lblPrTick"
        Me.lblPrTick.Size = New System.Drawing.Size(9, 13)
        Me.lblPrTick.TabIndex = 70
        Me.lblPrTick.Text = "l"
        '
        'lblMktLot
        '
        Me.lblMktLot.AutoSize = True
        Me.lblMktLot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMktLot.ForeColor = System.Drawing.Color.White
        Me.lblMktLot.Location = New System.Drawing.Point(71, 39)
        Me.lblMktLot.Name = "lblMktLot"
        Me.lblMktLot.Size = New System.Drawing.Size(9, 13)
        Me.lblMktLot.TabIndex = 69
        Me.lblMktLot.Text = "l"
        '
        'lblMktLot1
        '
        Me.lblMktLot1.AutoSize = True
        Me.lblMktLot1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMktLot1.Location = New System.Drawing.Point(7, 39)
        Me.lblMktLot1.Name = "lblMktLot1"
        Me.lblMktLot1.Size = New System.Drawing.Size(68, 13)
        Me.lblMktLot1.TabIndex = 67
        Me.lblMktLot1.Text = "Market Lot : "
        '
        'lblPrTick1
        '
        Me.lblPrTick1.AutoSize = True
        Me.lblPrTick1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrTick1.Location = New System.Drawing.Point(122, 39)
        Me.lblPrTick1.Name = "lblPrTick1"
        Me.lblPrTick1.Size = New System.Drawing.Size(58, 13)
        Me.lblPrTick1.TabIndex = 68
        Me.lblPrTick1.Text = "Price Tick :"
        '
        'lblISIN
        '
        Me.lblISIN.AutoSize = True
        Me.lblISIN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblISIN.ForeColor = System.Drawing.Color.White
        Me.lblISIN.Location = New System.Drawing.Point(389, 10)
        Me.lblISIN.Name = "lblISIN"
        Me.lblISIN.Size = New System.Drawing.Size(9, 13)
        Me.lblISIN.TabIndex = 66
        Me.lblISIN.Text = "l"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.White
        Me.lblName.Location = New System.Drawing.Point(47, 10)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(9, 13)
        Me.lblName.TabIndex = 60
        Me.lblName.Text = "l"
        '
        'lblName1
        '
        Me.lblName1.AutoSize = True
        Me.lblName1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName1.Location = New System.Drawing.Point(7, 10)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Size = New System.Drawing.Size(41, 13)
        Me.lblName1.TabIndex = 50
        Me.lblName1.Text = "Name :"
        '
        'lblISIN1
        '
        Me.lblISIN1.AutoSize = True
        Me.lblISIN1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblISIN1.Location = New System.Drawing.Point(355, 10)
        Me.lblISIN1.Name = "lblISIN1"
        Me.lblISIN1.Size = New System.Drawing.Size(35, 13)
        Me.lblISIN1.TabIndex = 48
        Me.lblISIN1.Text = "ISIN :"
        '
        'pnlBkCl
        '
        Me.pnlBkCl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBkCl.Controls.Add(Me.lblPurpose)
        Me.pnlBkCl.Controls.Add(Me.lblPurpose1)
        Me.pnlBkCl.Controls.Add(Me.lblRec)
        Me.pnlBkCl.Controls.Add(Me.lblRec1)
        Me.pnlBkCl.Controls.Add(Me.lblExDt)
        Me.pnlBkCl.Controls.Add(Me.lblExDt1)
        Me.pnlBkCl.Controls.Add(Me.lblBkClDts)
        Me.pnlBkCl.Controls.Add(Me.lblBkClDts1)
        Me.pnlBkCl.Location = New System.Drawing.Point(0, 132)
        Me.pnlBkCl.Name = "pnlBkCl"
        Me.pnlBkCl.Size = New System.Drawing.Size(640, 61)
        Me.pnlBkCl.TabIndex = 18
        '
        'lblPurpose
        '
        Me.lblPurpose.AutoSize = True
        Me.lblPurpose.ForeColor = System.Drawing.Color.White
        Me.lblPurpose.Location = New System.Drawing.Point(68, 37)
        Me.lblPurpose.Name = "lblPurpose"
        Me.lblPurpose.Size = New System.Drawing.Size(0, 15)
        Me.lblPurpose.TabIndex = 7
        '
        'lblPurpose1
        '
        Me.lblPurpose1.AutoSize = True
        Me.lblPurpose1.Location = New System.Drawing.Point(7, 37)
        Me.lblPurpose1.Name = "lblPurpose1"
        Me.lblPurpose1.Size = New System.Drawing.Size(59, 15)
        Me.lblPurpose1.TabIndex = 6
        Me.lblPurpose1.Text = "Purpose :"
        '
        'lblRec
        '
        Me.lblRec.AutoSize = True
        Me.lblRec.ForeColor = System.Drawing.Color.White
        Me.lblRec.Location = New System.Drawing.Point(547, 10)
        Me.lblRec.Name = "lblRec"
        Me.lblRec.Size = New System.Drawing.Size(0, 15)
        Me.lblRec.TabIndex = 5
        '
        'lblRec1
        '
        Me.lblRec1.AutoSize = True
        Me.lblRec1.Location = New System.Drawing.Point(458, 10)
        Me.lblRec1.Name = "lblRec1"
        Me.lblRec1.Size = New System.Drawing.Size(82, 15)
        Me.lblRec1.TabIndex = 4
        Me.lblRec1.Text = "Record Date :"
        '
        'lblExDt
        '
        Me.lblExDt.AutoSize = True
        Me.lblExDt.ForeColor = System.Drawing.Color.White
        Me.lblExDt.Location = New System.Drawing.Point(371, 10)
        Me.lblExDt.Name = "lblExDt"
        Me.lblExDt.Size = New System.Drawing.Size(0, 15)
        Me.lblExDt.TabIndex = 3
        '
        'lblExDt1
        '
        Me.lblExDt1.AutoSize = True
        Me.lblExDt1.Location = New System.Drawing.Point(310, 10)
        Me.lblExDt1.Name = "lblExDt1"
        Me.lblExDt1.Size = New System.Drawing.Size(56, 15)
        Me.lblExDt1.TabIndex = 2
        Me.lblExDt1.Text = "Ex Date :"
        '
        'lblBkClDts
        '
        Me.lblBkClDts.AutoSize = True
        Me.lblBkClDts.ForeColor = System.Drawing.Color.White
        Me.lblBkClDts.Location = New System.Drawing.Point(128, 10)
        Me.lblBkClDts.Name = "lblBkClDts"
        Me.lblBkClDts.Size = New System.Drawing.Size(0, 15)
        Me.lblBkClDts.TabIndex = 1
        '
        'lblBkClDts1
        '
        Me.lblBkClDts1.AutoSize = True
        Me.lblBkClDts1.Location = New System.Drawing.Point(7, 10)
        Me.lblBkClDts1.Name = "lblBkClDts1"
        Me.lblBkClDts1.Size = New System.Drawing.Size(124, 15)
        Me.lblBkClDts1.TabIndex = 0
        Me.lblBkClDts1.Text = "Book Closure Dates : "
        '
        'lblBkCl
        '
        Me.lblBkCl.AutoSize = True
        Me.lblBkCl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBkCl.Location = New System.Drawing.Point(12, 126)
        Me.lblBkCl.Name = "lblBkCl"
        Me.lblBkCl.Size = New System.Drawing.Size(164, 13)
        Me.lblBkCl.TabIndex = 19
        Me.lblBkCl.Text = "Book Closure/ Record Date"
        '
        'frmSecInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(643, 194)
        Me.Controls.Add(Me.lblBkCl)
        Me.Controls.Add(Me.pnlBkCl)
        Me.Controls.Add(Me.pnlBasicDet)
        Me.Controls.Add(Me.tlsAddScrip)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSecInfo"
        Me.Text = "Security Information"
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.pnlBasicDet.ResumeLayout(False)
        Me.pnlBasicDet.PerformLayout()
        Me.pnlBkCl.ResumeLayout(False)
        Me.pnlBkCl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tscSegment As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscBSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscSeries As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNMInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscICEXUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscExpiry As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscStrikePrice As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents pnlBasicDet As System.Windows.Forms.Panel
    Friend WithEvents lblISIN As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents lblISIN1 As System.Windows.Forms.Label
    Friend WithEvents lblPrTick As System.Windows.Forms.Label
    Friend WithEvents lblMktLot As System.Windows.Forms.Label
    Friend WithEvents lblMktLot1 As System.Windows.Forms.Label
    Friend WithEvents lblPrTick1 As System.Windows.Forms.Label
    Friend WithEvents lblFrzQty As System.Windows.Forms.Label
    Friend WithEvents lblIssCap As System.Windows.Forms.Label
    Friend WithEvents lblIssCap1 As System.Windows.Forms.Label
    Friend WithEvents lblFrzQty1 As System.Windows.Forms.Label
    Friend WithEvents lblFV As System.Windows.Forms.Label
    Friend WithEvents lblFV1 As System.Windows.Forms.Label
    Friend WithEvents pnlBkCl As System.Windows.Forms.Panel
    Friend WithEvents lblBkCl As System.Windows.Forms.Label
    Friend WithEvents lblPurpose As System.Windows.Forms.Label
    Friend WithEvents lblPurpose1 As System.Windows.Forms.Label
    Friend WithEvents lblRec As System.Windows.Forms.Label
    Friend WithEvents lblRec1 As System.Windows.Forms.Label
    Friend WithEvents lblExDt As System.Windows.Forms.Label
    Friend WithEvents lblExDt1 As System.Windows.Forms.Label
    Friend WithEvents lblBkClDts As System.Windows.Forms.Label
    Friend WithEvents lblBkClDts1 As System.Windows.Forms.Label
    Friend WithEvents lblVarMgn As System.Windows.Forms.Label
    Friend WithEvents lblVarMgn1 As System.Windows.Forms.Label
    Friend WithEvents lblMktCap As System.Windows.Forms.Label
    Friend WithEvents lblMktCap1 As System.Windows.Forms.Label
    Friend WithEvents lblPreOpen As System.Windows.Forms.Label
    Friend WithEvents lblPreOpen1 As System.Windows.Forms.Label
End Class
