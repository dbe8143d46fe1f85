Imports GalneVex.Custom

Partial Public Class frmContractSpec
    ''' <summary>
    ''' Signature used to rerun DisplayData on the form's thread.
    ''' </summary>
    Private Delegate Sub dgDisplayData(ByVal stDesc As ContractDesc)

    ''' <summary>
    ''' Fills the fields from the contract description the server sent; a reply for another token
    ''' than the one shown is ignored. Prices follow the exchange's format (SetPref).
    ''' </summary>
    Public Sub DisplayData(ByVal stDesc As ContractDesc)
        Try
            ' A reply after the form is disposed is dropped.
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                ' Reruns the call on the form's thread, and this call then exits without touching
                ' controls.
                Me.Invoke(New dgDisplayData(AddressOf DisplayData), stDesc)
                Exit Sub
            End If
            ' Replies for a contract other than the one asked for are ignored. A zero token
            ' accepts any reply.
            If m_iToken <> 0 AndAlso stDesc.ScripCode <> m_iToken Then Exit Sub
            ' Runs first, so every Price2Str call below uses the current price format.
            SetPref()
            lblvalName.Text = stDesc.Name
            lblValInformation.Text = stDesc.Information
            lblValULAsset.Text = stDesc.ULAsset
            lblContact_StDtValue.Text = Dt2Str(stDesc.ContStartDt)
            lblContact_EndDtValue.Text = Dt2Str(stDesc.ContEndDt)
            lblCommGrpVal.Text = stDesc.CommGrp
            lblValDeliveryUnit.Text = stDesc.DeliveryUnit
            lblDelivrblQtyValue.Text = stDesc.DeliverableQty.ToString
            lblValTradingCurrency.Text = stDesc.TradingCurrency
            lblvalSettingCurrency.Text = stDesc.SettingCurrency
            lblBasePriceValue.Text = Price2Str(stDesc.BasePrice)
            lblQuotationUnitValue.Text = stDesc.QuotationUnit
            lblTradingLotValue.Text = stDesc.TradingLot
            lblTradingUnitValue.Text = stDesc.TradingUnit
            lblPricetickValue.Text = Price2Str(stDesc.PriceTick)
            ' The same price tick fills two labels.
            lblValPriceTick.Text = Price2Str(stDesc.PriceTick)
            lblValDPR.Text = stDesc.DPR
            lblValLifeTimPrice.Text = stDesc.LifeTimePriceRange
            lblValMarketLot.Text = stDesc.MktLot
            lblValPriceNumerator.Text = stDesc.PriceNumerator.ToString
            lblValPriceDenominator.Text = stDesc.PriceDenominator.ToString
            lblValGeneralNumerator.Text = stDesc.GeneralNumerator.ToString
            lblValGeneralDenominator.Text = stDesc.GeneralDenominator.ToString
            lblValPriceQuotation.Text = stDesc.PriceQuotation
            lblValTFTStatus.Text = stDesc.TFTStatus
            lblInitialMarginPerValue.Text = stDesc.InitMargin.ToString("0.00")
            lblCSBenefitValue.Text = stDesc.CSBenefit.ToString("0.00")
            lblValInitBuyMgn.Text = stDesc.InitBuyMargin.ToString("0.00")
            lblValInitSellMgn.Text = stDesc.InitSellMargin.ToString("0.00")
            lblValOthrBuyMgn.Text = stDesc.OtherBuyMargin.ToString("0.00")
            lblValOthrSelMgn.Text = stDesc.OtherSellMargin.ToString("0.00")
            lblDeliveryMarginValue.Text = stDesc.DelvMargin.ToString("0.00")
            lblRegulatoryMarginValue.Text = stDesc.RegMargin.ToString("0.00")
            lblAdditionalMarginValue.Text = stDesc.AddMargin.ToString("0.00")
            lblLongMarginValue.Text = stDesc.LongMargin.ToString("0.00")
            lblShortMarginValue.Text = stDesc.ShrtMargin.ToString("0.00")
            lblMultiplierValue.Text = stDesc.Multiplier.ToString
            lblValIMSpreadBenefit.Text = stDesc.IMSpreadBenefit
            lblValMxOrderSize.Text = stDesc.MaxOrderSize.ToString
            lblValMxOrderValue.Text = stDesc.MaxOrderValue.ToString
            lblValTender_StDtValue.Text = Dt2Str(stDesc.TenderStartDate)
            lblValTender_EndDtValue.Text = Dt2Str(stDesc.TenderEndDate)
            lblvalDelvry_StDtValue.Text = Dt2Str(stDesc.DeliveryStartDate)
            lblValDelvry_EndDtValue.Text = Dt2Str(stDesc.DeliveryEndDate)
            lblSpec.Text = stDesc.Specification
            ' Near and far month tokens are shown as symbols. A zero or negative token gives an
            ' empty label.
            lblNearProductVal.Text = Token2Str(stDesc.Near_Month_Inst)
            lblFarProductVal.Text = Token2Str(stDesc.Far_Month_Inst)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A quote of the contract shown: its last rate goes into the caption. False for any other
    ''' token.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        Try
            ' False tells the caller the quote was not for this form: the form is disposed, has no
            ' token, or shows another contract.
            If Me.IsDisposed OrElse m_iToken = 0 OrElse stMW.Token <> m_iToken Then Return False
            ' The rate goes into a field and BeginInvoke returns at once. If a newer quote
            ' overwrites the field before ShowLastRate runs, only the newest rate is shown.
            m_LastRate = stMW.LastRate
            Me.BeginInvoke(New MethodInvoker(AddressOf ShowLastRate))
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Private Sub ShowLastRate()
        Try
            Dim iPos As Integer = Me.Text.IndexOf("  LTP ")
            ' Replaces an earlier LTP suffix instead of adding another. For example, "Spec  LTP
            ' 101.50" becomes "Spec  LTP 102.00", and a caption with no suffix gets one appended.
            Me.Text = If(iPos >= 0, Me.Text.Substring(0, iPos), Me.Text) & "  LTP " & Price2Str(m_LastRate)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function Price2Str(ByVal sngPrice As Single) As String
        ' Scales the raw price by m_DivideBy and formats it with m_AMTFRMT. For example, 12345
        ' with a divisor of 100 and "0.00" gives "123.45".
        Return (sngPrice / m_DivideBy).ToString(m_AMTFRMT)
    End Function

    ' A date left at 1980-01-01 (0 seconds) by the exchange is shown empty.
    Private Shared Function Dt2Str(ByVal dt As Date) As String
        ' For example, 1980-01-01 or earlier shows "", while 03 Jan 2000 shows "03-Jan-2000".
        If dt <= New Date(1980, 1, 1) Then Return String.Empty
        Return dt.ToString("dd-MMM-yyyy")
    End Function

    Private Shared Function Token2Str(ByVal iToken As Integer) As String
        If iToken <= 0 Then Return String.Empty
        ' The earlier test guarantees a positive value, so CUInt cannot fail here.
        Return g_objScripMaster.GetSymbol(CUInt(iToken))
    End Function

End Class
