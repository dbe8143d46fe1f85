Imports ClassLibrary
Imports GalneVex
Imports GalneVex.Custom

''' <summary>
''' Option calculator: Black-Scholes prices and greeks (clsGreeks) of the call and put on one
''' strike, with the implied volatility of their market prices. The underlying is the future when
''' one is set, else the cash scrip; live quotes of all four tokens keep the inputs current.
''' </summary>
Public Class frmBlackScholes

    ''' <summary>
    ''' A token of 0 means that leg is not set.
    ''' </summary>
    Private m_iFutToken, m_iCashToken, m_iCallToken, m_iPutToken As UInt32
    Private m_objGreeks As New clsGreeks

    ''' <summary>
    ''' Matches OnRate so that a quote arriving on another thread can be handled on the UI thread
    ''' and still return its result.
    ''' </summary>
    Private Delegate Function dgProcess(ByVal iToken As UInt32, ByVal sngRate As Single) As Boolean

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            .UserId = gblVar.UserID
        End With
        Dim objGridSettings As New GridSettings.clsGridSettings
        With objGridSettings
            .ParentForm = Me
            .GridName = "OptCalc"
            .Grid = cfgResult
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
        End With
        ' A row for the call and one for the put, below the header.
        cfgResult.Rows.Count = cfgResult.Rows.Fixed + 2
        cfgResult(cfgResult.Rows.Fixed, 0) = "Call"
        cfgResult(cfgResult.Rows.Fixed + 1, 0) = "Put"
    End Sub

    Public Property FutToken() As UInt32
        Get
            Return m_iFutToken
        End Get
        Set(ByVal value As UInt32)
            m_iFutToken = value
            ' Broadcast data is requested only for a non-zero token.
            If value <> 0 Then RequestBCastData(value)
            ShowScrips()
        End Set
    End Property

    Public Property CashToken() As UInt32
        Get
            Return m_iCashToken
        End Get
        Set(ByVal value As UInt32)
            m_iCashToken = value
            If value <> 0 Then RequestBCastData(value)
            ShowScrips()
        End Set
    End Property

    ''' <summary>
    ''' The call gives the strike and the expiry.
    ''' </summary>
    Public Property CallToken() As UInt32
        Get
            Return m_iCallToken
        End Get
        Set(ByVal value As UInt32)
            m_iCallToken = value
            If value <> 0 Then
                RequestBCastData(value)
                ' Setting the call token overwrites the typed strike and days with the values from
                ' the scrip master.
                txtStrike.Text = Conv2Sng(g_objScripMaster.GetValue(value, "StrikePrice")).ToString("0.00")
                Dim iExp As Integer = Conv2Int(g_objScripMaster.GetValue(value, "Expiry"))
                ' Days are counted between calendar dates and floored at 0. With 0 days, Calculate
                ' returns without results, so an expired call leaves the grid unchanged.
                If iExp > 0 Then txtDays.Text = Math.Max((SecondsFrom1980ToDt(iExp).Date - GetDate().Date).TotalDays, 0).ToString("0")
            End If
            ShowScrips()
        End Set
    End Property

    Public Property PutToken() As UInt32
        Get
            Return m_iPutToken
        End Get
        Set(ByVal value As UInt32)
            m_iPutToken = value
            If value <> 0 Then RequestBCastData(value)
            ShowScrips()
        End Set
    End Property

    Private Sub ShowScrips()
        ' The future is used as the underlying when it is set; otherwise the cash scrip is used.
        Dim iUnd As UInt32 = If(m_iFutToken <> 0, m_iFutToken, m_iCashToken)
        lblUnderlying.Text = If(iUnd = 0, "", g_objScripMaster.GetSymbol(iUnd, "L"))
        cfgResult(cfgResult.Rows.Fixed, "Contract") = If(m_iCallToken = 0, "", g_objScripMaster.GetSymbol(m_iCallToken, "L"))
        cfgResult(cfgResult.Rows.Fixed + 1, "Contract") = If(m_iPutToken = 0, "", g_objScripMaster.GetSymbol(m_iPutToken, "L"))
    End Sub

    ''' <summary>
    ''' Takes a rate for any of the four tokens; True when the token is one of them.
    ''' </summary>
    Private Function OnRate(ByVal iToken As UInt32, ByVal sngRate As Single) As Boolean
        ' Invoke is used instead of BeginInvoke because the caller needs the Boolean back.
        If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcess(AddressOf OnRate), iToken, sngRate))
        If iToken = 0 OrElse sngRate <= 0 Then Return False
        ' A cash quote feeds the spot only while no future is set.
        If iToken = m_iFutToken OrElse (iToken = m_iCashToken AndAlso m_iFutToken = 0) Then
            txtSpot.Text = sngRate.ToString("0.00")
        ElseIf iToken = m_iCallToken Then
            txtCallPrice.Text = sngRate.ToString("0.00")
        ElseIf iToken = m_iPutToken Then
            txtPutPrice.Text = sngRate.ToString("0.00")
        ElseIf iToken <> m_iCashToken Then
            Return False
        End If
        ' Each accepted quote recalculates everything from the current text boxes.
        Calculate()
        Return True
    End Function

    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        Try
            Return OnRate(stMW.Token, stMW.LastRate)
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Public Function ProcessTouchline(ByVal stTL As CashNSE_Trans.BSETouchline) As Boolean
        Try
            Return OnRate(CUInt(stTL.Token), stTL.LastRate)
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Time is in years (days / 365); rate, volatility and yield are entered in percent.
    ''' </summary>
    Private Sub Calculate()
        Try
            Dim dSpot As Double = Conv2Dbl(txtSpot.Text)
            Dim dStrike As Double = Conv2Dbl(txtStrike.Text)
            ' For example, 30 days gives 30 / 365 = 0.0822 years, and a rate of 6.5 gives 0.065.
            Dim dTime As Double = Conv2Dbl(txtDays.Text) / 365
            Dim dRate As Double = Conv2Dbl(txtRate.Text) / 100
            Dim dVol As Double = Conv2Dbl(txtVolatility.Text) / 100
            Dim dYield As Double = Conv2Dbl(txtYield.Text) / 100
            ' Missing or non-positive spot, strike, time or volatility leave the previous results
            ' in place. Rate and yield may be 0.
            If dSpot <= 0 OrElse dStrike <= 0 OrElse dTime <= 0 OrElse dVol <= 0 Then Exit Sub
            With m_objGreeks
                ' Implied volatility is solved only when a market price above 0 is entered;
                ' otherwise 0 is passed in.
                ShowResult(cfgResult.Rows.Fixed, .blsCall(dSpot, dStrike, dRate, dTime, dVol, dYield), Conv2Dbl(txtCallPrice.Text), _
                    .DeltaCall(dSpot, dStrike, dRate, dTime, dVol, dYield), .Gamma(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    .Vega(dSpot, dStrike, dRate, dTime, dVol, dYield), .ThetaCall(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    .RhoCall(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    If(Conv2Dbl(txtCallPrice.Text) > 0, .IVCall(dSpot, dStrike, dRate, dTime, Conv2Dbl(txtCallPrice.Text), dYield), 0))
                ' The put uses the same gamma and vega as the call, with its own price, delta,
                ' theta, rho and implied volatility.
                ShowResult(cfgResult.Rows.Fixed + 1, .blsPut(dSpot, dStrike, dRate, dTime, dVol, dYield), Conv2Dbl(txtPutPrice.Text), _
                    .DeltaPut(dSpot, dStrike, dRate, dTime, dVol, dYield), .Gamma(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    .Vega(dSpot, dStrike, dRate, dTime, dVol, dYield), .ThetaPut(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    .RhoPut(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    If(Conv2Dbl(txtPutPrice.Text) > 0, .IVPut(dSpot, dStrike, dRate, dTime, Conv2Dbl(txtPutPrice.Text), dYield), 0))
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowResult(ByVal iRow As Integer, ByVal dTheo As Double, ByVal dMkt As Double, ByVal dDelta As Double, _
                           ByVal dGamma As Double, ByVal dVega As Double, ByVal dTheta As Double, ByVal dRho As Double, ByVal dIV As Double)
        With cfgResult.Rows(iRow)
            .Item("Theo") = dTheo
            ' IV is shown as a percentage, for example 0.2134 becomes "21.34%". It is blank when
            ' there is no market price.
            .Item("IV") = If(dMkt > 0, (dIV * 100).ToString("0.00") & "%", "")
            .Item("Delta") = dDelta
            .Item("Gamma") = dGamma
            .Item("Vega") = dVega
            .Item("Theta") = dTheta
            .Item("Rho") = dRho
        End With
    End Sub

    Private Sub btnCalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalc.Click
        Try
            Calculate()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmBlackScholes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Enter recalculates from the current inputs, like the Calc button.
            If e.KeyCode = Keys.Enter Then Calculate()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
