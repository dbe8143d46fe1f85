' Handles field-level behaviour of the order form: arrow keys step quantities and prices by unit,
' lot or tick; validation checks that quantities are lot multiples and prices are tick multiples;
' the client code is looked up and pushed into global state; the confirm button blinks; and a
' fixed layout is applied for the Neutrino theme. Stepping and validation both read MarketLot,
' TickSize and Segment from m_OrderPacket, and gblPref.QtyType for the segment chooses unit or lot
' quantities. Each Validating handler enforces its rule only while this form is the active MDI
' child. xtbValidating shares those events and can undo a cancel and close the form when
' m_bSkipValidation is set.
#Region "Imports"

Imports ClassLibrary
Imports GalneVex.Custom

#End Region

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

#Region "Variables"

    ''' <summary>
    ''' Used for highlighting the Place Button for reminding user to consider order status.
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_tmr As Timer

#End Region

#Region "TP/SL"


    ''' <summary>
    ''' When Abs is selected, Ticks TextBox is hidden, and Abs TextBox is visible.
    ''' </summary>
    Private Sub optSLAbs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSLAbs.CheckedChanged
        ' Shows only one of the two stop-loss entry boxes, so exactly one of absolute price or
        ' ticks is visible for input.
        Try
            xtbSLPrAbs.Visible = True
            xtbSLPrTicks.Visible = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When Ticks is selected, Abs TextBox is hidden, and Ticks TextBox is visible.
    ''' </summary>
    Private Sub optSLTicks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSLTicks.CheckedChanged
        Try
            xtbSLPrAbs.Visible = False
            xtbSLPrTicks.Visible = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Opens the client list when the code entered is not a known Client Code.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Tab is checked here before focus moves, and only in ODIN-style order entry, so an
        ' unknown client code can be resolved before leaving the box.
        If keyData = Keys.Tab Then
            If ActiveControl.Equals(txtClientCode) AndAlso gBrokerRights.OrderEntryODINStyle Then
                ' The code looked up is the text before the caret. When the whole text is
                ' selected, SelectionStart is 0, so the full length is used instead: with "AB12"
                ' fully selected, sClCd becomes "AB12".
                Dim iSelStart As Integer = txtClientCode.SelectionStart
                If txtClientCode.Text.Length = txtClientCode.SelectionLength Then
                    iSelStart = txtClientCode.SelectionLength
                End If
                Dim sClCd As String = txtClientCode.Text.Substring(0, iSelStart)

                ' Only an unknown code opens the client list, with the partial code passed in.
                ' ShowDialog blocks until that list closes, and OnClientSelected may have filled
                ' the box by then. The list is disposed once it closes.
                If Not g_htClients.ContainsKey(sClCd) Then
                    Dim objFrmClients As New frmMpdClients(New Rectangle(0, 0, 0, 0))
                    AddHandler objFrmClients.ClientSelected, AddressOf OnClientSelected

                    objFrmClients.ClientCode = sClCd
                    objFrmClients.CloseAfterClientSelected = True
                    objFrmClients.ShowInTaskbar = False
                    objFrmClients.BringToFront()
                    objFrmClients.ShowDialog()
                    objFrmClients.Dispose()
                End If
            End If
        End If

        ' Always forwards the key, so Tab still moves focus after any lookup.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Receives the chosen code from the client list; the name label changes only when the code is
    ''' in g_htClients, otherwise the previous name stays.
    ''' </summary>
    Private Sub OnClientSelected(ByVal sClCd As String)
        Try
            txtClientCode.Text = sClCd
            If g_htClients.ContainsKey(sClCd) Then lblClient.Text = g_htClients(sClCd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Responsible for toggling the attention on Place Button.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_tmr.Tick
        Try
            ' Interval doubles as the phase flag: 200 means the button currently has its normal
            ' colours. Those colours are saved, the highlight is painted, and it is held for 750
            ' ms. Otherwise the saved colours are restored and the next highlight follows after
            ' 200 ms.
            If m_tmr.Interval = 200 Then
                m_btnBkColor = btnConfirm.BackColor
                m_btnForeColor = btnConfirm.ForeColor
                btnConfirm.BackColor = System.Drawing.Color.FromArgb(255, 227, 122, 8) 'Ochre
                btnConfirm.ForeColor = Color.White

                m_tmr.Interval = 750
            Else
                btnConfirm.BackColor = m_btnBkColor
                btnConfirm.ForeColor = m_btnForeColor

                m_tmr.Interval = 200
            End If

            ' Tag counts ticks. With Tag starting at 0, ticks run for Tag 0 to 5, six ticks in
            ' all, and the sixth disables the timer. Starting at interval 200, that is three
            ' highlight/restore pairs ending with the normal colours.
            m_tmr.Enabled = (Conv2Int(m_tmr.Tag) < 5)
            m_tmr.Tag = Conv2Int(m_tmr.Tag) + 1
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Increases and Decreases Qty, LimitPrice, DiscQty & TrigerPrice by incrementing/decrementing 1 at a time or as per Lot Size.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles xtbQty.KeyDown, xtbLimitPrice.KeyDown, xtbDiscQty.KeyDown, xtbTriggerPrice.KeyDown
        Try
            Dim xtb As xtb.xtb = CType(sender, xtb.xtb)
            ' AndAlso binds tighter than OrElse, so this reads as (Qty and editable) or (DiscQty
            ' and editable); read-only boxes ignore the arrows.
            If sender.Equals(xtbQty) AndAlso Not xtbQty.ReadOnly OrElse sender.Equals(xtbDiscQty) AndAlso Not xtbDiscQty.ReadOnly Then
                If e.KeyCode = Keys.Up Then
                    If gblPref.QtyType(m_OrderPacket.Segment) Then
                        xtb.Text = (Conv2Int(xtb.Text) + 1).ToString
                    Else
                        ' Integer division rounds up to the next whole lot. Example with lot 50:
                        ' ((120 + 50) \ 50) * 50 = 150, and 100 also becomes 150.
                        xtb.Text = (((Conv2Int(xtb.Text) + m_OrderPacket.MarketLot) \ m_OrderPacket.MarketLot) * m_OrderPacket.MarketLot).ToString
                    End If
                ElseIf e.KeyCode = Keys.Down Then
                    ' Unit stepping never goes below 1.
                    If gblPref.QtyType(m_OrderPacket.Segment) Then
                        xtb.Text = Math.Max(1, Conv2Int(xtb.Text) - 1).ToString
                    Else
                        ' Steps down one lot but not below one lot, then rounds up to a lot
                        ' multiple. With lot 50: 120 gives max(50, 70) = 70, then 100; 30 gives
                        ' max(50, -20) = 50.
                        Dim iQty As Integer = Math.Max(m_OrderPacket.MarketLot, Conv2Int(xtb.Text) - m_OrderPacket.MarketLot)

                        If iQty Mod m_OrderPacket.MarketLot <> 0 Then
                            iQty = ((iQty \ m_OrderPacket.MarketLot) + 1) * m_OrderPacket.MarketLot
                        End If

                        xtb.Text = iQty.ToString
                    End If
                End If
            ElseIf sender.Equals(xtbLimitPrice) AndAlso Not xtbLimitPrice.ReadOnly OrElse sender.Equals(xtbTriggerPrice) AndAlso Not xtbTriggerPrice.ReadOnly Then
                ' Only the Up and Down keys change the value; other keys pass through untouched.
                If e.KeyCode = Keys.Up Then
                    Dim sngPrice As Single = Conv2Sng(xtb.Text)

                    ' Prices are compared at four decimals by scaling by 10000. An on-tick price
                    ' moves one tick; an off-tick price snaps to the next tick. With tick 0.05:
                    ' 10.05 gives 100500 mod 500 = 0, so 10.10; 10.02 gives ceiling(200.4) = 201,
                    ' so 10.05.
                    If Math.Round(Conv2Dbl(sngPrice) * 10000) Mod Math.Round(m_OrderPacket.TickSize * 10000) = 0 Then
                        sngPrice += m_OrderPacket.TickSize
                    Else
                        sngPrice = Math.Ceiling(sngPrice / m_OrderPacket.TickSize) * m_OrderPacket.TickSize
                    End If
                    ' The result is shown with m_sRateFormat, so the displayed decimals follow
                    ' that format, not the Single's own precision.
                    xtb.Text = sngPrice.ToString(m_sRateFormat)
                ElseIf e.KeyCode = Keys.Down Then
                    Dim sngPrice As Single = Conv2Sng(xtb.Text)

                    ' This mirrors Up: an on-tick price drops one tick and an off-tick price snaps
                    ' down. With tick 0.05, 10.02 gives floor(200.4) = 200, so 10.00.
                    If Math.Round(Conv2Dbl(sngPrice) * 10000) Mod Math.Round(m_OrderPacket.TickSize * 10000) = 0 Then
                        sngPrice -= m_OrderPacket.TickSize
                    Else
                        sngPrice = Math.Floor(sngPrice / m_OrderPacket.TickSize) * m_OrderPacket.TickSize
                    End If
                    xtb.Text = sngPrice.ToString(m_sRateFormat)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "Validations"

    ''' <summary>
    ''' Used to set a Bool Variable True when User makes any entry in DiscQty.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbDiscQty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles xtbDiscQty.TextChanged
        Try
            ' Fires on any text change, including ones made in code, which is why the quantity
            ' validation saves and restores this flag around its own write.
            m_bDiscQtyChgdByUser = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validate that Qty and DiscQty is in Multiple of MarketLot.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbQty_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbQty.Validating, xtbDiscQty.Validating
        ' A Static local in an instance method keeps its value per form between calls. It
        ' remembers the last refused "Qty|DiscQty" pair so the same refusal message is not
        ' repeated.
        Static sRefused As String = ""
        Try
            ' When another window is active, focus is allowed to leave without checks, so
            ' switching MDI children is never blocked by this box.
            If Me.Equals(g_objMDINeutrino.ActiveMdiChild) Then
                Dim xtbQuantity As xtb.xtb = CType(sender, xtb.xtb)
                Dim iQty As Integer = Conv2Int(xtbQty.Text)
                Dim iDiscQty As Integer = Conv2Int(xtbDiscQty.Text)
                Dim sMsgE As String = String.Empty
                If sender.Equals(xtbDiscQty) Then sMsgE = "Disclosed "

                ' A zero lot is written back into the packet as 1, so the integer Mod below always
                ' has a non-zero divisor and every quantity passes.
                If m_OrderPacket.MarketLot = 0 Then m_OrderPacket.MarketLot = 1
                ' Both quantities are checked whichever box is leaving, so the message prefix
                ' names the sender even when only the other value is wrong. With lot 25, Qty 100
                ' and DiscQty 30 fail because 30 mod 25 = 5.
                If Not gblPref.QtyType(m_OrderPacket.Segment) AndAlso (iQty Mod m_OrderPacket.MarketLot <> 0 OrElse iDiscQty Mod m_OrderPacket.MarketLot <> 0) Then
                    ' The box takes the focus and the check comes again (under Mono after every OK):
                    ' the refusal of these quantities is shown once, the focus stays to correct them.
                    If sRefused <> xtbQty.Text & "|" & xtbDiscQty.Text Then
                        sRefused = xtbQty.Text & "|" & xtbDiscQty.Text
                        MsgBox(sMsgE & "Quantity should be in multiple of regular lot size")
                    End If
                    e.Cancel = True
                End If

                ' Until the user edits the disclosed quantity, leaving Qty keeps it no larger than
                ' Qty, based on the packet's DiscQty rather than the box. Packet DiscQty 500 with
                ' Qty 200 puts 200 in the box.
                If sender.Equals(xtbQty) AndAlso Not m_bDiscQtyChgdByUser Then
                    If m_OrderPacket.DiscQty > iQty Then
                        ' Setting Text raises TextChanged, which would mark the disclosed quantity
                        ' as user-edited. Restoring the flag keeps this clamp active on later Qty
                        ' edits.
                        Dim bChg As Boolean = m_bDiscQtyChgdByUser
                        xtbDiscQty.Text = Math.Min(iQty, m_OrderPacket.DiscQty).ToString
                        m_bDiscQtyChgdByUser = bChg
                    End If
                End If
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validate that Limit and Trigger Price is in Multiple of tick size.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbPrice_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbLimitPrice.Validating, xtbTriggerPrice.Validating
        Try
            If Me.Equals(g_objMDINeutrino.ActiveMdiChild) Then
                Dim xtbPrice As xtb.xtb = CType(sender, xtb.xtb)
                Dim fPrice As Single = Conv2Sng(xtbPrice.Text)
                Dim sErrMsg As String = String.Empty
                If sender.Equals(xtbLimitPrice) Then
                    sErrMsg = "Limit Price "
                Else
                    sErrMsg = "Trigger Price "
                End If

                ' Currency segments check at four decimals and all others at two. A zero tick size
                ' skips the check. CLng rounds to the nearest whole number, so a Single such as
                ' 10.049999 still scales to 1005.
                If m_OrderPacket.Segment = ExchSegment.NSECurr OrElse m_OrderPacket.Segment = ExchSegment.BSECurr OrElse m_OrderPacket.Segment = ExchSegment.MCXCurr Then
                    ' Example: tick 0.0025 and price 74.1250 give 741250 mod 25 = 0, so the price
                    ' is accepted.
                    If m_OrderPacket.TickSize <> 0 AndAlso CLng(fPrice * 10000) Mod CLng(m_OrderPacket.TickSize * 10000) <> 0 Then
                        MsgBox(sErrMsg & "should be in multiple of tick size")
                        e.Cancel = True
                    End If
                Else
                    ' Example: tick 0.05 and price 10.03 give 1003 mod 5 = 3, so the field refuses
                    ' to lose focus.
                    If m_OrderPacket.TickSize <> 0 AndAlso CLng(fPrice * 100) Mod CLng(m_OrderPacket.TickSize * 100) <> 0 Then
                        MsgBox(sErrMsg & "should be in multiple of tick size")
                        e.Cancel = True
                    End If
                End If
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "TP/SL for AbsPr & TicksPr"

    ''' <summary>
    ''' Increases and Decreases TakeProfit & StopLoss AbsPrice by incrementing/decrementing one tick size at a time.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbTPSL_PrAbs_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles xtbTPPrAbs.KeyDown, xtbSLPrAbs.KeyDown
        Try
            Dim xtb As xtb.xtb = CType(sender, xtb.xtb)
            ' Absolute take-profit and stop-loss prices move by one tick with no snapping to the
            ' tick grid; Down stops at 0.
            If sender.Equals(xtbTPPrAbs) AndAlso Not xtbTPPrAbs.ReadOnly OrElse sender.Equals(xtbSLPrAbs) AndAlso Not xtbSLPrAbs.ReadOnly Then
                If e.KeyCode = Keys.Up Then
                    xtb.Text = (Conv2Sng(xtb.Text) + m_OrderPacket.TickSize).ToString(m_sRateFormat)
                ElseIf e.KeyCode = Keys.Down Then
                    xtb.Text = (Math.Max(0, Conv2Sng(xtb.Text) - m_OrderPacket.TickSize)).ToString(m_sRateFormat)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Increases and Decreases TakeProfit & StopLoss TicksPrice by incrementing/decrementing 1 at a time.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbTPSL_PrTicks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles xtbTPPrTicks.KeyDown, xtbSLPrTicks.KeyDown
        Try
            Dim xtb As xtb.xtb = CType(sender, xtb.xtb)
            ' Tick counts step by 1 but are formatted with the rate format like prices; Down stops
            ' at 0.
            If sender.Equals(xtbTPPrTicks) AndAlso Not xtbTPPrTicks.ReadOnly OrElse sender.Equals(xtbSLPrTicks) AndAlso Not xtbSLPrTicks.ReadOnly Then
                If e.KeyCode = Keys.Up Then
                    xtb.Text = (Conv2Sng(xtb.Text) + 1).ToString(m_sRateFormat)
                ElseIf e.KeyCode = Keys.Down Then
                    xtb.Text = (Math.Max(0, Conv2Sng(xtb.Text) - 1)).ToString(m_sRateFormat)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "Validations"

    ''' <summary>
    ''' Validate that TakeProfit AbsPrice is in Multiple of tick size.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbTPPr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbTPPrAbs.Validating
        Try
            If Me.Equals(g_objMDINeutrino.ActiveMdiChild) Then
                ' Only checked when take-profit is in absolute mode. It uses the same rule as the
                ' order prices: four decimals for currency segments, two otherwise, skipped on a
                ' zero tick.
                If optTPAbs.Checked Then
                    Dim fPrice As Single = Conv2Sng(xtbTPPrAbs.Text)
                    Dim sErrMsg As String = "Take Profit Absolute Price should be in multiple of tick size"
                    Dim dMultiplier As Double = 100

                    If m_OrderPacket.Segment = ExchSegment.NSECurr OrElse m_OrderPacket.Segment = ExchSegment.BSECurr OrElse m_OrderPacket.Segment = ExchSegment.MCXCurr Then dMultiplier = 10000

                    If m_OrderPacket.TickSize <> 0 AndAlso CLng(fPrice * dMultiplier) Mod CLng(m_OrderPacket.TickSize * dMultiplier) <> 0 Then
                        MsgBox(sErrMsg)
                        e.Cancel = True
                    End If
                End If
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validate that StopLoss AbsPrice is in Multiple of tick size.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbSLPr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbSLPrAbs.Validating
        Try
            If Me.Equals(g_objMDINeutrino.ActiveMdiChild) Then
                ' Only checked when stop-loss is in absolute mode, using the same multiplier rule
                ' as take-profit.
                If optSLAbs.Checked Then
                    Dim fPrice As Single = Conv2Sng(xtbSLPrAbs.Text)
                    Dim sErrMsg As String = "Stop Loss Absolute Price should be in multiple of tick size"
                    Dim dMultiplier As Double = 100

                    If m_OrderPacket.Segment = ExchSegment.NSECurr OrElse m_OrderPacket.Segment = ExchSegment.BSECurr OrElse m_OrderPacket.Segment = ExchSegment.MCXCurr Then dMultiplier = 10000

                    If m_OrderPacket.TickSize <> 0 AndAlso CLng(fPrice * dMultiplier) Mod CLng(m_OrderPacket.TickSize * dMultiplier) <> 0 Then
                        MsgBox(sErrMsg)
                        e.Cancel = True
                    End If
                End If
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#End Region

#Region "Client Code"

    ''' <summary>
    ''' It selects automatically the Text entered in Prefix as soon as Control gets focus.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtClientCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClientCode.GotFocus
        Try
            ' The prefix is compared trimmed and case-insensitively. The part after it is selected
            ' so typing replaces only the client-specific part: prefix "AB" with text "AB123"
            ' selects "123".
            If txtClientCode.Text.Trim.ToUpper.StartsWith(gblPref.ClCdPrefix.Trim.ToUpper) Then
                txtClientCode.Select(gblPref.ClCdPrefix.Trim.Length, txtClientCode.Text.Length)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' If Client Code is Changed then update it in GlobalVariables
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtClientCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClientCode.Validated
        Try
            Dim sClCd As String = txtClientCode.Text
            ' Globals and the change notification are touched only when the text differs from the
            ' stored code.
            If gblVar.ClCdForOrder <> sClCd Then

                Dim sCltCd As String = sClCd
                ' Anything from "|" onward is dropped, and the rest is upper-cased: "ab12|Name" is
                ' stored as "AB12".
                If sCltCd.IndexOf("|") <> -1 Then
                    sCltCd = Split(txtClientCode.Text.Trim, "|")(0)
                End If

                gblVar.ClCdForOrder = sCltCd.ToUpper
                gblVar.ClientCode = gblVar.ClCdForOrder

                ' Called after both globals are updated, so anything ClientCodeChanged reads
                ' already sees the new code.
                ClientCodeChanged(Me)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When text is manually entered in the Client Code TextBox, then fetch the corresponding name.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtClientCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtClientCode.Validating
        Try
            ' Never cancels; it only refreshes the name label for a known code, and does nothing
            ' while validations are being skipped.
            If Me.Equals(g_objMDINeutrino.ActiveMdiChild) AndAlso Not m_bSkipValidation Then
                Dim sClCd As String = txtClientCode.Text

                If g_htClients.ContainsKey(sClCd) Then
                    lblClient.Text = g_htClients(sClCd)
                End If
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' When User has clicked Continue, then skip the validations.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub xtbValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbQty.Validating, xtbLimitPrice.Validating, xtbDiscQty.Validating, xtbTriggerPrice.Validating, txtClientCode.Validating
        Try
            ' Acts only when e.Cancel is already true as it runs, so it depends on the other
            ' Validating handlers for the same box having refused first. It then lets focus go and
            ' closes the form.
            If m_bSkipValidation AndAlso e.Cancel Then
                e.Cancel = False

                btnClose_Click(Me, New System.EventArgs)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "Neutrino Theme"

    ''' <summary>
    ''' Places the Control at Custom Location for Neutrino.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub NeutrinoStyle()
        Try
            'Row 1
            xtbQty.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            ' Row 1 puts the quantity and price boxes at y = 61 with their labels just above at y
            ' = 45, and tab order alternates label then box.
            xtbQty.Location = New Point(7, 61)
            xtbQty.TabIndex = 8

            lblQty.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            lblQty.Location = New Point(4, 45)
            lblQty.TabIndex = 7

            xtbLimitPrice.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            xtbLimitPrice.Location = New Point(82, 61)
            xtbLimitPrice.TabIndex = 10

            lblLimitPrice.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            lblLimitPrice.Location = New Point(79, 45)
            lblLimitPrice.TabIndex = 9

            xtbDiscQty.Location = New Point(157, 61)
            xtbDiscQty.TabIndex = 12

            xtbTriggerPrice.Location = New Point(232, 61)
            xtbTriggerPrice.TabIndex = 14

            lblDiscQty.Location = New Point(154, 45)
            lblDiscQty.TabIndex = 11

            lblTriggerPrice.Location = New Point(229, 45)
            lblTriggerPrice.TabIndex = 13

            'Price and Buy Buttons.
            btnPlace.TabIndex = 18
            ' Fixes the tab order of the confirm and close buttons relative to the entry fields
            ' set above.
            btnConfirm.TabIndex = 20
            btnClose.TabIndex = 21

            'Order Attributes
            chkIOC.Location = New Point(307, 63)
            chkIOC.TabIndex = 16

            ' Client controls are anchored right and top, so they stay at the right edge when the
            ' form is resized.
            lblClientCode.Anchor = AnchorStyles.Right Or AnchorStyles.Top
            lblClientCode.Location = New Point(507, 5)
            lblClientCode.TabIndex = 4

            btnCancel.Location = New Point(70, 2)
            btnCancel.TabIndex = 19

            pnlProd.Location = New Point(378, 52)
            pnlProd.TabIndex = 17

            cmbTIF.Location = New Point(307, 61)
            cmbTIF.TabIndex = 16

            lblValidity.Location = New Point(305, 44)
            lblValidity.TabIndex = 15
            ' The caption is set here in code for the Neutrino layout.
            lblValidity.Text = "Validity"

            lblProCli.Anchor = AnchorStyles.Right Or AnchorStyles.Top
            lblProCli.Location = New Point(523, 5)
            lblProCli.TabIndex = 2

            cmbProCli.Anchor = AnchorStyles.Right Or AnchorStyles.Top
            cmbProCli.Location = New Point(526, 18)
            cmbProCli.TabIndex = 3

            ' The client code box sits next to cmbProCli at y = 18, with the client name label to
            ' their right.
            txtClientCode.Anchor = AnchorStyles.Right Or AnchorStyles.Top
            txtClientCode.Location = New Point(510, 18)
            txtClientCode.TabIndex = 5

            lblClient.Anchor = AnchorStyles.Right Or AnchorStyles.Top
            lblClient.Location = New Point(599, 9)
            lblClient.TabIndex = 6
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
