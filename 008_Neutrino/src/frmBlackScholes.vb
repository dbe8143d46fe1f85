Imports ClassLibrary
Imports GalneVex
Imports GalneVex.Custom

''' <summary>
''' Option calculator: Black-Scholes prices and greeks (clsGreeks) of the call and put on one
''' strike, with the implied volatility of their market prices. The underlying is the future when
''' one is set, else the cash scrip; live quotes of all four tokens keep the inputs current.
''' </summary>
Public Class frmBlackScholes

    Private m_iFutToken, m_iCashToken, m_iCallToken, m_iPutToken As UInt32
    Private m_objGreeks As New clsGreeks

    Private Delegate Function dgProcess(ByVal iToken As UInt32, ByVal sngRate As Single) As Boolean

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
        lvwResult.Items.Add(New ListViewItem(New String() {"Call", "", "", "", "", "", "", "", ""}))
        lvwResult.Items.Add(New ListViewItem(New String() {"Put", "", "", "", "", "", "", "", ""}))
    End Sub

    Public Property FutToken() As UInt32
        Get
            Return m_iFutToken
        End Get
        Set(ByVal value As UInt32)
            m_iFutToken = value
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
                txtStrike.Text = Conv2Sng(g_objScripMaster.GetValue(value, "StrikePrice")).ToString("0.00")
                Dim iExp As Integer = Conv2Int(g_objScripMaster.GetValue(value, "Expiry"))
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
        Dim iUnd As UInt32 = If(m_iFutToken <> 0, m_iFutToken, m_iCashToken)
        lblUnderlying.Text = If(iUnd = 0, "", g_objScripMaster.GetSymbol(iUnd, "L"))
        lvwResult.Items(0).SubItems(1).Text = If(m_iCallToken = 0, "", g_objScripMaster.GetSymbol(m_iCallToken, "L"))
        lvwResult.Items(1).SubItems(1).Text = If(m_iPutToken = 0, "", g_objScripMaster.GetSymbol(m_iPutToken, "L"))
    End Sub

    ''' <summary>
    ''' Takes a rate for any of the four tokens; True when the token is one of them.
    ''' </summary>
    Private Function OnRate(ByVal iToken As UInt32, ByVal sngRate As Single) As Boolean
        If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcess(AddressOf OnRate), iToken, sngRate))
        If iToken = 0 OrElse sngRate <= 0 Then Return False
        If iToken = m_iFutToken OrElse (iToken = m_iCashToken AndAlso m_iFutToken = 0) Then
            txtSpot.Text = sngRate.ToString("0.00")
        ElseIf iToken = m_iCallToken Then
            txtCallPrice.Text = sngRate.ToString("0.00")
        ElseIf iToken = m_iPutToken Then
            txtPutPrice.Text = sngRate.ToString("0.00")
        ElseIf iToken <> m_iCashToken Then
            Return False
        End If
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
            Dim dTime As Double = Conv2Dbl(txtDays.Text) / 365
            Dim dRate As Double = Conv2Dbl(txtRate.Text) / 100
            Dim dVol As Double = Conv2Dbl(txtVolatility.Text) / 100
            Dim dYield As Double = Conv2Dbl(txtYield.Text) / 100
            If dSpot <= 0 OrElse dStrike <= 0 OrElse dTime <= 0 OrElse dVol <= 0 Then Exit Sub
            With m_objGreeks
                ShowResult(lvwResult.Items(0), .blsCall(dSpot, dStrike, dRate, dTime, dVol, dYield), Conv2Dbl(txtCallPrice.Text), _
                    .DeltaCall(dSpot, dStrike, dRate, dTime, dVol, dYield), .Gamma(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    .Vega(dSpot, dStrike, dRate, dTime, dVol, dYield), .ThetaCall(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    .RhoCall(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    If(Conv2Dbl(txtCallPrice.Text) > 0, .IVCall(dSpot, dStrike, dRate, dTime, Conv2Dbl(txtCallPrice.Text), dYield), 0))
                ShowResult(lvwResult.Items(1), .blsPut(dSpot, dStrike, dRate, dTime, dVol, dYield), Conv2Dbl(txtPutPrice.Text), _
                    .DeltaPut(dSpot, dStrike, dRate, dTime, dVol, dYield), .Gamma(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    .Vega(dSpot, dStrike, dRate, dTime, dVol, dYield), .ThetaPut(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    .RhoPut(dSpot, dStrike, dRate, dTime, dVol, dYield), _
                    If(Conv2Dbl(txtPutPrice.Text) > 0, .IVPut(dSpot, dStrike, dRate, dTime, Conv2Dbl(txtPutPrice.Text), dYield), 0))
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowResult(ByVal oItem As ListViewItem, ByVal dTheo As Double, ByVal dMkt As Double, ByVal dDelta As Double, _
                           ByVal dGamma As Double, ByVal dVega As Double, ByVal dTheta As Double, ByVal dRho As Double, ByVal dIV As Double)
        oItem.SubItems(2).Text = dTheo.ToString("0.00")
        oItem.SubItems(3).Text = If(dMkt > 0, (dIV * 100).ToString("0.00") & "%", "")
        oItem.SubItems(4).Text = dDelta.ToString("0.0000")
        oItem.SubItems(5).Text = dGamma.ToString("0.0000")
        oItem.SubItems(6).Text = dVega.ToString("0.0000")
        oItem.SubItems(7).Text = dTheta.ToString("0.0000")
        oItem.SubItems(8).Text = dRho.ToString("0.0000")
    End Sub

    Private Sub btnCalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalc.Click
        Calculate()
    End Sub

    Private Sub frmBlackScholes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.Enter Then Calculate()
    End Sub

End Class
