Partial Class frmContractSpec
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblValIMSpreadBenefit = New System.Windows.Forms.Label
        Me.lblValMxOrderValue = New System.Windows.Forms.Label
        Me.lblValInitSellMgn = New System.Windows.Forms.Label
        Me.lblValOthrSelMgn = New System.Windows.Forms.Label
        Me.lblValMxOrderSize = New System.Windows.Forms.Label
        Me.lblValDPR = New System.Windows.Forms.Label
        Me.lblValInitBuyMgn = New System.Windows.Forms.Label
        Me.lblValOthrBuyMgn = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblValLifeTimPrice = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.pnlICEX_Info = New System.Windows.Forms.Panel
        Me.lblTradingUnitValue = New System.Windows.Forms.Label
        Me.lblQuotationUnitValue = New System.Windows.Forms.Label
        Me.lblPricetickValue = New System.Windows.Forms.Label
        Me.lblBasePriceValue = New System.Windows.Forms.Label
        Me.lblTradingLotValue = New System.Windows.Forms.Label
        Me.lblPricetick = New System.Windows.Forms.Label
        Me.lblTradingUnit = New System.Windows.Forms.Label
        Me.lblBasePrice = New System.Windows.Forms.Label
        Me.lblQuotationUnit = New System.Windows.Forms.Label
        Me.lblTradingLot = New System.Windows.Forms.Label
        Me.pnlTenderPer = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblValTender_EndDtValue = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.lblValTender_StDtValue = New System.Windows.Forms.Label
        Me.pnlDelvPer = New System.Windows.Forms.Panel
        Me.lblValDelvry_EndDtValue = New System.Windows.Forms.Label
        Me.lblvalDelvry_StDtValue = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblValTFTStatus = New System.Windows.Forms.Label
        Me.lblValGeneralDenominator = New System.Windows.Forms.Label
        Me.lblValPriceDenominator = New System.Windows.Forms.Label
        Me.lblValPriceTick = New System.Windows.Forms.Label
        Me.lblValGeneralNumerator = New System.Windows.Forms.Label
        Me.lblValPriceQuotation = New System.Windows.Forms.Label
        Me.lblValMarketLot = New System.Windows.Forms.Label
        Me.lblValPriceNumerator = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.lblPrice_Denominator = New System.Windows.Forms.Label
        Me.lblMarketLot = New System.Windows.Forms.Label
        Me.lblPrice_Tick = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lblCommGrpVal = New System.Windows.Forms.Label
        Me.lblDelivrblQtyValue = New System.Windows.Forms.Label
        Me.lblvalSettingCurrency = New System.Windows.Forms.Label
        Me.lblValDeliveryUnit = New System.Windows.Forms.Label
        Me.lblValULAsset = New System.Windows.Forms.Label
        Me.lblvalName = New System.Windows.Forms.Label
        Me.lblValInformation = New System.Windows.Forms.Label
        Me.lblValTradingCurrency = New System.Windows.Forms.Label
        Me.lblContact_EndDtValue = New System.Windows.Forms.Label
        Me.lblContact_StDtValue = New System.Windows.Forms.Label
        Me.lblContractStartDate = New System.Windows.Forms.Label
        Me.lblContactEndDate = New System.Windows.Forms.Label
        Me.lbldelvrbleUnit = New System.Windows.Forms.Label
        Me.lbldelivrbleQty = New System.Windows.Forms.Label
        Me.lblUl_Assets = New System.Windows.Forms.Label
        Me.lblSettingCurrency = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblInformation = New System.Windows.Forms.Label
        Me.lblCommGrp = New System.Windows.Forms.Label
        Me.lblTradeCurrency = New System.Windows.Forms.Label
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
        Me.pnlMarginInfo = New System.Windows.Forms.Panel
        Me.lblMultiplierValue = New System.Windows.Forms.Label
        Me.lblLongMarginValue = New System.Windows.Forms.Label
        Me.lblCSBenefitValue = New System.Windows.Forms.Label
        Me.lblRegulatoryMarginValue = New System.Windows.Forms.Label
        Me.lblShortMarginValue = New System.Windows.Forms.Label
        Me.lblAdditionalMarginValue = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.lblInitialMarginPerValue = New System.Windows.Forms.Label
        Me.lblDeliveryMarginValue = New System.Windows.Forms.Label
        Me.lblMultiplier = New System.Windows.Forms.Label
        Me.lblAdditionalMargin = New System.Windows.Forms.Label
        Me.lblLongMargin = New System.Windows.Forms.Label
        Me.lblShortMargin = New System.Windows.Forms.Label
        Me.lblRegulatoryMargin = New System.Windows.Forms.Label
        Me.lblInitialMarginPer = New System.Windows.Forms.Label
        Me.lblCSBenefit = New System.Windows.Forms.Label
        Me.lblDeliveryMargin = New System.Windows.Forms.Label
        Me.pnlSpec = New System.Windows.Forms.Panel
        Me.lblSpec = New System.Windows.Forms.Label
        Me.pnlNrFrProd = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.lblFarProductVal = New System.Windows.Forms.Label
        Me.lblNearProduct = New System.Windows.Forms.Label
        Me.lblFarProduct = New System.Windows.Forms.Label
        Me.lblNearProductVal = New System.Windows.Forms.Label
        Me.lblSepc1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel4.SuspendLayout()
        Me.pnlICEX_Info.SuspendLayout()
        Me.pnlTenderPer.SuspendLayout()
        Me.pnlDelvPer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.tlsAddScrip.SuspendLayout()
        Me.pnlMarginInfo.SuspendLayout()
        Me.pnlNrFrProd.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.lblValIMSpreadBenefit)
        Me.Panel4.Controls.Add(Me.lblValMxOrderValue)
        Me.Panel4.Controls.Add(Me.lblValInitSellMgn)
        Me.Panel4.Controls.Add(Me.lblValOthrSelMgn)
        Me.Panel4.Controls.Add(Me.lblValMxOrderSize)
        Me.Panel4.Controls.Add(Me.lblValDPR)
        Me.Panel4.Controls.Add(Me.lblValInitBuyMgn)
        Me.Panel4.Controls.Add(Me.lblValOthrBuyMgn)
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Controls.Add(Me.lblValLifeTimPrice)
        Me.Panel4.Controls.Add(Me.Label26)
        Me.Panel4.Controls.Add(Me.pnlICEX_Info)
        Me.Panel4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel4.Location = New System.Drawing.Point(6, 180)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(653, 74)
        Me.Panel4.TabIndex = 12
        '
        'lblValIMSpreadBenefit
        '
        Me.lblValIMSpreadBenefit.AutoSize = True
        Me.lblValIMSpreadBenefit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValIMSpreadBenefit.ForeColor = System.Drawing.Color.White
        Me.lblValIMSpreadBenefit.Location = New System.Drawing.Point(115, 53)
        Me.lblValIMSpreadBenefit.Name = "lblValIMSpreadBenefit"
        Me.lblValIMSpreadBenefit.Size = New System.Drawing.Size(9, 13)
        Me.lblValIMSpreadBenefit.TabIndex = 53
        Me.lblValIMSpreadBenefit.Text = "l"
        '
        'lblValMxOrderValue
        '
        Me.lblValMxOrderValue.AutoSize = True
        Me.lblValMxOrderValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValMxOrderValue.ForeColor = System.Drawing.Color.White
        Me.lblValMxOrderValue.Location = New System.Drawing.Point(354, 28)
        Me.lblValMxOrderValue.Name = "lblValMxOrderValue"
        Me.lblValMxOrderValue.Size = New System.Drawing.Size(9, 13)
        Me.lblValMxOrderValue.TabIndex = 52
        Me.lblValMxOrderValue.Text = "l"
        '
        'lblValInitSellMgn
        '
        Me.lblValInitSellMgn.AutoSize = True
        Me.lblValInitSellMgn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValInitSellMgn.ForeColor = System.Drawing.Color.White
        Me.lblValInitSellMgn.Location = New System.Drawing.Point(263, 7)
        Me.lblValInitSellMgn.Name = "lblValInitSellMgn"
        Me.lblValInitSellMgn.Size = New System.Drawing.Size(9, 13)
        Me.lblValInitSellMgn.TabIndex = 50
        Me.lblValInitSellMgn.Text = "l"
        '
        'lblValOthrSelMgn
        '
        Me.lblValOthrSelMgn.AutoSize = True
        Me.lblValOthrSelMgn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValOthrSelMgn.ForeColor = System.Drawing.Color.White
        Me.lblValOthrSelMgn.Location = New System.Drawing.Point(587, 7)
        Me.lblValOthrSelMgn.Name = "lblValOthrSelMgn"
        Me.lblValOthrSelMgn.Size = New System.Drawing.Size(9, 13)
        Me.lblValOthrSelMgn.TabIndex = 51
        Me.lblValOthrSelMgn.Text = "l"
        '
        'lblValMxOrderSize
        '
        Me.lblValMxOrderSize.AutoSize = True
        Me.lblValMxOrderSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValMxOrderSize.ForeColor = System.Drawing.Color.White
        Me.lblValMxOrderSize.Location = New System.Drawing.Point(129, 29)
        Me.lblValMxOrderSize.Name = "lblValMxOrderSize"
        Me.lblValMxOrderSize.Size = New System.Drawing.Size(9, 13)
        Me.lblValMxOrderSize.TabIndex = 48
        Me.lblValMxOrderSize.Text = "l"
        '
        'lblValDPR
        '
        Me.lblValDPR.AutoSize = True
        Me.lblValDPR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValDPR.ForeColor = System.Drawing.Color.White
        Me.lblValDPR.Location = New System.Drawing.Point(480, 29)
        Me.lblValDPR.Name = "lblValDPR"
        Me.lblValDPR.Size = New System.Drawing.Size(9, 13)
        Me.lblValDPR.TabIndex = 49
        Me.lblValDPR.Text = "l"
        '
        'lblValInitBuyMgn
        '
        Me.lblValInitBuyMgn.AutoSize = True
        Me.lblValInitBuyMgn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValInitBuyMgn.ForeColor = System.Drawing.Color.White
        Me.lblValInitBuyMgn.Location = New System.Drawing.Point(91, 7)
        Me.lblValInitBuyMgn.Name = "lblValInitBuyMgn"
        Me.lblValInitBuyMgn.Size = New System.Drawing.Size(9, 13)
        Me.lblValInitBuyMgn.TabIndex = 46
        Me.lblValInitBuyMgn.Text = "l"
        '
        'lblValOthrBuyMgn
        '
        Me.lblValOthrBuyMgn.AutoSize = True
        Me.lblValOthrBuyMgn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValOthrBuyMgn.ForeColor = System.Drawing.Color.White
        Me.lblValOthrBuyMgn.Location = New System.Drawing.Point(440, 7)
        Me.lblValOthrBuyMgn.Name = "lblValOthrBuyMgn"
        Me.lblValOthrBuyMgn.Size = New System.Drawing.Size(9, 13)
        Me.lblValOthrBuyMgn.TabIndex = 47
        Me.lblValOthrBuyMgn.Text = "l"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(5, 53)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 13)
        Me.Label17.TabIndex = 42
        Me.Label17.Text = "IM Spread Benefit :"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(5, 29)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(131, 13)
        Me.Label18.TabIndex = 43
        Me.Label18.Text = "Max Order Size(In Lots ) :"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(215, 27)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(138, 13)
        Me.Label19.TabIndex = 44
        Me.Label19.Text = "Max Order Value(In Lots ) :"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(440, 29)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(34, 13)
        Me.Label20.TabIndex = 45
        Me.Label20.Text = "DPR :"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(493, 7)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(96, 13)
        Me.Label21.TabIndex = 38
        Me.Label21.Text = "Other Sell Margin :"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(6, 7)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(86, 13)
        Me.Label22.TabIndex = 39
        Me.Label22.Text = "Init Buy Margin :"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(180, 7)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(84, 13)
        Me.Label23.TabIndex = 40
        Me.Label23.Text = "Init Sell Margin :"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(344, 7)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(98, 13)
        Me.Label24.TabIndex = 41
        Me.Label24.Text = "Other Buy Margin :"
        '
        'lblValLifeTimPrice
        '
        Me.lblValLifeTimPrice.AutoSize = True
        Me.lblValLifeTimPrice.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValLifeTimPrice.ForeColor = System.Drawing.Color.White
        Me.lblValLifeTimPrice.Location = New System.Drawing.Point(337, 53)
        Me.lblValLifeTimPrice.Name = "lblValLifeTimPrice"
        Me.lblValLifeTimPrice.Size = New System.Drawing.Size(0, 13)
        Me.lblValLifeTimPrice.TabIndex = 17
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(215, 53)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(116, 13)
        Me.Label26.TabIndex = 12
        Me.Label26.Text = "Life Time Price Range :"
        '
        'pnlICEX_Info
        '
        Me.pnlICEX_Info.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlICEX_Info.Controls.Add(Me.lblTradingUnitValue)
        Me.pnlICEX_Info.Controls.Add(Me.lblQuotationUnitValue)
        Me.pnlICEX_Info.Controls.Add(Me.lblPricetickValue)
        Me.pnlICEX_Info.Controls.Add(Me.lblBasePriceValue)
        Me.pnlICEX_Info.Controls.Add(Me.lblTradingLotValue)
        Me.pnlICEX_Info.Controls.Add(Me.lblPricetick)
        Me.pnlICEX_Info.Controls.Add(Me.lblTradingUnit)
        Me.pnlICEX_Info.Controls.Add(Me.lblBasePrice)
        Me.pnlICEX_Info.Controls.Add(Me.lblQuotationUnit)
        Me.pnlICEX_Info.Controls.Add(Me.lblTradingLot)
        Me.pnlICEX_Info.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlICEX_Info.Location = New System.Drawing.Point(656, 96)
        Me.pnlICEX_Info.Name = "pnlICEX_Info"
        Me.pnlICEX_Info.Size = New System.Drawing.Size(381, 73)
        Me.pnlICEX_Info.TabIndex = 0
        Me.pnlICEX_Info.Visible = False
        '
        'lblTradingUnitValue
        '
        Me.lblTradingUnitValue.AutoSize = True
        Me.lblTradingUnitValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTradingUnitValue.Location = New System.Drawing.Point(324, 37)
        Me.lblTradingUnitValue.Name = "lblTradingUnitValue"
        Me.lblTradingUnitValue.Size = New System.Drawing.Size(0, 13)
        Me.lblTradingUnitValue.TabIndex = 16
        '
        'lblQuotationUnitValue
        '
        Me.lblQuotationUnitValue.AutoSize = True
        Me.lblQuotationUnitValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuotationUnitValue.Location = New System.Drawing.Point(324, 11)
        Me.lblQuotationUnitValue.Name = "lblQuotationUnitValue"
        Me.lblQuotationUnitValue.Size = New System.Drawing.Size(0, 13)
        Me.lblQuotationUnitValue.TabIndex = 17
        '
        'lblPricetickValue
        '
        Me.lblPricetickValue.AutoSize = True
        Me.lblPricetickValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPricetickValue.Location = New System.Drawing.Point(83, 53)
        Me.lblPricetickValue.Name = "lblPricetickValue"
        Me.lblPricetickValue.Size = New System.Drawing.Size(0, 13)
        Me.lblPricetickValue.TabIndex = 14
        '
        'lblBasePriceValue
        '
        Me.lblBasePriceValue.AutoSize = True
        Me.lblBasePriceValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBasePriceValue.Location = New System.Drawing.Point(83, 12)
        Me.lblBasePriceValue.Name = "lblBasePriceValue"
        Me.lblBasePriceValue.Size = New System.Drawing.Size(0, 13)
        Me.lblBasePriceValue.TabIndex = 12
        '
        'lblTradingLotValue
        '
        Me.lblTradingLotValue.AutoSize = True
        Me.lblTradingLotValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTradingLotValue.Location = New System.Drawing.Point(83, 34)
        Me.lblTradingLotValue.Name = "lblTradingLotValue"
        Me.lblTradingLotValue.Size = New System.Drawing.Size(0, 13)
        Me.lblTradingLotValue.TabIndex = 13
        '
        'lblPricetick
        '
        Me.lblPricetick.AutoSize = True
        Me.lblPricetick.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPricetick.Location = New System.Drawing.Point(6, 52)
        Me.lblPricetick.Name = "lblPricetick"
        Me.lblPricetick.Size = New System.Drawing.Size(61, 13)
        Me.lblPricetick.TabIndex = 9
        Me.lblPricetick.Text = "Price Tick : "
        '
        'lblTradingUnit
        '
        Me.lblTradingUnit.AutoSize = True
        Me.lblTradingUnit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTradingUnit.Location = New System.Drawing.Point(193, 30)
        Me.lblTradingUnit.Name = "lblTradingUnit"
        Me.lblTradingUnit.Size = New System.Drawing.Size(65, 13)
        Me.lblTradingUnit.TabIndex = 4
        Me.lblTradingUnit.Text = "Trading Unit"
        '
        'lblBasePrice
        '
        Me.lblBasePrice.AutoSize = True
        Me.lblBasePrice.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBasePrice.Location = New System.Drawing.Point(4, 11)
        Me.lblBasePrice.Name = "lblBasePrice"
        Me.lblBasePrice.Size = New System.Drawing.Size(63, 13)
        Me.lblBasePrice.TabIndex = 5
        Me.lblBasePrice.Text = "Base Price :"
        '
        'lblQuotationUnit
        '
        Me.lblQuotationUnit.AutoSize = True
        Me.lblQuotationUnit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuotationUnit.Location = New System.Drawing.Point(193, 9)
        Me.lblQuotationUnit.Name = "lblQuotationUnit"
        Me.lblQuotationUnit.Size = New System.Drawing.Size(81, 13)
        Me.lblQuotationUnit.TabIndex = 6
        Me.lblQuotationUnit.Text = "Quotation Unit:"
        '
        'lblTradingLot
        '
        Me.lblTradingLot.AutoSize = True
        Me.lblTradingLot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTradingLot.Location = New System.Drawing.Point(4, 32)
        Me.lblTradingLot.Name = "lblTradingLot"
        Me.lblTradingLot.Size = New System.Drawing.Size(65, 13)
        Me.lblTradingLot.TabIndex = 7
        Me.lblTradingLot.Text = "Trading Lot:"
        '
        'pnlTenderPer
        '
        Me.pnlTenderPer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTenderPer.Controls.Add(Me.btnClose)
        Me.pnlTenderPer.Controls.Add(Me.lblValTender_EndDtValue)
        Me.pnlTenderPer.Controls.Add(Me.Label35)
        Me.pnlTenderPer.Controls.Add(Me.Label36)
        Me.pnlTenderPer.Controls.Add(Me.lblValTender_StDtValue)
        Me.pnlTenderPer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTenderPer.Location = New System.Drawing.Point(6, 267)
        Me.pnlTenderPer.Name = "pnlTenderPer"
        Me.pnlTenderPer.Size = New System.Drawing.Size(328, 33)
        Me.pnlTenderPer.TabIndex = 13
        Me.pnlTenderPer.Text = "Tender Period "
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(410, 141)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        Me.btnClose.Visible = False
        '
        'lblValTender_EndDtValue
        '
        Me.lblValTender_EndDtValue.AutoSize = True
        Me.lblValTender_EndDtValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValTender_EndDtValue.ForeColor = System.Drawing.Color.White
        Me.lblValTender_EndDtValue.Location = New System.Drawing.Point(232, 12)
        Me.lblValTender_EndDtValue.Name = "lblValTender_EndDtValue"
        Me.lblValTender_EndDtValue.Size = New System.Drawing.Size(13, 13)
        Me.lblValTender_EndDtValue.TabIndex = 10
        Me.lblValTender_EndDtValue.Text = "0"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(6, 13)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(63, 13)
        Me.Label35.TabIndex = 7
        Me.Label35.Text = "Start date :"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(175, 13)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(57, 13)
        Me.Label36.TabIndex = 8
        Me.Label36.Text = "End date :"
        '
        'lblValTender_StDtValue
        '
        Me.lblValTender_StDtValue.AutoSize = True
        Me.lblValTender_StDtValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValTender_StDtValue.ForeColor = System.Drawing.Color.White
        Me.lblValTender_StDtValue.Location = New System.Drawing.Point(71, 13)
        Me.lblValTender_StDtValue.Name = "lblValTender_StDtValue"
        Me.lblValTender_StDtValue.Size = New System.Drawing.Size(13, 13)
        Me.lblValTender_StDtValue.TabIndex = 9
        Me.lblValTender_StDtValue.Text = "0"
        '
        'pnlDelvPer
        '
        Me.pnlDelvPer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDelvPer.Controls.Add(Me.lblValDelvry_EndDtValue)
        Me.pnlDelvPer.Controls.Add(Me.lblvalDelvry_StDtValue)
        Me.pnlDelvPer.Controls.Add(Me.Label29)
        Me.pnlDelvPer.Controls.Add(Me.Label30)
        Me.pnlDelvPer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlDelvPer.Location = New System.Drawing.Point(341, 267)
        Me.pnlDelvPer.Name = "pnlDelvPer"
        Me.pnlDelvPer.Size = New System.Drawing.Size(318, 33)
        Me.pnlDelvPer.TabIndex = 14
        Me.pnlDelvPer.Text = "Delivery Period"
        '
        'lblValDelvry_EndDtValue
        '
        Me.lblValDelvry_EndDtValue.AutoSize = True
        Me.lblValDelvry_EndDtValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValDelvry_EndDtValue.ForeColor = System.Drawing.Color.White
        Me.lblValDelvry_EndDtValue.Location = New System.Drawing.Point(230, 14)
        Me.lblValDelvry_EndDtValue.Name = "lblValDelvry_EndDtValue"
        Me.lblValDelvry_EndDtValue.Size = New System.Drawing.Size(13, 13)
        Me.lblValDelvry_EndDtValue.TabIndex = 10
        Me.lblValDelvry_EndDtValue.Text = "0"
        '
        'lblvalDelvry_StDtValue
        '
        Me.lblvalDelvry_StDtValue.AutoSize = True
        Me.lblvalDelvry_StDtValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvalDelvry_StDtValue.ForeColor = System.Drawing.Color.White
        Me.lblvalDelvry_StDtValue.Location = New System.Drawing.Point(68, 14)
        Me.lblvalDelvry_StDtValue.Name = "lblvalDelvry_StDtValue"
        Me.lblvalDelvry_StDtValue.Size = New System.Drawing.Size(13, 13)
        Me.lblvalDelvry_StDtValue.TabIndex = 9
        Me.lblvalDelvry_StDtValue.Text = "0"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(6, 14)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(63, 13)
        Me.Label29.TabIndex = 7
        Me.Label29.Text = "Start date :"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(173, 13)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(57, 13)
        Me.Label30.TabIndex = 8
        Me.Label30.Text = "End date :"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblValTFTStatus)
        Me.Panel2.Controls.Add(Me.lblValGeneralDenominator)
        Me.Panel2.Controls.Add(Me.lblValPriceDenominator)
        Me.Panel2.Controls.Add(Me.lblValPriceTick)
        Me.Panel2.Controls.Add(Me.lblValGeneralNumerator)
        Me.Panel2.Controls.Add(Me.lblValPriceQuotation)
        Me.Panel2.Controls.Add(Me.lblValMarketLot)
        Me.Panel2.Controls.Add(Me.lblValPriceNumerator)
        Me.Panel2.Controls.Add(Me.Label37)
        Me.Panel2.Controls.Add(Me.Label38)
        Me.Panel2.Controls.Add(Me.Label39)
        Me.Panel2.Controls.Add(Me.Label40)
        Me.Panel2.Controls.Add(Me.lblPrice_Denominator)
        Me.Panel2.Controls.Add(Me.lblMarketLot)
        Me.Panel2.Controls.Add(Me.lblPrice_Tick)
        Me.Panel2.Controls.Add(Me.Label44)
        Me.Panel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(5, 129)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(654, 45)
        Me.Panel2.TabIndex = 0
        '
        'lblValTFTStatus
        '
        Me.lblValTFTStatus.AutoSize = True
        Me.lblValTFTStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValTFTStatus.ForeColor = System.Drawing.Color.White
        Me.lblValTFTStatus.Location = New System.Drawing.Point(584, 25)
        Me.lblValTFTStatus.Name = "lblValTFTStatus"
        Me.lblValTFTStatus.Size = New System.Drawing.Size(9, 13)
        Me.lblValTFTStatus.TabIndex = 50
        Me.lblValTFTStatus.Text = "l"
        '
        'lblValGeneralDenominator
        '
        Me.lblValGeneralDenominator.AutoSize = True
        Me.lblValGeneralDenominator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValGeneralDenominator.ForeColor = System.Drawing.Color.White
        Me.lblValGeneralDenominator.Location = New System.Drawing.Point(304, 25)
        Me.lblValGeneralDenominator.Name = "lblValGeneralDenominator"
        Me.lblValGeneralDenominator.Size = New System.Drawing.Size(9, 13)
        Me.lblValGeneralDenominator.TabIndex = 51
        Me.lblValGeneralDenominator.Text = "l"
        '
        'lblValPriceDenominator
        '
        Me.lblValPriceDenominator.AutoSize = True
        Me.lblValPriceDenominator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValPriceDenominator.ForeColor = System.Drawing.Color.White
        Me.lblValPriceDenominator.Location = New System.Drawing.Point(537, 5)
        Me.lblValPriceDenominator.Name = "lblValPriceDenominator"
        Me.lblValPriceDenominator.Size = New System.Drawing.Size(9, 13)
        Me.lblValPriceDenominator.TabIndex = 48
        Me.lblValPriceDenominator.Text = "l"
        '
        'lblValPriceTick
        '
        Me.lblValPriceTick.AutoSize = True
        Me.lblValPriceTick.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValPriceTick.ForeColor = System.Drawing.Color.White
        Me.lblValPriceTick.Location = New System.Drawing.Point(181, 5)
        Me.lblValPriceTick.Name = "lblValPriceTick"
        Me.lblValPriceTick.Size = New System.Drawing.Size(9, 13)
        Me.lblValPriceTick.TabIndex = 49
        Me.lblValPriceTick.Text = "l"
        '
        'lblValGeneralNumerator
        '
        Me.lblValGeneralNumerator.AutoSize = True
        Me.lblValGeneralNumerator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValGeneralNumerator.ForeColor = System.Drawing.Color.White
        Me.lblValGeneralNumerator.Location = New System.Drawing.Point(111, 25)
        Me.lblValGeneralNumerator.Name = "lblValGeneralNumerator"
        Me.lblValGeneralNumerator.Size = New System.Drawing.Size(9, 13)
        Me.lblValGeneralNumerator.TabIndex = 46
        Me.lblValGeneralNumerator.Text = "l"
        '
        'lblValPriceQuotation
        '
        Me.lblValPriceQuotation.AutoSize = True
        Me.lblValPriceQuotation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValPriceQuotation.ForeColor = System.Drawing.Color.White
        Me.lblValPriceQuotation.Location = New System.Drawing.Point(460, 25)
        Me.lblValPriceQuotation.Name = "lblValPriceQuotation"
        Me.lblValPriceQuotation.Size = New System.Drawing.Size(9, 13)
        Me.lblValPriceQuotation.TabIndex = 47
        Me.lblValPriceQuotation.Text = "l"
        '
        'lblValMarketLot
        '
        Me.lblValMarketLot.AutoSize = True
        Me.lblValMarketLot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValMarketLot.ForeColor = System.Drawing.Color.White
        Me.lblValMarketLot.Location = New System.Drawing.Point(73, 5)
        Me.lblValMarketLot.Name = "lblValMarketLot"
        Me.lblValMarketLot.Size = New System.Drawing.Size(9, 13)
        Me.lblValMarketLot.TabIndex = 44
        Me.lblValMarketLot.Text = "l"
        '
        'lblValPriceNumerator
        '
        Me.lblValPriceNumerator.AutoSize = True
        Me.lblValPriceNumerator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValPriceNumerator.ForeColor = System.Drawing.Color.White
        Me.lblValPriceNumerator.Location = New System.Drawing.Point(338, 5)
        Me.lblValPriceNumerator.Name = "lblValPriceNumerator"
        Me.lblValPriceNumerator.Size = New System.Drawing.Size(9, 13)
        Me.lblValPriceNumerator.TabIndex = 45
        Me.lblValPriceNumerator.Text = "l"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(519, 25)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(66, 13)
        Me.Label37.TabIndex = 40
        Me.Label37.Text = "TFT Status :"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(6, 25)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(108, 13)
        Me.Label38.TabIndex = 41
        Me.Label38.Text = "General Numerator : "
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(194, 25)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(115, 13)
        Me.Label39.TabIndex = 42
        Me.Label39.Text = "General Denominator :"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(372, 25)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(88, 13)
        Me.Label40.TabIndex = 43
        Me.Label40.Text = "Price Quotation :"
        '
        'lblPrice_Denominator
        '
        Me.lblPrice_Denominator.AutoSize = True
        Me.lblPrice_Denominator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice_Denominator.Location = New System.Drawing.Point(435, 5)
        Me.lblPrice_Denominator.Name = "lblPrice_Denominator"
        Me.lblPrice_Denominator.Size = New System.Drawing.Size(101, 13)
        Me.lblPrice_Denominator.TabIndex = 36
        Me.lblPrice_Denominator.Text = "Price Denominator :"
        '
        'lblMarketLot
        '
        Me.lblMarketLot.AutoSize = True
        Me.lblMarketLot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMarketLot.Location = New System.Drawing.Point(6, 5)
        Me.lblMarketLot.Name = "lblMarketLot"
        Me.lblMarketLot.Size = New System.Drawing.Size(71, 13)
        Me.lblMarketLot.TabIndex = 37
        Me.lblMarketLot.Text = "Market Lot :  "
        '
        'lblPrice_Tick
        '
        Me.lblPrice_Tick.AutoSize = True
        Me.lblPrice_Tick.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice_Tick.Location = New System.Drawing.Point(126, 5)
        Me.lblPrice_Tick.Name = "lblPrice_Tick"
        Me.lblPrice_Tick.Size = New System.Drawing.Size(58, 13)
        Me.lblPrice_Tick.TabIndex = 38
        Me.lblPrice_Tick.Text = "Price Tick :"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(246, 5)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(91, 13)
        Me.Label44.TabIndex = 39
        Me.Label44.Text = "Price Numerator :"
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.lblCommGrpVal)
        Me.Panel5.Controls.Add(Me.lblDelivrblQtyValue)
        Me.Panel5.Controls.Add(Me.lblvalSettingCurrency)
        Me.Panel5.Controls.Add(Me.lblValDeliveryUnit)
        Me.Panel5.Controls.Add(Me.lblValULAsset)
        Me.Panel5.Controls.Add(Me.lblvalName)
        Me.Panel5.Controls.Add(Me.lblValInformation)
        Me.Panel5.Controls.Add(Me.lblValTradingCurrency)
        Me.Panel5.Controls.Add(Me.lblContact_EndDtValue)
        Me.Panel5.Controls.Add(Me.lblContact_StDtValue)
        Me.Panel5.Controls.Add(Me.lblContractStartDate)
        Me.Panel5.Controls.Add(Me.lblContactEndDate)
        Me.Panel5.Controls.Add(Me.lbldelvrbleUnit)
        Me.Panel5.Controls.Add(Me.lbldelivrbleQty)
        Me.Panel5.Controls.Add(Me.lblUl_Assets)
        Me.Panel5.Controls.Add(Me.lblSettingCurrency)
        Me.Panel5.Controls.Add(Me.lblName)
        Me.Panel5.Controls.Add(Me.lblInformation)
        Me.Panel5.Controls.Add(Me.lblCommGrp)
        Me.Panel5.Controls.Add(Me.lblTradeCurrency)
        Me.Panel5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel5.Location = New System.Drawing.Point(5, 28)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(654, 95)
        Me.Panel5.TabIndex = 1
        '
        'lblCommGrpVal
        '
        Me.lblCommGrpVal.AutoSize = True
        Me.lblCommGrpVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommGrpVal.ForeColor = System.Drawing.Color.White
        Me.lblCommGrpVal.Location = New System.Drawing.Point(328, 9)
        Me.lblCommGrpVal.Name = "lblCommGrpVal"
        Me.lblCommGrpVal.Size = New System.Drawing.Size(9, 13)
        Me.lblCommGrpVal.TabIndex = 66
        Me.lblCommGrpVal.Text = "l"
        '
        'lblDelivrblQtyValue
        '
        Me.lblDelivrblQtyValue.AutoSize = True
        Me.lblDelivrblQtyValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDelivrblQtyValue.ForeColor = System.Drawing.Color.White
        Me.lblDelivrblQtyValue.Location = New System.Drawing.Point(577, 52)
        Me.lblDelivrblQtyValue.Name = "lblDelivrblQtyValue"
        Me.lblDelivrblQtyValue.Size = New System.Drawing.Size(9, 13)
        Me.lblDelivrblQtyValue.TabIndex = 65
        Me.lblDelivrblQtyValue.Text = "l"
        '
        'lblvalSettingCurrency
        '
        Me.lblvalSettingCurrency.AutoSize = True
        Me.lblvalSettingCurrency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvalSettingCurrency.ForeColor = System.Drawing.Color.White
        Me.lblvalSettingCurrency.Location = New System.Drawing.Point(343, 74)
        Me.lblvalSettingCurrency.Name = "lblvalSettingCurrency"
        Me.lblvalSettingCurrency.Size = New System.Drawing.Size(9, 13)
        Me.lblvalSettingCurrency.TabIndex = 64
        Me.lblvalSettingCurrency.Text = "l"
        '
        'lblValDeliveryUnit
        '
        Me.lblValDeliveryUnit.AutoSize = True
        Me.lblValDeliveryUnit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValDeliveryUnit.ForeColor = System.Drawing.Color.White
        Me.lblValDeliveryUnit.Location = New System.Drawing.Point(398, 52)
        Me.lblValDeliveryUnit.Name = "lblValDeliveryUnit"
        Me.lblValDeliveryUnit.Size = New System.Drawing.Size(9, 13)
        Me.lblValDeliveryUnit.TabIndex = 63
        Me.lblValDeliveryUnit.Text = "l"
        '
        'lblValULAsset
        '
        Me.lblValULAsset.AutoSize = True
        Me.lblValULAsset.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValULAsset.ForeColor = System.Drawing.Color.White
        Me.lblValULAsset.Location = New System.Drawing.Point(504, 9)
        Me.lblValULAsset.Name = "lblValULAsset"
        Me.lblValULAsset.Size = New System.Drawing.Size(9, 13)
        Me.lblValULAsset.TabIndex = 62
        Me.lblValULAsset.Text = "l"
        '
        'lblvalName
        '
        Me.lblvalName.AutoSize = True
        Me.lblvalName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvalName.ForeColor = System.Drawing.Color.White
        Me.lblvalName.Location = New System.Drawing.Point(47, 9)
        Me.lblvalName.Name = "lblvalName"
        Me.lblvalName.Size = New System.Drawing.Size(9, 13)
        Me.lblvalName.TabIndex = 60
        Me.lblvalName.Text = "l"
        '
        'lblValInformation
        '
        Me.lblValInformation.AutoSize = True
        Me.lblValInformation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValInformation.ForeColor = System.Drawing.Color.White
        Me.lblValInformation.Location = New System.Drawing.Point(75, 30)
        Me.lblValInformation.Name = "lblValInformation"
        Me.lblValInformation.Size = New System.Drawing.Size(9, 13)
        Me.lblValInformation.TabIndex = 61
        Me.lblValInformation.Text = "l"
        '
        'lblValTradingCurrency
        '
        Me.lblValTradingCurrency.AutoSize = True
        Me.lblValTradingCurrency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValTradingCurrency.ForeColor = System.Drawing.Color.White
        Me.lblValTradingCurrency.Location = New System.Drawing.Point(110, 74)
        Me.lblValTradingCurrency.Name = "lblValTradingCurrency"
        Me.lblValTradingCurrency.Size = New System.Drawing.Size(9, 13)
        Me.lblValTradingCurrency.TabIndex = 59
        Me.lblValTradingCurrency.Text = "l"
        '
        'lblContact_EndDtValue
        '
        Me.lblContact_EndDtValue.AutoSize = True
        Me.lblContact_EndDtValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContact_EndDtValue.ForeColor = System.Drawing.Color.White
        Me.lblContact_EndDtValue.Location = New System.Drawing.Point(233, 52)
        Me.lblContact_EndDtValue.Name = "lblContact_EndDtValue"
        Me.lblContact_EndDtValue.Size = New System.Drawing.Size(9, 13)
        Me.lblContact_EndDtValue.TabIndex = 58
        Me.lblContact_EndDtValue.Text = "l"
        '
        'lblContact_StDtValue
        '
        Me.lblContact_StDtValue.AutoSize = True
        Me.lblContact_StDtValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContact_StDtValue.ForeColor = System.Drawing.Color.White
        Me.lblContact_StDtValue.Location = New System.Drawing.Point(75, 52)
        Me.lblContact_StDtValue.Name = "lblContact_StDtValue"
        Me.lblContact_StDtValue.Size = New System.Drawing.Size(9, 13)
        Me.lblContact_StDtValue.TabIndex = 57
        Me.lblContact_StDtValue.Text = "l"
        '
        'lblContractStartDate
        '
        Me.lblContractStartDate.AutoSize = True
        Me.lblContractStartDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContractStartDate.Location = New System.Drawing.Point(6, 52)
        Me.lblContractStartDate.Name = "lblContractStartDate"
        Me.lblContractStartDate.Size = New System.Drawing.Size(63, 13)
        Me.lblContractStartDate.TabIndex = 55
        Me.lblContractStartDate.Text = "Start date :"
        '
        'lblContactEndDate
        '
        Me.lblContactEndDate.AutoSize = True
        Me.lblContactEndDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactEndDate.Location = New System.Drawing.Point(175, 52)
        Me.lblContactEndDate.Name = "lblContactEndDate"
        Me.lblContactEndDate.Size = New System.Drawing.Size(57, 13)
        Me.lblContactEndDate.TabIndex = 56
        Me.lblContactEndDate.Text = "End date :"
        '
        'lbldelvrbleUnit
        '
        Me.lbldelvrbleUnit.AutoSize = True
        Me.lbldelvrbleUnit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldelvrbleUnit.Location = New System.Drawing.Point(317, 52)
        Me.lbldelvrbleUnit.Name = "lbldelvrbleUnit"
        Me.lbldelvrbleUnit.Size = New System.Drawing.Size(75, 13)
        Me.lbldelvrbleUnit.TabIndex = 53
        Me.lbldelvrbleUnit.Text = "Delivery Unit :"
        '
        'lbldelivrbleQty
        '
        Me.lbldelivrbleQty.AutoSize = True
        Me.lbldelivrbleQty.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldelivrbleQty.Location = New System.Drawing.Point(467, 52)
        Me.lbldelivrbleQty.Name = "lbldelivrbleQty"
        Me.lbldelivrbleQty.Size = New System.Drawing.Size(112, 13)
        Me.lbldelivrbleQty.TabIndex = 54
        Me.lbldelivrbleQty.Text = "Deliverable Quantity :"
        '
        'lblUl_Assets
        '
        Me.lblUl_Assets.AutoSize = True
        Me.lblUl_Assets.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUl_Assets.Location = New System.Drawing.Point(435, 9)
        Me.lblUl_Assets.Name = "lblUl_Assets"
        Me.lblUl_Assets.Size = New System.Drawing.Size(60, 13)
        Me.lblUl_Assets.TabIndex = 52
        Me.lblUl_Assets.Text = "U/L Asset :"
        '
        'lblSettingCurrency
        '
        Me.lblSettingCurrency.AutoSize = True
        Me.lblSettingCurrency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettingCurrency.Location = New System.Drawing.Point(233, 74)
        Me.lblSettingCurrency.Name = "lblSettingCurrency"
        Me.lblSettingCurrency.Size = New System.Drawing.Size(95, 13)
        Me.lblSettingCurrency.TabIndex = 47
        Me.lblSettingCurrency.Text = "Setting Currency :"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(6, 9)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(41, 13)
        Me.lblName.TabIndex = 50
        Me.lblName.Text = "Name :"
        '
        'lblInformation
        '
        Me.lblInformation.AutoSize = True
        Me.lblInformation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformation.Location = New System.Drawing.Point(6, 30)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.Size = New System.Drawing.Size(70, 13)
        Me.lblInformation.TabIndex = 51
        Me.lblInformation.Text = "Information :"
        '
        'lblCommGrp
        '
        Me.lblCommGrp.AutoSize = True
        Me.lblCommGrp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommGrp.Location = New System.Drawing.Point(232, 9)
        Me.lblCommGrp.Name = "lblCommGrp"
        Me.lblCommGrp.Size = New System.Drawing.Size(99, 13)
        Me.lblCommGrp.TabIndex = 48
        Me.lblCommGrp.Text = "Commodity Group :"
        '
        'lblTradeCurrency
        '
        Me.lblTradeCurrency.AutoSize = True
        Me.lblTradeCurrency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTradeCurrency.Location = New System.Drawing.Point(7, 74)
        Me.lblTradeCurrency.Name = "lblTradeCurrency"
        Me.lblTradeCurrency.Size = New System.Drawing.Size(97, 13)
        Me.lblTradeCurrency.TabIndex = 49
        Me.lblTradeCurrency.Text = "Trading Currency :"
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(665, 25)
        Me.tlsAddScrip.TabIndex = 15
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
        Me.tscSegment.Size = New System.Drawing.Size(100, 23)
        '
        'tscNSEScrips
        '
        Me.tscNSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNSEScrips.AutoSize = False
        Me.tscNSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNSEScrips.Name = "tscNSEScrips"
        Me.tscNSEScrips.Size = New System.Drawing.Size(100, 23)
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
        Me.tscBSEScrips.Size = New System.Drawing.Size(100, 23)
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
        Me.tscSeries.Size = New System.Drawing.Size(45, 23)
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
        Me.tscNMInstType.Size = New System.Drawing.Size(84, 23)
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
        Me.tscUnderlying.Size = New System.Drawing.Size(121, 23)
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
        Me.tscICEXUnderlying.Size = New System.Drawing.Size(121, 21)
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
        Me.tscInstType.Size = New System.Drawing.Size(84, 21)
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
        Me.tscExpiry.Size = New System.Drawing.Size(84, 21)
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
        Me.tscStrikePrice.Size = New System.Drawing.Size(84, 21)
        Me.tscStrikePrice.Visible = False
        '
        'pnlMarginInfo
        '
        Me.pnlMarginInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMarginInfo.Controls.Add(Me.lblMultiplierValue)
        Me.pnlMarginInfo.Controls.Add(Me.lblLongMarginValue)
        Me.pnlMarginInfo.Controls.Add(Me.lblCSBenefitValue)
        Me.pnlMarginInfo.Controls.Add(Me.lblRegulatoryMarginValue)
        Me.pnlMarginInfo.Controls.Add(Me.lblShortMarginValue)
        Me.pnlMarginInfo.Controls.Add(Me.lblAdditionalMarginValue)
        Me.pnlMarginInfo.Controls.Add(Me.Label33)
        Me.pnlMarginInfo.Controls.Add(Me.lblInitialMarginPerValue)
        Me.pnlMarginInfo.Controls.Add(Me.lblDeliveryMarginValue)
        Me.pnlMarginInfo.Controls.Add(Me.lblMultiplier)
        Me.pnlMarginInfo.Controls.Add(Me.lblAdditionalMargin)
        Me.pnlMarginInfo.Controls.Add(Me.lblLongMargin)
        Me.pnlMarginInfo.Controls.Add(Me.lblShortMargin)
        Me.pnlMarginInfo.Controls.Add(Me.lblRegulatoryMargin)
        Me.pnlMarginInfo.Controls.Add(Me.lblInitialMarginPer)
        Me.pnlMarginInfo.Controls.Add(Me.lblCSBenefit)
        Me.pnlMarginInfo.Controls.Add(Me.lblDeliveryMargin)
        Me.pnlMarginInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlMarginInfo.Location = New System.Drawing.Point(32, 181)
        Me.pnlMarginInfo.Name = "pnlMarginInfo"
        Me.pnlMarginInfo.Size = New System.Drawing.Size(381, 73)
        Me.pnlMarginInfo.TabIndex = 12
        '
        'lblMultiplierValue
        '
        Me.lblMultiplierValue.AutoSize = True
        Me.lblMultiplierValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultiplierValue.Location = New System.Drawing.Point(325, 87)
        Me.lblMultiplierValue.Name = "lblMultiplierValue"
        Me.lblMultiplierValue.Size = New System.Drawing.Size(0, 13)
        Me.lblMultiplierValue.TabIndex = 21
        '
        'lblLongMarginValue
        '
        Me.lblLongMarginValue.AutoSize = True
        Me.lblLongMarginValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLongMarginValue.Location = New System.Drawing.Point(325, 59)
        Me.lblLongMarginValue.Name = "lblLongMarginValue"
        Me.lblLongMarginValue.Size = New System.Drawing.Size(0, 13)
        Me.lblLongMarginValue.TabIndex = 20
        '
        'lblCSBenefitValue
        '
        Me.lblCSBenefitValue.AutoSize = True
        Me.lblCSBenefitValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSBenefitValue.Location = New System.Drawing.Point(325, 9)
        Me.lblCSBenefitValue.Name = "lblCSBenefitValue"
        Me.lblCSBenefitValue.Size = New System.Drawing.Size(0, 13)
        Me.lblCSBenefitValue.TabIndex = 18
        '
        'lblRegulatoryMarginValue
        '
        Me.lblRegulatoryMarginValue.AutoSize = True
        Me.lblRegulatoryMarginValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegulatoryMarginValue.Location = New System.Drawing.Point(325, 35)
        Me.lblRegulatoryMarginValue.Name = "lblRegulatoryMarginValue"
        Me.lblRegulatoryMarginValue.Size = New System.Drawing.Size(0, 13)
        Me.lblRegulatoryMarginValue.TabIndex = 19
        '
        'lblShortMarginValue
        '
        Me.lblShortMarginValue.AutoSize = True
        Me.lblShortMarginValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShortMarginValue.Location = New System.Drawing.Point(128, 87)
        Me.lblShortMarginValue.Name = "lblShortMarginValue"
        Me.lblShortMarginValue.Size = New System.Drawing.Size(0, 13)
        Me.lblShortMarginValue.TabIndex = 17
        '
        'lblAdditionalMarginValue
        '
        Me.lblAdditionalMarginValue.AutoSize = True
        Me.lblAdditionalMarginValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdditionalMarginValue.Location = New System.Drawing.Point(128, 61)
        Me.lblAdditionalMarginValue.Name = "lblAdditionalMarginValue"
        Me.lblAdditionalMarginValue.Size = New System.Drawing.Size(0, 13)
        Me.lblAdditionalMarginValue.TabIndex = 15
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(57, 87)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(0, 13)
        Me.Label33.TabIndex = 16
        '
        'lblInitialMarginPerValue
        '
        Me.lblInitialMarginPerValue.AutoSize = True
        Me.lblInitialMarginPerValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInitialMarginPerValue.Location = New System.Drawing.Point(128, 9)
        Me.lblInitialMarginPerValue.Name = "lblInitialMarginPerValue"
        Me.lblInitialMarginPerValue.Size = New System.Drawing.Size(0, 13)
        Me.lblInitialMarginPerValue.TabIndex = 13
        '
        'lblDeliveryMarginValue
        '
        Me.lblDeliveryMarginValue.AutoSize = True
        Me.lblDeliveryMarginValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeliveryMarginValue.Location = New System.Drawing.Point(128, 35)
        Me.lblDeliveryMarginValue.Name = "lblDeliveryMarginValue"
        Me.lblDeliveryMarginValue.Size = New System.Drawing.Size(0, 13)
        Me.lblDeliveryMarginValue.TabIndex = 14
        '
        'lblMultiplier
        '
        Me.lblMultiplier.AutoSize = True
        Me.lblMultiplier.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultiplier.Location = New System.Drawing.Point(195, 87)
        Me.lblMultiplier.Name = "lblMultiplier"
        Me.lblMultiplier.Size = New System.Drawing.Size(56, 13)
        Me.lblMultiplier.TabIndex = 8
        Me.lblMultiplier.Text = "Multiplier :"
        '
        'lblAdditionalMargin
        '
        Me.lblAdditionalMargin.AutoSize = True
        Me.lblAdditionalMargin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdditionalMargin.Location = New System.Drawing.Point(4, 61)
        Me.lblAdditionalMargin.Name = "lblAdditionalMargin"
        Me.lblAdditionalMargin.Size = New System.Drawing.Size(107, 13)
        Me.lblAdditionalMargin.TabIndex = 9
        Me.lblAdditionalMargin.Text = "Additional Margin %:"
        '
        'lblLongMargin
        '
        Me.lblLongMargin.AutoSize = True
        Me.lblLongMargin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLongMargin.Location = New System.Drawing.Point(195, 59)
        Me.lblLongMargin.Name = "lblLongMargin"
        Me.lblLongMargin.Size = New System.Drawing.Size(83, 13)
        Me.lblLongMargin.TabIndex = 10
        Me.lblLongMargin.Text = "Long Margin %:"
        '
        'lblShortMargin
        '
        Me.lblShortMargin.AutoSize = True
        Me.lblShortMargin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShortMargin.Location = New System.Drawing.Point(4, 87)
        Me.lblShortMargin.Name = "lblShortMargin"
        Me.lblShortMargin.Size = New System.Drawing.Size(89, 13)
        Me.lblShortMargin.TabIndex = 11
        Me.lblShortMargin.Text = "Short Margin  %:"
        '
        'lblRegulatoryMargin
        '
        Me.lblRegulatoryMargin.AutoSize = True
        Me.lblRegulatoryMargin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegulatoryMargin.Location = New System.Drawing.Point(195, 33)
        Me.lblRegulatoryMargin.Name = "lblRegulatoryMargin"
        Me.lblRegulatoryMargin.Size = New System.Drawing.Size(113, 13)
        Me.lblRegulatoryMargin.TabIndex = 4
        Me.lblRegulatoryMargin.Text = "Regulatory Margin %:"
        '
        'lblInitialMarginPer
        '
        Me.lblInitialMarginPer.AutoSize = True
        Me.lblInitialMarginPer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInitialMarginPer.Location = New System.Drawing.Point(4, 9)
        Me.lblInitialMarginPer.Name = "lblInitialMarginPer"
        Me.lblInitialMarginPer.Size = New System.Drawing.Size(86, 13)
        Me.lblInitialMarginPer.TabIndex = 5
        Me.lblInitialMarginPer.Text = "Initial Margin %:"
        '
        'lblCSBenefit
        '
        Me.lblCSBenefit.AutoSize = True
        Me.lblCSBenefit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSBenefit.Location = New System.Drawing.Point(195, 7)
        Me.lblCSBenefit.Name = "lblCSBenefit"
        Me.lblCSBenefit.Size = New System.Drawing.Size(75, 13)
        Me.lblCSBenefit.TabIndex = 6
        Me.lblCSBenefit.Text = "CS Benefit %:"
        '
        'lblDeliveryMargin
        '
        Me.lblDeliveryMargin.AutoSize = True
        Me.lblDeliveryMargin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeliveryMargin.Location = New System.Drawing.Point(4, 35)
        Me.lblDeliveryMargin.Name = "lblDeliveryMargin"
        Me.lblDeliveryMargin.Size = New System.Drawing.Size(102, 13)
        Me.lblDeliveryMargin.TabIndex = 7
        Me.lblDeliveryMargin.Text = "Delivery Margin  %:"
        '
        'pnlSpec
        '
        Me.pnlSpec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSpec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlSpec.Location = New System.Drawing.Point(8, 340)
        Me.pnlSpec.Name = "pnlSpec"
        Me.pnlSpec.Size = New System.Drawing.Size(649, 53)
        Me.pnlSpec.TabIndex = 14
        Me.pnlSpec.Text = "Specification"
        '
        'lblSpec
        '
        Me.lblSpec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpec.ForeColor = System.Drawing.Color.White
        Me.lblSpec.Location = New System.Drawing.Point(16, 355)
        Me.lblSpec.Name = "lblSpec"
        Me.lblSpec.Size = New System.Drawing.Size(637, 31)
        Me.lblSpec.TabIndex = 7
        '
        'pnlNrFrProd
        '
        Me.pnlNrFrProd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNrFrProd.Controls.Add(Me.Button1)
        Me.pnlNrFrProd.Controls.Add(Me.lblFarProductVal)
        Me.pnlNrFrProd.Controls.Add(Me.lblNearProduct)
        Me.pnlNrFrProd.Controls.Add(Me.lblFarProduct)
        Me.pnlNrFrProd.Controls.Add(Me.lblNearProductVal)
        Me.pnlNrFrProd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlNrFrProd.Location = New System.Drawing.Point(8, 305)
        Me.pnlNrFrProd.Name = "pnlNrFrProd"
        Me.pnlNrFrProd.Size = New System.Drawing.Size(649, 24)
        Me.pnlNrFrProd.TabIndex = 13
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(410, 141)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'lblFarProductVal
        '
        Me.lblFarProductVal.AutoSize = True
        Me.lblFarProductVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFarProductVal.ForeColor = System.Drawing.Color.White
        Me.lblFarProductVal.Location = New System.Drawing.Point(401, 6)
        Me.lblFarProductVal.Name = "lblFarProductVal"
        Me.lblFarProductVal.Size = New System.Drawing.Size(9, 13)
        Me.lblFarProductVal.TabIndex = 10
        Me.lblFarProductVal.Text = "l"
        '
        'lblNearProduct
        '
        Me.lblNearProduct.AutoSize = True
        Me.lblNearProduct.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNearProduct.Location = New System.Drawing.Point(7, 6)
        Me.lblNearProduct.Name = "lblNearProduct"
        Me.lblNearProduct.Size = New System.Drawing.Size(74, 13)
        Me.lblNearProduct.TabIndex = 7
        Me.lblNearProduct.Text = "Near Product:"
        '
        'lblFarProduct
        '
        Me.lblFarProduct.AutoSize = True
        Me.lblFarProduct.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFarProduct.Location = New System.Drawing.Point(329, 6)
        Me.lblFarProduct.Name = "lblFarProduct"
        Me.lblFarProduct.Size = New System.Drawing.Size(67, 13)
        Me.lblFarProduct.TabIndex = 8
        Me.lblFarProduct.Text = "Far Product:"
        '
        'lblNearProductVal
        '
        Me.lblNearProductVal.AutoSize = True
        Me.lblNearProductVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNearProductVal.ForeColor = System.Drawing.Color.White
        Me.lblNearProductVal.Location = New System.Drawing.Point(81, 6)
        Me.lblNearProductVal.Name = "lblNearProductVal"
        Me.lblNearProductVal.Size = New System.Drawing.Size(9, 13)
        Me.lblNearProductVal.TabIndex = 9
        Me.lblNearProductVal.Text = "l"
        '
        'lblSepc1
        '
        Me.lblSepc1.AutoSize = True
        Me.lblSepc1.Location = New System.Drawing.Point(10, 333)
        Me.lblSepc1.Name = "lblSepc1"
        Me.lblSepc1.Size = New System.Drawing.Size(72, 13)
        Me.lblSepc1.TabIndex = 16
        Me.lblSepc1.Text = "Specifications"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 260)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Tender Period"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(344, 261)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Delivery Period"
        '
        'frmContractSpec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(665, 400)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSepc1)
        Me.Controls.Add(Me.lblSpec)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlNrFrProd)
        Me.Controls.Add(Me.tlsAddScrip)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.pnlMarginInfo)
        Me.Controls.Add(Me.pnlTenderPer)
        Me.Controls.Add(Me.pnlSpec)
        Me.Controls.Add(Me.pnlDelvPer)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximumSize = New System.Drawing.Size(681, 434)
        Me.MinimumSize = New System.Drawing.Size(681, 434)
        Me.Name = "frmContractSpec"
        Me.Text = "Contract Specification"
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.pnlICEX_Info.ResumeLayout(False)
        Me.pnlICEX_Info.PerformLayout()
        Me.pnlTenderPer.ResumeLayout(False)
        Me.pnlTenderPer.PerformLayout()
        Me.pnlDelvPer.ResumeLayout(False)
        Me.pnlDelvPer.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.pnlMarginInfo.ResumeLayout(False)
        Me.pnlMarginInfo.PerformLayout()
        Me.pnlNrFrProd.ResumeLayout(False)
        Me.pnlNrFrProd.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
