Imports GalneVex.Custom

''' <summary>
''' Contract specification of a commodity contract (tender and pre-expiry dates, margins), filled
''' by ProcessContSpecUM from the CONT_SPECUM_BAND reply for the token OpenContSpecUM asked for.
''' </summary>
Partial Public Class frmContSpecUM

    ''' <summary>
    ''' Container for designer components, released in Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Text boxes that DisplayData fills with the contract's identity, lot and order limits.
    ''' </summary>
    Friend WithEvents xtbLifeTimeRange As xtb.xtb
    Friend WithEvents xtbDPR As xtb.xtb
    Friend WithEvents xtbMaxOrdVal As xtb.xtb
    Friend WithEvents xtbDelvOpt As xtb.xtb
    Friend WithEvents xtbDelvLot As xtb.xtb
    Friend WithEvents xtbPriceQuote As xtb.xtb
    Friend WithEvents xtbMktLot As xtb.xtb
    Friend WithEvents xtbExLoc As xtb.xtb
    Friend WithEvents xtbDesc As xtb.xtb
    Friend WithEvents xtbName As xtb.xtb
    Friend WithEvents xtbExpDt As xtb.xtb
    Friend WithEvents xtbSymbol As xtb.xtb
    Friend WithEvents xtbInstr As xtb.xtb
    Friend WithEvents xtbToken As xtb.xtb
    Friend WithEvents lblLifeTimeRange As System.Windows.Forms.Label
    Friend WithEvents lblMaxOrderValue As System.Windows.Forms.Label
    Friend WithEvents lblDelivaryOption As System.Windows.Forms.Label
    Friend WithEvents lblDpr As System.Windows.Forms.Label
    Friend WithEvents lblDelivaryLot As System.Windows.Forms.Label
    Friend WithEvents lblPriceQuote As System.Windows.Forms.Label
    Friend WithEvents lblMarketLot As System.Windows.Forms.Label
    Friend WithEvents lblExLocation As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblExpiryDate As System.Windows.Forms.Label
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents lblInstrument As System.Windows.Forms.Label
    Friend WithEvents lblToken As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Trading, tender and pre-expiry date boxes, each filled through Dt2Str.
    ''' </summary>
    Friend WithEvents xtbPreExpEnDt As xtb.xtb
    Friend WithEvents xtbPreExpStDt As xtb.xtb
    Friend WithEvents xtbTendEnDt As xtb.xtb
    Friend WithEvents xtbTendStDt As xtb.xtb
    Friend WithEvents xtbTrdEnDt As xtb.xtb
    Friend WithEvents xtbTrdStDt As xtb.xtb
    Friend WithEvents lblPreExpEndDt As System.Windows.Forms.Label
    Friend WithEvents lblTenderEndDt As System.Windows.Forms.Label
    Friend WithEvents lblTradeEndDt As System.Windows.Forms.Label
    Friend WithEvents lblPreExpStDt As System.Windows.Forms.Label
    Friend WithEvents lblTrdStartDt As System.Windows.Forms.Label
    Friend WithEvents lblTenderStartDt As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Margin boxes, each shown with two decimals.
    ''' </summary>
    Friend WithEvents xtbPreExpSellMgn As xtb.xtb
    Friend WithEvents xtbPreExpBuyMgn As xtb.xtb
    Friend WithEvents xtbSplSellMgn As xtb.xtb
    Friend WithEvents xtbSplBuyMgn As xtb.xtb
    Friend WithEvents xtbAddSellMgn As xtb.xtb
    Friend WithEvents xtbAddBuyMgn As xtb.xtb
    Friend WithEvents xtbInitSellMgn As xtb.xtb
    Friend WithEvents xtbInitBuyMgn As xtb.xtb
    Friend WithEvents lblpreExpirySellMar As System.Windows.Forms.Label
    Friend WithEvents lblSplSellMargin As System.Windows.Forms.Label
    Friend WithEvents lblAddSellMar As System.Windows.Forms.Label
    Friend WithEvents lblInitialSellMar As System.Windows.Forms.Label
    Friend WithEvents lblpreExpiryBuyMar As System.Windows.Forms.Label
    Friend WithEvents lblSplBuyMargin As System.Windows.Forms.Label
    Friend WithEvents lblAddBuyMargin As System.Windows.Forms.Label
    Friend WithEvents lblInitialBuyMar As System.Windows.Forms.Label
    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Scrip selection bar combos. PopSSTB sets the text of the segment, underlying, series,
    ''' instrument type, expiry and strike combos.
    ''' </summary>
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
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents xtbTickSize As xtb.xtb
    Friend WithEvents xtbMaxOrdSize As xtb.xtb
    Friend WithEvents lblTickSize As System.Windows.Forms.Label
    Friend WithEvents lblMaxOrderSize As System.Windows.Forms.Label

    ''' <summary>
    ''' Token of the contract this form was opened for. Zero means none, and then any reply is
    ''' shown.
    ''' </summary>
    Private m_iToken As UInteger

    ''' <summary>
    ''' Signatures used to rerun DisplayData and PopSSTB on the form's thread.
    ''' </summary>
    Private Delegate Sub dgDisplayData(ByVal stData As ContSpecUM)
    Private Delegate Sub dgPopSSTB(ByVal stSSTBVal As SSTBValues)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        ' Manual start position makes the form open at the location taken from the passed
        ' rectangle.
        Me.StartPosition = FormStartPosition.Manual
        Dim objFS As New FormSettings.clsFormSettings
        With objFS
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            ' Pressing Escape closes the form.
            .CloseOnEscapeKey = True
            ' The rectangle gives the outer size, and the frame's size is subtracted to set the
            ' client area. An empty size keeps the designer size.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        End With
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit dispose, not from the finalizer
        ' path.
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Public Property Token() As UInteger
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInteger)
            ' Setting the token requests nothing; it only decides which replies DisplayData
            ' accepts.
            m_iToken = value
        End Set
    End Property

    ''' <summary>Shows the contract the scrip selection bar stands on.</summary>
    Public Sub PopSSTB(ByVal stSSTBVal As SSTBValues)
        Try
            If Me.InvokeRequired Then
                ' Invoke blocks the calling thread until the combos are updated on the form's
                ' thread.
                Me.Invoke(New dgPopSSTB(AddressOf PopSSTB), stSSTBVal)
            Else
                tscSegment.Text = stSSTBVal.Segment
                tscUnderlying.Text = stSSTBVal.Symbol
                tscSeries.Text = stSSTBVal.Series
                tscInstType.Text = stSSTBVal.InstType
                tscExpiry.Text = stSSTBVal.Expiry
                tscStrikePrice.Text = stSSTBVal.StrikePrice
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Fills the fields from a reply; a reply for another token than the one shown is ignored.</summary>
    Public Sub DisplayData(ByVal stData As ContSpecUM)
        Try
            If Me.InvokeRequired Then
                ' The Else branch keeps the invoking call from filling the fields a second time.
                Me.Invoke(New dgDisplayData(AddressOf DisplayData), stData)
            Else
                ' For example, with m_iToken 1234 a reply for token 5678 changes nothing. With
                ' m_iToken 0 it would be shown.
                If m_iToken <> 0 AndAlso stData.Token <> m_iToken Then Exit Sub
                xtbToken.Text = stData.Token.ToString
                xtbInstr.Text = stData.InstName
                xtbSymbol.Text = stData.Symbol
                ' Dates go through Dt2Str, so an unset date shows as an empty box.
                xtbExpDt.Text = Dt2Str(stData.Expiry)
                xtbName.Text = stData.Name
                xtbDesc.Text = stData.Desc
                xtbExLoc.Text = stData.DelvLoc
                ' Amounts use the pattern "0.00". For example, a tick of 0.5 shows as "0.50".
                xtbTickSize.Text = stData.TickSize.ToString("0.00")
                ' Market lot, price quote, DPR and life-time range arrive as text and are shown
                ' unchanged.
                xtbMktLot.Text = stData.sMktLot
                xtbPriceQuote.Text = stData.PriceQuote
                xtbDelvLot.Text = stData.DelvQty.ToString
                xtbDelvOpt.Text = stData.DelvMech.ToString
                xtbMaxOrdSize.Text = stData.QtyLimit.ToString
                xtbMaxOrdVal.Text = stData.ValueLimit.ToString("0.00")
                xtbDPR.Text = stData.DPRRange
                xtbLifeTimeRange.Text = stData.LifeRange
                xtbTrdStDt.Text = Dt2Str(stData.ContStDt)
                xtbTrdEnDt.Text = Dt2Str(stData.ContEnDt)
                xtbTendStDt.Text = Dt2Str(stData.TenderStDt)
                xtbTendEnDt.Text = Dt2Str(stData.TenderEnDt)
                xtbPreExpStDt.Text = Dt2Str(stData.PreExpStDt)
                xtbPreExpEnDt.Text = Dt2Str(stData.PreExpEnDt)
                xtbInitBuyMgn.Text = stData.InitBuyMgn.ToString("0.00")
                xtbInitSellMgn.Text = stData.InitSellMgn.ToString("0.00")
                xtbAddBuyMgn.Text = stData.AddlBuyMgn.ToString("0.00")
                xtbAddSellMgn.Text = stData.AddlSellMgn.ToString("0.00")
                xtbSplBuyMgn.Text = stData.SplBuyMgn.ToString("0.00")
                xtbSplSellMgn.Text = stData.SplSellMgn.ToString("0.00")
                xtbPreExpBuyMgn.Text = stData.PreExpBuyMgn.ToString("0.00")
                xtbPreExpSellMgn.Text = stData.PreExpSellMgn.ToString("0.00")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' A date the exchange left at 1980-01-01 (0 seconds) is shown empty.
    Private Shared Function Dt2Str(ByVal dt As Date) As String
        ' For example, 1980-01-01 or earlier gives "", while 15 May 1990 gives "15-May-1990". The
        ' month name follows the current culture.
        If dt <= New Date(1980, 1, 1) Then Return String.Empty
        Return dt.ToString("dd-MMM-yyyy")
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
