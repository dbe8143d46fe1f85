Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' The members the callers set before showing the order form (OpenOrderForm, the order book's
''' modify and change-product) and the filling of the fields from the packet when it shows.
''' </summary>
Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Best bid and offer quantities, set by callers through BidQty and OffQty. ShowOrder reads
    ''' them only when the default quantity preference is QtyAtTL. A buy takes the offer quantity
    ''' and a sell takes the bid quantity.
    ''' </summary>
    Private m_iBidQty As UInt32
    Private m_iOffQty As UInt32

    Public Sub New(ByVal rect As Rectangle)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Point.IsEmpty is true only for (0,0). That location keeps the designer's start position,
        ' and any other location places the form exactly there.
        If Not rect.Location.IsEmpty Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = rect.Location
        End If
    End Sub

#Region "Properties"

    ''' <summary>
    ''' True while a placed order waits for Confirm; OpenOrderForm leaves such a form alone.
    ''' </summary>
    Public ReadOnly Property OrderLocked() As Boolean
        Get
            Return m_bOrderLocked
        End Get
    End Property

    Public Property OrderPacket() As OrderPacket
        Get
            Return m_OrderPacket
        End Get
        Set(ByVal value As OrderPacket)
            m_OrderPacket = value
        End Set
    End Property

    ''' <summary>
    ''' A new scrip starts a new packet; the packet set just before for the same token stays.
    ''' A form already shown fills its fields from the packet again and comes to the front.
    ''' </summary>
    Public Property Token() As UInt32
        Get
            Return m_Token
        End Get
        Set(ByVal value As UInt32)
            ' The replacement packet keeps the current OrderType and has SquareOff cleared. Prices
            ' set on the old packet through BidPrice, OffPrice or LastRate are lost. So callers
            ' must set Token before those prices.
            If m_OrderPacket.Token <> value Then
                m_OrderPacket = PopOrdPkt(value, g_objScripMaster.GetSegment(value), m_OrderPacket.OrderType, 0)
                m_OrderPacket.SquareOff = False
            End If
            ' m_Token is stored even when the packet is kept. ShowOrder looks up market lot, tick
            ' size and the long name by m_Token, so it must be set before ShowOrder runs.
            m_Token = value
            If Me.Visible Then
                ShowOrder()
                Me.Activate()
            End If
        End Set
    End Property

    Public Property OrderType() As eOrderType
        Get
            Return m_OrderPacket.OrderType
        End Get
        Set(ByVal value As eOrderType)
            m_OrderPacket.OrderType = value
            ' Before the form is visible only the packet changes. ShowOrder applies SetDisplay on
            ' load.
            If Me.Visible Then SetDisplay(value)
        End Set
    End Property

    Public Property RequestType() As eRequestType
        Get
            Return m_ReqType
        End Get
        Set(ByVal value As eRequestType)
            m_ReqType = value
        End Set
    End Property

    Public Property MaxOrdQty() As Integer
        Get
            Return m_iMaxOrdQty
        End Get
        Set(ByVal value As Integer)
            m_iMaxOrdQty = value
        End Set
    End Property

    Public Property IsOCOOrder() As Boolean
        Get
            Return m_bOCOOrder
        End Get
        Set(ByVal value As Boolean)
            m_bOCOOrder = value
        End Set
    End Property

    Public Property ReqForm() As Form
        Get
            Return m_ReqForm
        End Get
        Set(ByVal value As Form)
            m_ReqForm = value
        End Set
    End Property

    Public Property OldProdType() As eProdType
        Get
            Return m_OldProdType
        End Get
        Set(ByVal value As eProdType)
            m_OldProdType = value
        End Set
    End Property

    ''' <summary>
    ''' The price properties read and write the packet directly, and GetDefLimitPrice uses them for
    ''' the opening limit price.
    ''' </summary>
    Public Property BidPrice() As Single
        Get
            Return m_OrderPacket.BidPrice
        End Get
        Set(ByVal value As Single)
            m_OrderPacket.BidPrice = value
        End Set
    End Property

    Public Property OffPrice() As Single
        Get
            Return m_OrderPacket.OffPrice
        End Get
        Set(ByVal value As Single)
            m_OrderPacket.OffPrice = value
        End Set
    End Property

    Public Property LastRate() As Single
        Get
            Return m_OrderPacket.MarketPrice
        End Get
        Set(ByVal value As Single)
            m_OrderPacket.MarketPrice = value
        End Set
    End Property

    ''' <summary>
    ''' The quantities live on the form, not on the packet. Unlike the prices, they survive a Token
    ''' change.
    ''' </summary>
    Public Property BidQty() As UInt32
        Get
            Return m_iBidQty
        End Get
        Set(ByVal value As UInt32)
            m_iBidQty = value
        End Set
    End Property

    Public Property OffQty() As UInt32
        Get
            Return m_iOffQty
        End Get
        Set(ByVal value As UInt32)
            m_iOffQty = value
        End Set
    End Property

#End Region

    Private Sub frmOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Errors from styling or filling are logged, and the form still opens with whatever was
        ' filled before the failure.
        Try
            NeutrinoStyle()
            ShowOrder()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the fields from the packet: the scrip, the quantity (the packet's, else the default
    ''' of the preferences), validity, Pro/Client and product, then the colours of the side.
    ''' </summary>
    Private Sub ShowOrder()
        FillOrderPacket()
        ' The lot is floored at 1, so a scrip master returning 0 still gives a usable lot for the
        ' fallback quantity.
        m_OrderPacket.MarketLot = Math.Max(1, g_objScripMaster.GetMarketLot(m_Token))
        m_OrderPacket.TickSize = g_objScripMaster.GetTickSize(m_Token)

        txtExch.Text = m_OrderPacket.Segment.ToString
        txtScrip.Text = m_OrderPacket.Symbol
        txtSeries.Text = m_OrderPacket.Series
        If m_OrderPacket.Segment <> ExchSegment.NSECash AndAlso m_OrderPacket.Segment <> ExchSegment.BSECash Then
            txtExpiry.Text = m_OrderPacket.ExpiryDate.ToString("dd-MMM-yyyy")
            txtStrikePrice.Text = m_OrderPacket.StrikeRate.ToString
        End If
        lblScripName.Text = g_objScripMaster.GetSymbol(m_Token, "L")
        Me.Text = If(m_ReqType = eRequestType.Modify, "Modify Order - ", "Order Entry - ") & lblScripName.Text

        ' A packet quantity of 0 falls back to the preference. For example, UDQty on an F&O scrip
        ' with FNODefQty 2 and market lot 50 shows 100.
        Dim iQty As Integer = m_OrderPacket.OrderQty * QtyUnit()
        If iQty <= 0 Then
            Select Case gblPref.DefOrdQty
                Case eOrdQty.UDQty
                    If m_OrderPacket.Segment = ExchSegment.NSECash Then
                        iQty = gblPref.NSEDefQty
                    ElseIf m_OrderPacket.Segment = ExchSegment.BSECash Then
                        iQty = gblPref.BSEDefQty
                    Else
                        iQty = gblPref.FNODefQty * m_OrderPacket.MarketLot
                    End If
                Case eOrdQty.QtyAtTL
                    iQty = CInt(If(m_OrderPacket.OrderType = eOrderType.Buy, m_iOffQty, m_iBidQty))
            End Select
            ' Any choice still at 0 shows one market lot. This includes the MktLot preference,
            ' which has no case above, and a touchline quantity of 0.
            If iQty <= 0 Then iQty = m_OrderPacket.MarketLot
        End If
        xtbQty.Text = iQty.ToString
        ' The disclosed quantity is scaled like the order quantity and is left blank when 0.
        xtbDiscQty.Text = If(m_OrderPacket.DiscQty > 0, (m_OrderPacket.DiscQty * QtyUnit()).ToString, String.Empty)
        m_bDiscQtyChgdByUser = False
        ' The trigger price appears only for stop-loss packets.
        xtbTriggerPrice.Text = If(m_OrderPacket.StopLoss, m_OrderPacket.TriggerPrice.ToString, String.Empty)

        ' The list is rebuilt on every show because the choices depend on the segment. If the
        ' packet's TimeInForce is not in the list, nothing is selected.
        cmbTIF.Items.Clear()
        For Each objTIF As clsValDescPair In GetAllTIF(m_OrderPacket.Segment)
            cmbTIF.Items.Add(objTIF)
            If CShort(objTIF.Value) = CShort(m_OrderPacket.TimeInForce) Then cmbTIF.SelectedItem = objTIF
        Next
        chkIOC.Checked = m_OrderPacket.IOC

        cmbProCli.Items.Clear()
        Dim objPro As New clsValDescPair(0, "Prop"), objCli As New clsValDescPair(1, "Client")
        cmbProCli.Items.AddRange(New Object() {objPro, objCli})
        ' Any value other than "OWN", including an empty one, selects Client.
        cmbProCli.SelectedItem = If(m_OrderPacket.OrderPlacedFor = "OWN", objPro, objCli)
        ' Appending "" turns Nothing into an empty string. A client order with no code of its own
        ' shows the global order client code instead.
        If m_OrderPacket.OrderPlacedFor & "" <> "" AndAlso m_OrderPacket.OrderPlacedFor <> "OWN" Then
            txtClientCode.Text = m_OrderPacket.OrderPlacedFor
        ElseIf m_OrderPacket.OrderPlacedFor <> "OWN" Then
            txtClientCode.Text = gblVar.ClCdForOrder
        End If

        ' A ProdType of 0 means unset and takes the preference default. A type other than Delivery
        ' or IntraDay leaves both buttons unchecked.
        Dim ProdType As eProdType = If(m_OrderPacket.ProdType = 0, gblPref.DefProdType, m_OrderPacket.ProdType)
        optDelivery.Checked = (ProdType = eProdType.Delivery)
        optIntraDay.Checked = (ProdType = eProdType.IntraDay)

        SetVisibility()
        SetToolTips()
        EnableDisableControls()
        SetDisplay(m_OrderPacket.OrderType)
        ' This runs last, so for a modify no earlier step can replace the packet's own price in
        ' the field.
        If m_ReqType = eRequestType.Modify Then xtbLimitPrice.Text = m_OrderPacket.OrderPrice.ToString
    End Sub

    ''' <summary>
    ''' The limit price a new order opens with: 0 (market) when the preference is at market,
    ''' else the best offer for a buy and best bid for a sell, or the last rate.
    ''' </summary>
    Private Function GetDefLimitPrice() As Single
        ' The market preference gives 0 except on NSEFO, which always opens with a price.
        If gblPref.DefOrdType = eLimitMkt.Market AndAlso m_OrderPacket.Segment <> ExchSegment.NSEFO Then Return 0
        Dim sngPrice As Single = m_OrderPacket.MarketPrice
        If gblPref.DefLimitPr = eLimitPrice.BestBO Then
            Dim sngBO As Single = If(m_OrderPacket.OrderType = eOrderType.Buy, m_OrderPacket.OffPrice, m_OrderPacket.BidPrice)
            ' A zero best price falls back to the last rate. For example, a buy with offer 101.5
            ' and last 101 gives 101.5, and with offer 0 it gives 101.
            If sngBO <> 0 Then sngPrice = sngBO
        End If
        Return sngPrice
    End Function

End Class
