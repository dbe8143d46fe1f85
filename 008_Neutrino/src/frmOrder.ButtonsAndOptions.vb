Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' The order form's buttons and option handlers. Place checks the fields and fills the packet;
''' when the confirmation preference for the order is on, the form locks and Confirm (over Place)
''' and Cancel (over Close) take the buttons' places until the user confirms or backs out.
''' </summary>
Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

#Region "Place / Confirm / Cancel / Close"

    Private Sub btnPlace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlace.Click
        Try
            If Not ValidateOrder() Then Exit Sub

            FillOrderPacket()
            Ctls2OrdPkt()

            ' The confirmation preferences decide whether the order waits for Confirm.
            Dim bPrompt As Boolean
            If m_OrderPacket.ReqType = eRequestType.Modify Then
                bPrompt = gblPref.PromptOnModify
            ElseIf m_OrderPacket.AtMarket Then
                bPrompt = gblPref.PromptOnPlaceMarket
            Else
                bPrompt = gblPref.PromptOnPlaceLimit
            End If

            If bPrompt Then
                LockOrder(True)
            Else
                SendOrder()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        Try
            If m_bOrderLocked Then SendOrder()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Backs out of the confirmation: nothing is sent and the fields can be edited again.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            LockOrder(False)
            If xtbQty.CanFocus Then xtbQty.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            If m_bOrderLocked Then LockOrder(False)
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' While the pointer is over Close, leaving a field skips its checks (see xtbValidating).
    ''' </summary>
    Private Sub btnClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter
        m_bSkipValidation = True
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        m_bSkipValidation = False
    End Sub

    ''' <summary>
    ''' The checks the field handlers make, run again on Place whatever window is active. Returns
    ''' False, after telling the user and focusing the field, when the order cannot go.
    ''' </summary>
    Private Function ValidateOrder() As Boolean
        Dim iQty As Integer = Conv2Int(xtbQty.Text)
        Dim iDiscQty As Integer = Conv2Int(xtbDiscQty.Text)
        Dim sngLimit As Single = Conv2Sng(xtbLimitPrice.Text)
        Dim sngTrigger As Single = Conv2Sng(xtbTriggerPrice.Text)
        Dim iLot As Integer = Math.Max(1, m_OrderPacket.MarketLot)

        If Not gblPref.QtyType(m_OrderPacket.Segment) AndAlso (iQty Mod iLot <> 0 OrElse iDiscQty Mod iLot <> 0) Then
            MsgBox("Quantity should be in multiple of regular lot size")
            xtbQty.Focus()
            Return False
        End If
        If m_iMaxOrdQty > 0 AndAlso iQty > m_iMaxOrdQty * QtyUnit() Then
            MsgBox("Quantity should not be more than " & m_iMaxOrdQty * QtyUnit())
            xtbQty.Focus()
            Return False
        End If
        If Not OnTickGrid(sngLimit) Then
            MsgBox("Limit Price should be in multiple of tick size")
            xtbLimitPrice.Focus()
            Return False
        End If
        If sngLimit = 0 AndAlso m_OrderPacket.Segment = ExchSegment.NSEFO Then
            MsgBox("In FNO Market Orders cannot be placed")
            xtbLimitPrice.Focus()
            Return False
        End If
        If Not OnTickGrid(sngTrigger) Then
            MsgBox("Trigger Price should be in multiple of tick size")
            xtbTriggerPrice.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The form shows shares where the segment's quantities are not set to lots; the packet, as
    ''' the books, messages and bulk upload read it, carries lots.
    ''' </summary>
    Private Function QtyUnit() As Integer
        Return If(gblPref.QtyType(m_OrderPacket.Segment), 1, Math.Max(1, m_OrderPacket.MarketLot))
    End Function

    ''' <summary>
    ''' The tick check of xtbPrice_Validating: CUR prices at four decimals, the rest at two.
    ''' </summary>
    Private Function OnTickGrid(ByVal sngPrice As Single) As Boolean
        Dim dMultiplier As Double = If(m_OrderPacket.Segment = ExchSegment.NSECurr OrElse m_OrderPacket.Segment = ExchSegment.BSECurr OrElse m_OrderPacket.Segment = ExchSegment.MCXCurr, 10000, 100)
        If m_OrderPacket.TickSize = 0 Then Return True
        Return CLng(sngPrice * dMultiplier) Mod CLng(m_OrderPacket.TickSize * dMultiplier) = 0
    End Function

    ''' <summary>
    ''' Copies the fields into m_OrderPacket. A modify keeps the packet's old order numbers.
    ''' </summary>
    Private Sub Ctls2OrdPkt()
        With m_OrderPacket
            .ReqType = If(m_ReqType = eRequestType.Modify, eRequestType.Modify, eRequestType.Place)
            .OrderQty = Conv2Int(xtbQty.Text) \ QtyUnit()
            .OrderPrice = Conv2Sng(xtbLimitPrice.Text)
            .AtMarket = (.OrderPrice = 0)
            .TriggerPrice = Conv2Sng(xtbTriggerPrice.Text)
            .StopLoss = (.TriggerPrice > 0)
            .DiscQty = Conv2Int(xtbDiscQty.Text) \ QtyUnit()
            .IOC = chkIOC.Checked
            If .IOC Then .TimeInForce = eTimeInForce.IOC
            If .TimeInForce = eTimeInForce.GTD Then .ValidityDate = dtpGTD.Value.Date
            If optDelivery.Checked Then
                .ProdType = eProdType.Delivery
            ElseIf optIntraDay.Checked Then
                .ProdType = eProdType.IntraDay
            End If

            ' "code|name" keeps the code only; Pro orders go for OWN.
            Dim sClCd As String = txtClientCode.Text.Trim
            If sClCd.IndexOf("|") <> -1 Then sClCd = Split(sClCd, "|")(0)
            If Not txtClientCode.Visible OrElse sClCd = String.Empty Then sClCd = gblVar.ClCdForOrder
            .OrderPlacedFor = sClCd.ToUpper
            .OrderPlacedBy = gblVar.UserID

            gblVar.LocalOrderID = IncrLOI()
            .LocalOrderID = gblVar.LocalOrderID
            .LocalOrderTime = GetDate()
        End With
    End Sub

    ''' <summary>
    ''' Puts the order in the book and sends it to the interactive server.
    ''' </summary>
    Private Sub SendOrder()
        If Not gblVar.RCConnected Then
            MsgBox("Interactive Server is not connected. Please reconnect before placing order")
            Exit Sub
        End If

        m_OrdReq = OrdPkt2OER(m_OrderPacket)
        ' As ReqPlaceOrd does: the book's first message reads "... is Sent to Broker".
        m_OrdReq.Status = "Sent to Broker"
        ' A modify rolls back to the book's snapshot if the server refuses it.
        If m_OrderPacket.ReqType = eRequestType.Modify Then g_objOrderBook.UpdateBeforeModifyCancel(m_OrderPacket.OldBrokerOrderID)
        Add2OrdBook(m_OrderPacket, m_OrdReq)

        ' A bracket order goes with its take-profit and stop-loss legs.
        If If(m_bOCOOrder, RequestPlaceOCO(New OCOOrder With {.Entry = m_OrdReq, .TP = OCOLeg(optTPATP, optTPTicks, xtbTPPrAbs, xtbTPPrTicks),
                .SL = OCOLeg(optSLATP, optSLTicks, xtbSLPrAbs, xtbSLPrTicks), .isTrailingSL = chkTSL.Checked, .TrlSL = Conv2Int(xtbTSLTicks.Text)}), RequestPlaceOrder(m_OrdReq)) Then
            LockOrder(False)
            Me.Close()
        Else
            MsgBox("Failed to send the order to the Interactive Server")
        End If
    End Sub

    ''' <summary>
    ''' A leg of the OCO panel: closed at LTP or ATP, at an absolute price or ticks from the entry.
    ''' </summary>
    Private Function OCOLeg(ByVal optATP As RadioButton, ByVal optTicks As RadioButton, ByVal xtbAbs As xtb.xtb, ByVal xtbTicks As xtb.xtb) As OCOCloseDet
        Return New OCOCloseDet With {.CloseAt = If(optATP.Checked, eLTPATP.ATP, eLTPATP.LTP), .AbsTicks = If(optTicks.Checked, eAbsTicks.Ticks, eAbsTicks.Abs),
                                     .AbsVal = Conv2Sng(xtbAbs.Text), .Ticks = Conv2Int(xtbTicks.Text)}
    End Function

    ''' <summary>
    ''' Locked, the fields are read-only, Confirm blinks over Place and Cancel stands over Close;
    ''' OpenOrderForm leaves a locked form alone.
    ''' </summary>
    Private Sub LockOrder(ByVal bLock As Boolean)
        m_bOrderLocked = bLock

        btnPlace.Visible = Not bLock
        btnClose.Visible = Not bLock
        btnConfirm.Visible = bLock
        btnCancel.Visible = bLock

        If m_tmr Is Nothing Then m_tmr = New Timer
        ' A blink stopped in its highlight phase leaves the button ochre; put its colours back.
        If m_tmr.Enabled AndAlso m_tmr.Interval = 750 Then
            btnConfirm.BackColor = m_btnBkColor
            btnConfirm.ForeColor = m_btnForeColor
        End If
        m_tmr.Enabled = False

        If bLock Then
            DisableAllControls()
            m_tmr.Tag = 0
            m_tmr.Interval = 200
            m_tmr.Enabled = True
            btnConfirm.Focus()
        Else
            EnableDisableControls()
        End If
    End Sub

#End Region

#Region "Order attributes"

    ''' <summary>
    ''' GTD needs its date; IOC in the list is the IOC tick.
    ''' </summary>
    Private Sub cmbTIF_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTIF.SelectedIndexChanged
        Try
            If TypeOf cmbTIF.SelectedItem Is clsValDescPair Then
                m_OrderPacket.TimeInForce = CType(CShort(DirectCast(cmbTIF.SelectedItem, clsValDescPair).Value), eTimeInForce)
                dtpGTD.Visible = (m_OrderPacket.TimeInForce = eTimeInForce.GTD)
                m_OrderPacket.IOC = (m_OrderPacket.TimeInForce = eTimeInForce.IOC)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub chkIOC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIOC.CheckedChanged
        Try
            m_OrderPacket.IOC = chkIOC.Checked
            If chkIOC.Checked Then
                m_OrderPacket.TimeInForce = eTimeInForce.IOC
            ElseIf m_OrderPacket.TimeInForce = eTimeInForce.IOC Then
                m_OrderPacket.TimeInForce = eTimeInForce.Day
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Client (Value 1) opens the client code; Pro locks it to OWN, as SetVisibility does.
    ''' </summary>
    Private Sub cmbProCli_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProCli.SelectedIndexChanged
        Try
            Dim bClient As Boolean = False
            If TypeOf cmbProCli.SelectedItem Is clsValDescPair Then
                bClient = (CShort(DirectCast(cmbProCli.SelectedItem, clsValDescPair).Value) = 1)
            End If

            lblClientCode.Enabled = bClient
            ChgStatusOfClient(bClient)

            If Not bClient Then
                txtClientCode.Text = "OWN"
            ElseIf txtClientCode.Text = "OWN" Then
                txtClientCode.Text = If(gblVar.ClCdForOrder = "OWN", String.Empty, gblVar.ClCdForOrder)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When Abs is selected, Ticks TextBox is hidden, and Abs TextBox is visible.
    ''' </summary>
    Private Sub optTPAbs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optTPAbs.CheckedChanged
        Try
            xtbTPPrAbs.Visible = True
            xtbTPPrTicks.Visible = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When Ticks is selected, Abs TextBox is hidden, and Ticks TextBox is visible.
    ''' </summary>
    Private Sub optTPTicks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optTPTicks.CheckedChanged
        Try
            xtbTPPrAbs.Visible = False
            xtbTPPrTicks.Visible = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
