' Configures the order-entry form's controls from its order packet, and fills that packet from the
' scrip master. FillOrderPacket looks up the scrip row for m_Token and writes segment, symbol,
' instrument type, expiry, strike and terminal ID into m_OrderPacket. SetVisibility,
' EnableDisableControls and SetDisplay then read those packet fields, together with m_ReqType and
' m_bOCOOrder, to decide which controls show, which accept input, the window size and the buy/sell
' colours. Their results therefore depend on the packet already being filled. Every method catches
' its own exceptions and hands them to ErrorLog, so a failure part way leaves the form partly
' configured rather than stopping the caller.
#Region " References "

Imports System.Drawing
Imports System.Data

Imports GalneVex.Custom
Imports xtb.xtb
Imports xCharts
Imports ClassLibrary.clsValDescPair
Imports ClassLibrary.mdlCommon
Imports CollectionMgmt.colAllOrders
Imports CollectionMgmt.colOrdsOnServer
Imports CollectionMgmt.colNetPosn
Imports CollectionMgmt.colSqOffOrds
Imports CollectionMgmt.colDayTradOrds
Imports CollectionMgmt.colscripwise
Imports CollectionMgmt.richOrderBook
Imports CollectionMgmt.ColSpotCloseBal

Imports ClientServer.xonClient.VB
Imports ClientServer.clsOrdStates
Imports System.Drawing.Color
Imports System.Windows.forms.control
Imports GridSettings.GridSettings

#End Region

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

#Region " Collapsible Pnls "

    ''' <summary>
    ''' Visibility follows the packet's Segment. For NSECash the NSE scrip and series combos and
    ''' txtSeries show. For BSECash only the BSE scrip combo and scrip-name label show. Any other
    ''' segment shows neither scrip combo, which in turn brings up the expiry fields.
    ''' </summary>
    Private Sub SetVisibility()
        Try
            cmbNSEScrip.Visible = m_OrderPacket.Segment = ExchSegment.NSECash
            cmbSeries.Visible = cmbNSEScrip.Visible
            ' txtSeries shows for every segment except BSECash, including NSECash, where cmbSeries
            ' shows beside it.
            txtSeries.Visible = m_OrderPacket.Segment <> ExchSegment.BSECash

            lblSeries.Visible = cmbSeries.Visible
            cmbBSEScrip.Visible = m_OrderPacket.Segment = ExchSegment.BSECash
            lblScripName.Visible = cmbBSEScrip.Visible

            lblScripName.ForeColor = Color.White

            cmbUnderlying.Visible = False

            cmbInstType.Visible = cmbUnderlying.Visible
            txtScrip.Visible = True
            lblInstType.Visible = cmbInstType.Visible Or txtSeries.Visible

            cmbExpiry.Visible = False
            ' Expiry text shows only when neither scrip combo is visible, that is, for segments
            ' other than NSECash and BSECash.
            txtExpiry.Visible = Not (cmbNSEScrip.Visible Or cmbBSEScrip.Visible)
            lblExpiry.Visible = txtExpiry.Visible

            cmbStrikePrice.Visible = False
            ' The strike shows only for a positive StrikeRate. FillOrderPacket turns a zero strike
            ' into a negative value for NSEFO and NSECurr, so those contracts keep the strike
            ' hidden.
            txtStrikePrice.Visible = txtExpiry.Visible AndAlso m_OrderPacket.StrikeRate > 0
            lblStrikePrice.Visible = txtExpiry.Visible AndAlso m_OrderPacket.StrikeRate > 0

            ' The pro/client selector and its label appear only when ClientType equals 8.
            lblProCli.Visible = gblVar.ClientType = 8
            cmbProCli.Visible = gblVar.ClientType = 8

            ' bEnable stays False when cmbProCli has no selection, and becomes True only when the
            ' selected pair's Value converts to 1. A Value that is not numeric makes CShort throw,
            ' which is caught below.
            Dim bEnable = False
            If Not cmbProCli.SelectedItem Is Nothing Then
                bEnable = (CShort(DirectCast(cmbProCli.SelectedItem, ClassLibrary.clsValDescPair).Value) = 1)
            End If

            'Disable ClientCode
            lblClientCode.Enabled = bEnable
            ChgStatusOfClient(bEnable)

            ' Whenever client code is disabled, any typed code is overwritten with "OWN".
            If Not bEnable Then txtClientCode.Text = "OWN"

            dtpGTD.Visible = m_OrderPacket.TimeInForce = eTimeInForce.GTD

            ' Delivery orders hide limit price, disclosed quantity and trigger price, and their
            ' labels follow on the lines below.
            xtbLimitPrice.Visible = m_OrderPacket.OrderType <> eOrderType.Delivery
            xtbDiscQty.Visible = m_OrderPacket.OrderType <> eOrderType.Delivery
            xtbTriggerPrice.Visible = m_OrderPacket.OrderType <> eOrderType.Delivery

            lblLimitPrice.Visible = xtbLimitPrice.Visible
            lblDiscQty.Visible = xtbDiscQty.Visible
            lblTriggerPrice.Visible = xtbTriggerPrice.Visible

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The ToolTip is created on the first call and reused afterwards. Tips are chosen by comparing
    ''' cmbExch text with enum names. For NSEFO no disclosed-quantity tip is set, and an exchange
    ''' not listed gets only the buy/sell, trigger and IOC tips, so tips set by an earlier call stay
    ''' on the other boxes.
    ''' </summary>
    Private Sub SetToolTips()
        Try
            If m_tooltip Is Nothing Then m_tooltip = New ToolTip()
            m_tooltip.SetToolTip(xtbBuySell, "Press 'F1' or '+' for Buy, 'F2' or '-' for Sell")
            If cmbExch.Text = ExchSegment.NSECash.ToString OrElse cmbExch.Text = ExchSegment.BSECash.ToString Then
                m_tooltip.SetToolTip(xtbQty, "Enter Order Quantity")
                m_tooltip.SetToolTip(xtbLimitPrice, "Enter Limit Price. For Market Orders enter 0")
                m_tooltip.SetToolTip(xtbDiscQty, "Enter Disclosed/ Revealed quantity. Should be atleast 10% of Order Quantity")
            ElseIf cmbExch.Text = ExchSegment.NSEFO.ToString Then
                m_tooltip.SetToolTip(xtbQty, "Enter Order Quantity in multiples of Market Lot")
                m_tooltip.SetToolTip(xtbLimitPrice, "Enter Limit Price. In FNO Market Orders cannot be placed")

            ElseIf cmbExch.Text = ExchSegment.MCXCurr.ToString OrElse cmbExch.Text = ExchSegment.MCXComm.ToString Then
                m_tooltip.SetToolTip(xtbQty, "Enter Order Quantity in multiples of Market Lot")
                m_tooltip.SetToolTip(xtbLimitPrice, "Enter Limit Price. For Market Orders enter 0")
                m_tooltip.SetToolTip(xtbDiscQty, "Enter Disclosed/ Revealed quantity")

            End If
            m_tooltip.SetToolTip(xtbTriggerPrice, "Enter Trigger Price for STOP LOSS Orders. For Normal Orders enter 0")
            m_tooltip.SetToolTip(chkIOC, "Tick to place an 'Immediate Or Cancel' order")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Client code is editable only for a new order that is not a square-off and when bNewState is
    ''' True. The pro/client combo ignores bNewState and needs only the first two conditions.
    ''' </summary>
    Private Sub ChgStatusOfClient(ByVal bNewState As Boolean)
        Try
            Dim bPlaceOrder = (m_ReqType = eRequestType.Place)
            Dim bSquareOff = m_OrderPacket.SquareOff

            'Disable ClientCode
            txtClientCode.Enabled = bPlaceOrder AndAlso Not bSquareOff AndAlso bNewState
            txtClientCode.TabStop = txtClientCode.Enabled

            cmbProCli.Enabled = bPlaceOrder AndAlso Not bSquareOff
            cmbProCli.TabStop = cmbProCli.Enabled
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies edit rules by request type: Place, Modify and ChgProdType each lock a different set
    ''' of inputs. It also sizes the window for the strike column and the OCO panel.
    ''' </summary>
    Private Sub EnableDisableControls()
        Try
            Dim bPlaceOrder = (m_ReqType = eRequestType.Place)
            Dim bModifyOrder = (m_ReqType = eRequestType.Modify)
            Dim bConvertOrder = (m_ReqType = eRequestType.ChgProdType)

            'ClientCode
            txtClientCode.Visible = gblVar.ClientType <> 1 AndAlso gblVar.ClientType <> 4 AndAlso _
                    gblVar.ClientType <> 3 AndAlso gblVar.ClientType <> 51

            lblClientCode.Visible = txtClientCode.Visible
            ' This ignores the pro/client choice; ChgStatusOfClient, called from SetVisibility,
            ' also requires it, so the effective state depends on which of the two ran last.
            txtClientCode.Enabled = bPlaceOrder AndAlso Not m_OrderPacket.SquareOff
            txtClientCode.TabStop = txtClientCode.Enabled

            'Qty
            ' A modify changes quantity and price; a product-type change keeps both.
            xtbQty.ReadOnly = bConvertOrder
            xtbQty.TabStop = Not xtbQty.ReadOnly

            'Limit Price
            xtbLimitPrice.ReadOnly = bConvertOrder
            xtbLimitPrice.TabStop = Not xtbLimitPrice.ReadOnly

            'DiscQty
            xtbDiscQty.ReadOnly = bModifyOrder OrElse m_OrderPacket.Segment = ExchSegment.NSEFO OrElse _
                            m_OrderPacket.Segment = ExchSegment.NSECurr OrElse bConvertOrder
            xtbDiscQty.TabStop = Not xtbDiscQty.ReadOnly
            xtbDiscQty.Enabled = m_OrderPacket.Segment <> ExchSegment.NSEFO AndAlso m_OrderPacket.Segment <> ExchSegment.NSECurr AndAlso m_OrderPacket.Segment <> ExchSegment.NSECurr

            'Trigger Price
            xtbTriggerPrice.ReadOnly = bModifyOrder OrElse bConvertOrder OrElse m_bOCOOrder OrElse (m_ReqType = eRequestType.Split AndAlso m_OrderPacket.Segment = ExchSegment.CAP AndAlso Not m_OrderPacket.StopLoss)
            lblTriggerPrice.Enabled = Not xtbTriggerPrice.ReadOnly
            xtbTriggerPrice.TabStop = Not xtbTriggerPrice.ReadOnly

            'scrip selection panel
            DisablePnlScripSelect()

            ' Limit price stays enabled for every segment except MCXCurr and MCXComm. For those
            ' two it is enabled only for an AtMarket order that is not a Split.
            xtbLimitPrice.Enabled = (m_OrderPacket.Segment <> ExchSegment.MCXCurr AndAlso _
                                    m_OrderPacket.Segment <> ExchSegment.MCXComm) OrElse _
                                    (m_OrderPacket.AtMarket AndAlso m_ReqType <> eRequestType.Split)

            lblLimitPrice.Enabled = xtbLimitPrice.Enabled

            ' IOC can be ticked for any request except Modify and ChgProdType.
            chkIOC.Enabled = Not bModifyOrder AndAlso Not bConvertOrder

            'Disable Pnl Prodtype panel
            pnlProd.Enabled = bPlaceOrder OrElse bConvertOrder

            cmbTIF.Enabled = True

            ' Resets the layout to full width (panel 451, form 779) whenever the minimum width is
            ' not already 779.
            If MinimumSize.Width <> 779 Then
                pnlScripSelect.Width = 451
                MinimumSize = New System.Drawing.Size(779, MinimumSize.Height)

                Width = 779
                MaximumSize = MinimumSize
            End If

            ' Always true after the block above. With the strike hidden, 99 is taken off both:
            ' panel 352 and form 680. The minimum width then differs from 779, so the next call
            ' resets first and the shrink never accumulates. With the strike visible, the size
            ' stays at 779 and 451.
            If MinimumSize.Width = 779 Then
                Dim iNetWdth = 0
                If Not txtStrikePrice.Visible Then
                    iNetWdth += 99
                    pnlScripSelect.Width -= 99
                End If
                MinimumSize = New System.Drawing.Size(779 - iNetWdth, MinimumSize.Height)
                Width = 779 - iNetWdth
            End If

            pnlOCO.Enabled = m_bOCOOrder

            ' The height is 198 with the OCO panel and 120 without it. Setting MaximumSize equal
            ' to MinimumSize then pins the form to exactly that size.
            If m_bOCOOrder Then
                MinimumSize = New System.Drawing.Size(MinimumSize.Width, 198)
                Height = 198
            Else
                MinimumSize = New System.Drawing.Size(MinimumSize.Width, 120)
                Height = 120
            End If
            MaximumSize = MinimumSize

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes every main input read-only or disabled. The OCO take-profit, stop-loss and trailing
    ''' controls are locked only when m_bOCOOrder is set; otherwise they keep their state.
    ''' </summary>
    Private Sub DisableAllControls()
        Try
            'Disable ClientCode
            txtClientCode.Enabled = False
            txtClientCode.TabStop = txtClientCode.Enabled

            'Disable Qty
            xtbQty.ReadOnly = True
            xtbQty.TabStop = Not xtbQty.ReadOnly

            'Disable Limit Price
            xtbLimitPrice.ReadOnly = True
            xtbLimitPrice.TabStop = Not xtbLimitPrice.ReadOnly

            'Disable DiscQty
            xtbDiscQty.ReadOnly = True
            xtbDiscQty.TabStop = Not xtbDiscQty.ReadOnly
            xtbDiscQty.Enabled = False

            'Disable Trigger Price
            xtbTriggerPrice.ReadOnly = True
            xtbTriggerPrice.TabStop = Not xtbTriggerPrice.ReadOnly

            'Disable TIF
            cmbTIF.Enabled = False

            'scrip selection panel
            DisablePnlScripSelect()

            'Disable IOC
            chkIOC.Enabled = False

            'Disable Pnl Prodtype panel
            pnlProd.Enabled = False

            If m_bOCOOrder Then
                'Disable TP
                optTPATP.Enabled = False
                optTPLTP.Enabled = False
                optTPAbs.Enabled = False
                optTPTicks.Enabled = False
                xtbTPPrAbs.ReadOnly = True
                xtbTPPrTicks.ReadOnly = True

                'Disable SL
                optSLATP.Enabled = False
                optSLLTP.Enabled = False
                optSLAbs.Enabled = False
                optSLTicks.Enabled = False
                xtbSLPrAbs.ReadOnly = True
                xtbSLPrTicks.ReadOnly = True

                'Disable -- TSL
                chkTSL.Enabled = False
                xtbTSLTicks.ReadOnly = True
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the side label, colours and default limit price. Buy uses blue, Sell uses red, and
    ''' Delivery shows "DLY" on a blue form with pink inputs. Any other value skips all three
    ''' branches and only recolours the scrip panel's text boxes.
    ''' </summary>
    Private Sub SetDisplay(ByVal OrdTyp As eOrderType)
        Try

            If OrdTyp = eOrderType.Buy Then
                xtbBuySell.Text = "BUY"
                xtbBuySell.ForeColor = ControlPaint.Dark(Blue, 0.2)
                BackColor = Blue

                xtbLimitPrice.Text = Conv2Str(GetDefLimitPrice())
                ' Decimal places change only here: 4 and "#.0000" for NSECurr, otherwise 2 and
                ' "#.00", and only for a new buy order with a nonzero OffPrice. In every other
                ' case the previous precision and m_sRateFormat are kept.
                If m_ReqType = eRequestType.Place AndAlso m_OrderPacket.OffPrice <> 0 Then
                    If m_OrderPacket.Segment = ExchSegment.NSECurr Then
                        xtbLimitPrice.DecimalPlaces = 4
                        xtbTriggerPrice.DecimalPlaces = 4
                        m_sRateFormat = "#.0000"
                    Else
                        xtbLimitPrice.DecimalPlaces = 2
                        xtbTriggerPrice.DecimalPlaces = 2
                        m_sRateFormat = "#.00"
                    End If
                End If

                ' Only direct children of the form are recoloured. Controls nested in panels keep
                ' their colours, apart from the scrip panel's text boxes handled at the end.
                ' MustFillColor copies the new BackColor.
                For Each ctrl As Control In Controls
                    If TypeOf (ctrl) Is ComboBox Then
                        ctrl.BackColor = Color.FromArgb(191, 227, 247)
                    ElseIf TypeOf (ctrl) Is xtb.xtb Then
                        With DirectCast(ctrl, xtb.xtb)
                            .BackColor = Color.FromArgb(191, 227, 247)
                            .GotFocusColor = Color.FromArgb(192, 255, 255)
                            .LockedColor = Color.FromArgb(190, 222, 223)
                            .LostFocusColor = Color.FromArgb(220, 240, 255)
                            .MustFillColor = .BackColor
                        End With
                    End If
                Next ctrl

                btnPlace.ForeColor = Blue
                btnPlace.BackColor = Azure
                btnClose.ForeColor = Blue
                btnClose.BackColor = Azure

                ' The OCO panel takes the opposite side's colour, and its labels name the opposite
                ' direction, because its take-profit and stop-loss legs square off the buy with
                ' sells.
                If m_bOCOOrder Then
                    pnlOCO.BackColor = System.Drawing.Color.Red
                    lblTP.Text = "SqrOff SELL (Take Profit)"
                    lblSL.Text = "Stop Loss SELL"
                End If

            ElseIf OrdTyp = eOrderType.Sell Then

                xtbBuySell.Text = "SELL"
                xtbBuySell.ForeColor = ControlPaint.Dark(Red, 0.2)
                BackColor = Red

                xtbLimitPrice.Text = Conv2Str(GetDefLimitPrice())

                For Each ctrl As Control In Controls
                    If TypeOf (ctrl) Is ComboBox Then
                        ctrl.BackColor = Color.FromArgb(255, 192, 192)
                    ElseIf TypeOf (ctrl) Is xtb.xtb Then
                        With DirectCast(ctrl, xtb.xtb)
                            .BackColor = Color.FromArgb(255, 192, 192)
                            .GotFocusColor = Color.FromArgb(254, 220, 220)
                            .LockedColor = Color.FromArgb(253, 140, 142)
                            .LostFocusColor = Color.FromArgb(255, 235, 235)
                            .MustFillColor = .BackColor
                        End With
                    End If
                Next ctrl

                btnPlace.ForeColor = Color.Red
                btnPlace.BackColor = Color.FromArgb(253, 245, 245)
                btnClose.ForeColor = Color.Red
                btnClose.BackColor = Color.FromArgb(253, 245, 245)

                If m_bOCOOrder Then
                    pnlOCO.BackColor = System.Drawing.Color.Blue
                    lblTP.Text = "SqrOff BUY (Take Profit)"
                    lblSL.Text = "Stop Loss BUY"
                End If

            ElseIf OrdTyp = eOrderType.Delivery Then

                xtbBuySell.Text = "DLY"
                xtbBuySell.ForeColor = ControlPaint.Dark(Red, 0.2)
                BackColor = Blue

                ' The delivery limit price is filled only on Place with a nonzero BidPrice. It is
                ' formatted with whatever m_sRateFormat an earlier call left; otherwise the text
                ' is unchanged.
                If m_ReqType = eRequestType.Place AndAlso m_OrderPacket.BidPrice <> 0 Then
                    xtbLimitPrice.Text = m_OrderPacket.BidPrice.ToString(m_sRateFormat)
                End If

                For Each ctrl As Control In Controls
                    If TypeOf (ctrl) Is ComboBox Then
                        ctrl.BackColor = Color.FromArgb(255, 192, 192)
                    ElseIf TypeOf (ctrl) Is xtb.xtb Then
                        With DirectCast(ctrl, xtb.xtb)
                            .BackColor = Color.FromArgb(255, 192, 192)
                            .GotFocusColor = Color.FromArgb(254, 220, 220)
                            .LockedColor = Color.FromArgb(253, 140, 142)
                            .LostFocusColor = Color.FromArgb(255, 235, 235)
                            .MustFillColor = .BackColor
                        End With
                    End If
                Next ctrl

                btnPlace.ForeColor = System.Drawing.Color.Red
                btnPlace.BackColor = System.Drawing.Color.FromArgb(253, 245, 245)
                btnClose.ForeColor = System.Drawing.Color.Red
                btnClose.BackColor = System.Drawing.Color.FromArgb(253, 245, 245)

            End If

            ' Runs for every side. Plain TextBoxes inside pnlScripSelect get a fixed dark
            ' background with white text, so they stand apart from the side colour.
            For Each ctrl As Control In pnlScripSelect.Controls
                If TypeOf (ctrl) Is TextBox Then
                    With DirectCast(ctrl, TextBox)
                        .BackColor = Color.FromArgb(90, 122, 123)
                        .ForeColor = Color.White

                    End With
                End If
            Next ctrl
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies scrip details for m_Token into the packet using the first matching row only. When no
    ''' row is found, the packet is left untouched.
    ''' </summary>
    Private Sub FillOrderPacket()
        Try
            Dim drScrip() As DataRow = g_objScripMaster.GetScripData(m_Token)

            If drScrip.Length > 0 Then
                m_OrderPacket.Token = m_Token

                m_OrderPacket.Segment = GetSegment(drScrip(0)("exch").ToString, _
                                                drScrip(0)("exchtype").ToString)

                m_OrderPacket.Symbol = drScrip(0)("name").ToString
                m_OrderPacket.Series = drScrip(0)("series").ToString

                m_OrderPacket.OptionType = drScrip(0)("cptype").ToString

                ' Cash segments skip instrument type, expiry and strike, so those fields keep
                ' whatever values they held before.
                If m_OrderPacket.Segment <> ExchSegment.NSECash AndAlso m_OrderPacket.Segment <> ExchSegment.BSECash Then
                    ' A cptype of "XX", empty or "ST" gives Futures; one starting with "C" gives
                    ' Calls, and one starting with "P" gives Puts. Any other value leaves InstType
                    ' unchanged.
                    If drScrip(0)("cptype").ToString = "XX" OrElse drScrip(0)("cptype").ToString = "" Then
                        m_OrderPacket.InstType = eInstType.Futures
                    ElseIf drScrip(0)("cptype").ToString.StartsWith("C") Then
                        m_OrderPacket.InstType = eInstType.Calls
                    ElseIf drScrip(0)("cptype").ToString.StartsWith("P") Then
                        m_OrderPacket.InstType = eInstType.Puts
                    ElseIf drScrip(0)("cptype").ToString = "ST" Then
                        m_OrderPacket.InstType = eInstType.Futures
                    End If

                    ' The expiry column is read as an integer count of seconds and converted to a
                    ' date by SecondsFrom1980ToDt.
                    m_OrderPacket.ExpiryDate = SecondsFrom1980ToDt(Conv2Int(drScrip(0)("expiry")))
                    ' A null strike leaves the previous StrikeRate in place.
                    If Not IsDBNull(drScrip(0)("strikeprice")) Then m_OrderPacket.StrikeRate = Conv2Sng(drScrip(0)("strikeprice"))

                    ' A zero strike becomes -0.01 for NSEFO and -0.0000001 for NSECurr. Because
                    ' the value is negative, SetVisibility's StrikeRate > 0 test keeps the strike
                    ' fields hidden.
                    If (m_OrderPacket.StrikeRate = 0) And (m_OrderPacket.Segment = ExchSegment.NSEFO) Then
                        m_OrderPacket.StrikeRate = -0.01
                    End If

                    If (m_OrderPacket.StrikeRate = 0) And (m_OrderPacket.Segment = ExchSegment.NSECurr) Then
                        m_OrderPacket.StrikeRate = -0.0000001
                    End If

                End If

                m_OrderPacket.AfterHours = False
                m_OrderPacket.UnderlyingType = g_objScripMaster.GetUnderlyingType(m_Token)

                m_OrderPacket.TerminalID = getTerminalID(m_OrderPacket.Segment)

                ' Appending "" turns Nothing into an empty string, so only a non-empty
                ' OrderPlacedFor overwrites the global client code.
                If m_OrderPacket.OrderPlacedFor & "" <> "" Then
                    gblVar.ClCdForOrder = m_OrderPacket.OrderPlacedFor
                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the terminal ID stored for the segment in gblVar.UserInfo. Any exception is logged and
    ''' an empty string returned, so FillOrderPacket then stores an empty TerminalID.
    ''' </summary>
    Private Function getTerminalID(ByVal seg As GalneVex.Custom.ExchSegment) As String
        Try
            Return gblVar.UserInfo(seg).TerminalID
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

End Class
