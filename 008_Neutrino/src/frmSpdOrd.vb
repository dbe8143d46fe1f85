Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Spread order entry: buy one leg and sell the other at a price difference, as frmOrder does
''' for a single scrip. Filled by OpenSPDOrderForm (new orders) or by the spread order book
''' (modify, with SpdOrderPacket).
''' </summary>
Public Class frmSpdOrd
    ''' <summary>
    ''' Zero means the leg is not set yet, and btnSubmit_Click refuses to send while either leg
    ''' token is zero. Leg 1's token also supplies the order's segment and market lot.
    ''' </summary>
    Private m_iLeg1Token As UInt32
    Private m_iLeg2Token As UInt32
    Private m_OrderType As eSpdOrdType
    ''' <summary>
    ''' The default is Place, so a form whose RequestType is never set sends a new order and draws a
    ''' fresh local order ID on submit.
    ''' </summary>
    Private m_ReqType As eRequestType = eRequestType.Place
    Private m_SpdPkt As SPDOrderPacket
    ''' <summary>
    ''' Only the SpdOrderPacket setter sets this, and nothing here clears it. Together with Modify,
    ''' it decides whether SetDisplay fills the fields from the packet and whether submit reuses
    ''' that packet.
    ''' </summary>
    Private m_bHasPkt As Boolean
    ''' <summary>
    ''' This form is activated again when this one closes, provided it has not been disposed.
    ''' </summary>
    Private m_ReqForm As Form

    ''' <summary>
    ''' These market figures go into the display line and are copied into the outgoing packet.
    ''' OffPrice is the default price of a buy spread and BidPrice that of a sell spread.
    ''' </summary>
    Public BidPrice As Single
    Public BidQty As Int32
    Public OffPrice As Single
    Public OffQty As Int32
    Public LastRate As Single

    ''' <summary>
    ''' rect.Location places the window. A non-empty rect.Size is the whole window size, and the
    ''' border is taken off it. For example, rect 400x300 with a window of 410x330 and a client area
    ''' of 400x300 gives a 10x30 border and a client size of 390x270.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Me.StartPosition = FormStartPosition.Manual
        Dim objFS As New FormSettings.clsFormSettings
        With objFS
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        End With
        ' The first pro/client entry is preselected. Submit treats any text other than "Client" as
        ' a pro order placed for the logged-in user.
        cmbProCli.SelectedIndex = 0
    End Sub

    Public Property Leg1Token() As UInt32
        Get
            Return m_iLeg1Token
        End Get
        Set(ByVal value As UInt32)
            m_iLeg1Token = value
        End Set
    End Property

    Public Property Leg2Token() As UInt32
        Get
            Return m_iLeg2Token
        End Get
        Set(ByVal value As UInt32)
            m_iLeg2Token = value
            ' Only this setter refreshes a visible form, so callers set Leg1Token before Leg2Token
            ' to get both labels redrawn.
            If Me.Visible Then SetDisplay()
        End Set
    End Property

    ''' <summary>
    ''' Set last when a new order is opened: a form already shown takes the new spread's price
    ''' and labels and comes to the front.
    ''' </summary>
    Public Property OrderType() As eSpdOrdType
        Get
            Return m_OrderType
        End Get
        Set(ByVal value As eSpdOrdType)
            m_OrderType = value
            If Me.Visible Then
                ' The price is cleared first so SetDisplay fills in the best price of the new side
                ' rather than keeping the old spread's value. A Modify with a packet is the
                ' exception, since it refills from the packet.
                txtPrice.Text = ""
                SetDisplay()
                Me.Activate()
            End If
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

    ''' <summary>
    ''' The order being modified; its quantity and price fill the form.
    ''' </summary>
    Public Property SpdOrderPacket() As SPDOrderPacket
        Get
            Return m_SpdPkt
        End Get
        Set(ByVal value As SPDOrderPacket)
            m_SpdPkt = value
            m_bHasPkt = True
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

    ''' <summary>
    ''' Buy spread (first leg bought, second sold) unless the type says sell or bear.
    ''' </summary>
    Private ReadOnly Property IsBuy() As Boolean
        Get
            ' The enum member name is compared in upper case. Every name other than SELL, BEAR or
            ' SSP counts as a buy spread.
            Dim s As String = m_OrderType.ToString.ToUpper
            Return Not (s = "SELL" OrElse s = "BEAR" OrElse s = "SSP")
        End Get
    End Property

    Private Sub frmSpdOrd_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            ' VisibleChanged fires on both show and hide, but only showing refreshes the display.
            If Me.Visible Then SetDisplay()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SetDisplay()
        Try
            Me.BackColor = If(IsBuy, Color.FromArgb(0, 70, 140), Color.FromArgb(150, 30, 30))
            Me.ForeColor = Color.White
            Me.Text = If(m_ReqType = eRequestType.Modify, "Modify ", "") & If(IsBuy, "Buy", "Sell") & " Spread Order"
            ' A sell spread swaps the sides, so leg 1 is sold and leg 2 bought. The submit message
            ' later reuses these label texts.
            lblLeg1.Text = If(IsBuy, "Buy  ", "Sell ") & g_objScripMaster.GetSymbol(m_iLeg1Token)
            lblLeg2.Text = If(IsBuy, "Sell ", "Buy  ") & g_objScripMaster.GetSymbol(m_iLeg2Token)
            ' This shows the public market fields as they stood when SetDisplay last ran. Later
            ' changes to them are not redrawn until it runs again.
            lblMkt.Text = "Bid " & BidQty & " @ " & BidPrice.ToString("0.00") & "   Offer " & OffQty & " @ " & OffPrice.ToString("0.00") & "   Last " & LastRate.ToString("0.00")
            ' The client code defaults only when the box is blank, so the user's entry survives
            ' refreshes.
            If txtClientCode.Text.Length = 0 Then txtClientCode.Text = gblVar.ClientCode
            If m_bHasPkt AndAlso m_ReqType = eRequestType.Modify Then
                ' A packet quantity of 0 or less still shows as 1.
                nudQty.Value = Math.Max(1, m_SpdPkt.OrderQty)
                txtPrice.Text = m_SpdPkt.OrderPrice.ToString("0.00")
                chkAtMkt.Checked = m_SpdPkt.AtMarket
            ElseIf txtPrice.Text.Length = 0 Then
                txtPrice.Text = If(IsBuy, OffPrice, BidPrice).ToString("0.00")
            End If
            lblMsg.Text = ""
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub chkAtMkt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAtMkt.CheckedChanged
        Try
            ' Checking at-market disables the price box. Submit then skips the price check and
            ' sends a price of 0.
            txtPrice.Enabled = Not chkAtMkt.Checked
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Try
            ' The checks run in order (legs, client code, price), and the first failure shows its
            ' message and stops the submit.
            If m_iLeg1Token = 0 OrElse m_iLeg2Token = 0 Then
                lblMsg.Text = "Both legs of the spread are needed"
                Exit Sub
            End If
            If cmbProCli.Text = "Client" AndAlso txtClientCode.Text.Trim.Length = 0 Then
                lblMsg.Text = "Enter the client code"
                txtClientCode.Focus()
                Exit Sub
            End If
            If Not chkAtMkt.Checked AndAlso Not IsNumeric(txtPrice.Text) Then
                lblMsg.Text = "Enter the price difference"
                txtPrice.Focus()
                Exit Sub
            End If

            ' A non-Place request with a packet starts from the existing packet, so fields not
            ' assigned below are carried over from it.
            Dim stPkt As SPDOrderPacket = If(m_bHasPkt AndAlso m_ReqType <> eRequestType.Place, m_SpdPkt, New SPDOrderPacket)
            With stPkt
                .ReqType = m_ReqType
                .Segment = g_objScripMaster.GetSegment(m_iLeg1Token)
                .SPDOrderType = m_OrderType
                .Leg1Inst.Token = m_iLeg1Token
                .Leg1Inst.OrderType = If(IsBuy, eOrderType.Buy, eOrderType.Sell)
                .Leg2Inst.Token = m_iLeg2Token
                .Leg2Inst.OrderType = If(IsBuy, eOrderType.Sell, eOrderType.Buy)
                .MarketLot = g_objScripMaster.GetMarketLot(m_iLeg1Token)
                .OrderQty = CInt(nudQty.Value)
                .AtMarket = chkAtMkt.Checked
                ' IsNumeric was checked above, so CSng here gets numeric text whenever the order
                ' is not at market.
                .OrderPrice = If(chkAtMkt.Checked, 0, CSng(txtPrice.Text))
                .BidPrice = BidPrice : .BidQty = BidQty
                .OffPrice = OffPrice : .OffQty = OffQty
                .LastRate = LastRate
                .OrderPlacedBy = gblVar.UserID
                .OrderPlacedFor = If(cmbProCli.Text = "Client", txtClientCode.Text.Trim, gblVar.UserID)
                ' Only a new order gets a new local order ID, which is also stored as the global
                ' last ID. A modify keeps the packet's ID.
                If m_ReqType = eRequestType.Place Then
                    .LocalOrderID = IncrLOI()
                    gblVar.LocalOrderID = .LocalOrderID
                End If
            End With

            Dim stOER As SPDOrderRequest = OrdPkt2OER(stPkt)
            ' The Pro flag is forced for any non-client order. For client orders the value from
            ' OrdPkt2OER is kept.
            If cmbProCli.Text <> "Client" Then stOER.ProCli = eProCli.Pro
            ' The spread order book is updated before the send is attempted.
            Add2SPDOrdBook(stPkt, stOER)
            If RequestPlaceOrder(stOER) Then
                g_objMDINeutrino.WriteSysMsg("Spread order sent: " & lblLeg1.Text & " / " & lblLeg2.Text & ", " & stPkt.OrderQty & " @ " & If(stPkt.AtMarket, "MKT", stPkt.OrderPrice.ToString("0.00")), False, False)
                ' The form closes only after a successful send. On failure it stays open with a
                ' message so the user can retry.
                Me.Close()
            Else
                lblMsg.Text = "Could not send the order"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSpdOrd_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If Not m_ReqForm Is Nothing AndAlso Not m_ReqForm.IsDisposed Then m_ReqForm.Activate()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
