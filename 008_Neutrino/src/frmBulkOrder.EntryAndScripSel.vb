' Handles order entry and scrip selection on the bulk order form: arrow keys step quantity and
' price boxes, Validating handlers check lot and tick multiples, and a chain of toolbar combo
' handlers narrows the choice from segment to strike. A segment change sets which combos are
' visible and reloads underlyings. Picking an underlying loads its expiries, and picking an expiry
' loads its strikes, because each handler picks index 0 in the next combo and so raises that
' combo's event. The shared flag m_bFromCode lets code that sets a combo itself skip one step: the
' first handler that sees the flag set clears it and exits.
Imports System.ComponentModel

Imports GalneVex

Imports ClassLibrary

Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One KeyDown handler serves all four entry boxes; only Up and Down change the text, and
    ''' read-only boxes are ignored. The segment preference picks between stepping by units and
    ''' stepping by the scrip's market lot.
    ''' </summary>
    Private Sub xtbKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles xtbTriggerPrice.KeyDown, xtbDiscQty.KeyDown, xtbLimitPrice.KeyDown, xtbQty.KeyDown

        Try

            Dim eExchSegment As Custom.ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)

            Dim xtb As xtb.xtb = CType(sender, xtb.xtb)

            ' And binds tighter than OrElse, so each box is paired with its own ReadOnly check.
            If sender.Equals(xtbQty) AndAlso xtbQty.ReadOnly = False OrElse sender.Equals(xtbDiscQty) AndAlso xtbDiscQty.ReadOnly = False Then

                If e.KeyCode = Keys.Up Then

                    If gblPref.QtyType(eExchSegment) Then
                        xtb.Text = (Conv2Int(xtb.Text) + 1).ToString()
                    Else

                        ' A token of zero means no scrip is chosen, so the lot stays 1 and the
                        ' step becomes plain units.
                        Dim nToken As UInt32 = GetToken()

                        Dim nMarketLot As Int32 = 1

                        If nToken <> 0 Then
                            nMarketLot = g_objScripMaster.GetMarketLot(nToken)
                        End If

                        ' Rounds up to the next lot boundary. With lot 50, 120 gives (170 \ 50) *
                        ' 50 = 150, and an exact 100 gives 150.
                        xtb.Text = (((Conv2Int(xtb.Text) + nMarketLot) \ nMarketLot) * nMarketLot).ToString()

                    End If

                ElseIf e.KeyCode = Keys.Down Then
                    If gblPref.QtyType(eExchSegment) Then
                        xtb.Text = Math.Max(1, Conv2Int(xtb.Text) - 1).ToString()
                    Else

                        Dim nToken As UInt32 = GetToken()

                        Dim nMarketLot As Int32 = 1

                        If nToken <> 0 Then
                            nMarketLot = g_objScripMaster.GetMarketLot(nToken)
                        End If

                        ' Never goes below one lot. With lot 50, 120 gives Max(50, 70) = 70, and
                        ' the rounding below lifts that to 100.
                        Dim nQty As Int32 = Math.Max(nMarketLot, Conv2Int(xtb.Text) - nMarketLot)

                        If nQty Mod nMarketLot <> 0 Then
                            nQty = (nQty \ nMarketLot + 1) * nMarketLot
                        End If

                        xtb.Text = nQty.ToString()

                    End If
                End If

            ElseIf sender.Equals(xtbLimitPrice) AndAlso xtbLimitPrice.ReadOnly = False OrElse sender.Equals(xtbTriggerPrice) AndAlso xtbTriggerPrice.ReadOnly = False Then

                If e.KeyCode = Keys.Up Then
                    ' Price steps follow the scrip's tick size, rounded to 4 decimals, or 0.01
                    ' when no scrip is chosen.
                    Dim nToken As UInt32 = GetToken()
                    Dim nTickSize As Single = 0.01F

                    If nToken <> 0 Then nTickSize = Math.Round(g_objScripMaster.GetTickSize(nToken), 4)

                    Dim dRate As Single = Conv2Sng(xtb.Text)

                    ' The check is done on integers scaled by 10000. A price already on a tick
                    ' moves one full tick; an off-tick price snaps up to the next tick. With tick
                    ' 0.05, 10.00 becomes 10.05, and 10.02 becomes Ceiling(200.4) * 0.05 = 10.05.
                    If (CType(dRate * 10000, Int32) Mod CType(nTickSize * 10000, Int32)) = 0 Then
                        dRate += nTickSize
                    Else
                        dRate = CType(Math.Ceiling(dRate / nTickSize) * nTickSize, Single)
                    End If

                    xtb.Text = dRate.ToString(m_sRateFormat)
                ElseIf e.KeyCode = Keys.Down Then

                    Dim nToken As UInt32 = GetToken()
                    Dim nTickSize As Single = 0.01F

                    If nToken <> 0 Then nTickSize = Math.Round(g_objScripMaster.GetTickSize(nToken), 4)

                    Dim dRate As Single = Conv2Sng(xtb.Text)

                    ' This mirrors the Up case, except that an off-tick price snaps down. With
                    ' tick 0.05, 10.02 becomes Floor(200.4) * 0.05 = 10.00.
                    If (CType(dRate * 10000, Int32) Mod CType(nTickSize * 10000, Int32)) = 0 Then
                        dRate -= nTickSize
                    Else
                        dRate = CType(Math.Floor(dRate / nTickSize) * nTickSize, Single)
                    End If

                    xtb.Text = dRate.ToString(m_sRateFormat)

                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Any text change sets the flag, including a change made by code. The quantity validator saves
    ''' the flag and restores it around its own write.
    ''' </summary>
    Private Sub xtbDiscQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xtbDiscQty.TextChanged
        Try
            m_bDiscQtyChgdByUser = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One Validating handler serves both the quantity box and the disclosed-quantity box, told
    ''' apart by sender. Setting e.Cancel keeps focus in the box until the value is fixed.
    ''' </summary>
    Private Sub xtbQty_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Try

            Dim xtb As xtb.xtb = CType(sender, xtb.xtb)

            Dim nQty As Int32 = Conv2Int(xtbQty.Text)
            Dim nDiscQty As Int32 = Conv2Int(xtbDiscQty.Text)

            ' A disabled disclosed-quantity box counts as 0, and 0 always passes the lot check.
            If xtbDiscQty.Enabled = False Then nDiscQty = 0

            Dim sText As String = String.Empty

            If sender.Equals(xtbDiscQty) Then
                sText = "Disclosed "
            End If

            Dim eExchSegment As Custom.ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)

            Dim nToken As UInt32 = GetToken()
            Dim nMarketLot As Int32 = 1

            If nToken <> 0 Then
                nMarketLot = g_objScripMaster.GetMarketLot(nToken)
            End If

            ' Forcing the lot to at least 1 keeps the Mod below from dividing by zero.
            If nMarketLot = 0 Then
                nMarketLot = 1
            End If

            If gblPref.QtyType(eExchSegment) = False Then

                ' Lot multiples are only enforced when the segment is not in unit mode. With lot
                ' 50, a quantity of 120 leaves 20 and is rejected.
                If nQty Mod nMarketLot <> 0 Then
                    MsgBox(sText & "Quantity should be in multiple of regular lot size")
                    e.Cancel = True
                ElseIf nDiscQty Mod nMarketLot <> 0 Then
                    MsgBox(sText & "Disclosed Quantity should be in multiple of regular lot size")
                    e.Cancel = True
                End If

            End If

            ' The disclosed quantity is clamped only while the user has not typed it. With
            ' quantity 100 and disclosed 150, disclosed becomes 100. Writing the Text raises
            ' TextChanged, which would set the flag, so the flag is restored afterwards to keep
            ' later clamping working.
            If sender.Equals(xtbQty) AndAlso Not m_bDiscQtyChgdByUser Then
                If nDiscQty > nQty Then
                    Dim bTemp As Boolean = m_bDiscQtyChgdByUser
                    xtbDiscQty.Text = Math.Min(nQty, nDiscQty).ToString()
                    m_bDiscQtyChgdByUser = bTemp

                End If

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks that the limit or trigger price is a whole number of ticks and cancels validation
    ''' otherwise. Any sender other than the limit box is labelled as the trigger price.
    ''' </summary>
    Private Sub xtbPrice_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Try

            Dim xtb As xtb.xtb = CType(sender, xtb.xtb)

            Dim dRate As Single = Conv2Sng(xtb.Text)

            Dim sText As String = String.Empty

            If sender.Equals(xtbLimitPrice) Then
                sText = "Limit Price "
            Else
                sText = "Trigger Price "
            End If

            Dim eExchSegment As Custom.ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)
            Dim nToken As UInt32 = GetToken()
            Dim nTickSize As Single = 0.01F

            If nToken <> 0 Then nTickSize = g_objScripMaster.GetTickSize(nToken)

            If eExchSegment = Custom.ExchSegment.NSECurr OrElse eExchSegment = Custom.ExchSegment.BSECurr OrElse eExchSegment = Custom.ExchSegment.MCXCurr Then
                ' Currency prices are checked to 4 decimals. With tick 0.0025, 73.1250 gives
                ' 731250 Mod 25 = 0 and passes. A zero tick skips the check.
                If nTickSize <> 0 AndAlso CType(dRate * 10000, Int64) Mod CType(nTickSize * 10000, Int64) <> 0 Then
                    MsgBox(sText & "should be in multiple of tick size")
                    e.Cancel = True
                End If
            Else
                ' Other segments are checked to 2 decimals. With tick 0.05, 10.03 gives 1003 Mod 5
                ' = 3 and is rejected, while 10.05 gives 1005 Mod 5 = 0 and passes.
                If nTickSize <> 0 AndAlso CType(dRate * 100, Int64) Mod CType(nTickSize * 100, Int64) <> 0 Then
                    MsgBox(sText & "should be in multiple of tick size")
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Refills the toolbar combos from the scrip master. It may be called from any thread: a call
    ''' off the UI thread re-enters itself through Invoke, and only the UI-thread pass touches
    ''' controls.
    ''' </summary>
    Public Sub PopulateScripSelToolBar()

        Try

            If Me.InvokeRequired Then
                Me.Invoke(New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar))
            Else

                tscNMInstType.Items.Clear()
                tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType())

                ' The old segment index is kept so the same position is chosen again after the
                ' refill. Setting SelectedIndex raises tscSegment_SelectedIndexChanged, which
                ' updates visibility.
                Dim nPrevSegmentIndex As Int32 = tscSegment.SelectedIndex

                If tscSegment.Items.Count > 0 Then
                    tscSegment.Items.Clear()
                End If

                tscSegment.Items.AddRange(GetAllSegmentsAllowed())

                If nPrevSegmentIndex = -1 Then nPrevSegmentIndex = 0

                If tscSegment.Items.Count > 0 Then
                    tscSegment.SelectedIndex = nPrevSegmentIndex
                End If

                ' Cash scrip lists are reloaded only for cash segments enabled in market mode.
                If gblVar(Mode.Market, Custom.ExchSegment.NSECash) = True Then
                    tscNSEScrips.Items.Clear()
                    tscNSEScrips.Items.AddRange(g_objScripMaster.GetNSEScrips())
                End If

                If gblVar(Mode.Market, Custom.ExchSegment.BSECash) = True Then
                    tscBSEScrips.Items.Clear()
                    tscBSEScrips.Items.AddRange(g_objScripMaster.GetBSEScrips())
                End If

                ' Picks the first enabled derivative segment in this order; it stays None if none
                ' is enabled.
                Dim eSegment As Custom.ExchSegment = Custom.ExchSegment.None

                If gblVar(Mode.Market, Custom.ExchSegment.NSEFO) = True Then
                    eSegment = Custom.ExchSegment.NSEFO
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.NSECurr) = True Then
                    eSegment = Custom.ExchSegment.NSECurr
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.NCDEXComm) = True Then
                    eSegment = Custom.ExchSegment.NCDEXComm
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.NCDEXComm) = True Then
                    eSegment = Custom.ExchSegment.NCDEXComm
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.MCXComm) = True Then
                    eSegment = Custom.ExchSegment.MCXComm
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.MCXComm) = True Then
                    eSegment = Custom.ExchSegment.MCXComm
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.NSECurr) = True Then
                    eSegment = Custom.ExchSegment.NSECurr
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.BSECurr) = True Then
                    eSegment = Custom.ExchSegment.BSECurr
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.NSECurr) = True Then
                    eSegment = Custom.ExchSegment.NSECurr
                ElseIf gblVar(Mode.Market, Custom.ExchSegment.BSEFO) = True Then
                    eSegment = Custom.ExchSegment.BSEFO
                End If

                ' The listed segments load underlyings by instrument type through
                ' tscNMInstType_SelectedIndexChanged, so here they are skipped. Every other value,
                ' None included, loads underlyings for the segment.
                Select Case eSegment
                    Case Custom.ExchSegment.MCXComm, Custom.ExchSegment.NSECurr, Custom.ExchSegment.NCDEXComm, Custom.ExchSegment.BSEFO
                    Case Else

                        tscUnderlying.Items.Clear()

                        Dim sUnderlyings As String() = g_objScripMaster.GetUnderlyings(eSegment, False)

                        If Not sUnderlyings Is Nothing Then
                            tscUnderlying.Items.AddRange(sUnderlyings)
                            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
                        End If

                End Select

                ' The fixed instrument-type list is filled only when NSEFO is enabled. Choosing
                ' Futures raises the shared underlying and instrument-type handler.
                If gblVar(Mode.Market, Custom.ExchSegment.NSEFO) = True Then
                    tscInstType.Items.Clear()
                    tscInstType.Items.AddRange(New String() {"Futures", "Calls", "Puts"})
                    tscInstType.SelectedIndex = 0
                End If

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Key codes of 47 or more are swallowed, so typing cannot change the segment. Lower codes such
    ''' as Up (38) and Down (40) still move the selection.
    ''' </summary>
    Private Sub tscSegment_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscSegment.KeyDown

        Try
            If CInt(e.KeyCode) >= 47 Then
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets which combos are visible for the chosen segment, reloads the combos the segment needs,
    ''' and then runs EnableDisableControls and PopulateControls once visibility is settled.
    ''' </summary>
    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged

        Try

            Dim eSegment As Custom.ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)

            tscNSEScrips.Visible = eSegment = Custom.ExchSegment.NSECash
            tscBSEScrips.Visible = eSegment = Custom.ExchSegment.BSECash
            tscSeries.Visible = eSegment = Custom.ExchSegment.NSECash
            tscNMInstType.Visible = eSegment = Custom.ExchSegment.MCXComm _
                    OrElse eSegment = Custom.ExchSegment.NSECurr _
                    OrElse eSegment = Custom.ExchSegment.NCDEXComm _
                    OrElse eSegment = Custom.ExchSegment.BSEFO

            ' For segments picked by instrument type, the underlying list is emptied and, if a
            ' type is already chosen, rebuilt through that type's handler.
            If eSegment = Custom.ExchSegment.MCXComm _
                OrElse eSegment = Custom.ExchSegment.NSECurr _
                OrElse eSegment = Custom.ExchSegment.NCDEXComm _
                OrElse eSegment = Custom.ExchSegment.BSEFO Then

                tscUnderlying.Items.Clear()
                tscUnderlying.Text = ""

                If Not tscNMInstType.SelectedItem Is Nothing Then tscNMInstType_SelectedIndexChanged(sender, e)
            End If

            ' The And evaluates both sides, which does no harm here. When the type combo is
            ' visible with no choice, picking index 0 raises its handler, which fills the
            ' underlyings.
            If tscNMInstType.Visible And tscNMInstType.SelectedIndex = -1 Then tscNMInstType.SelectedIndex = 0

            tscUnderlying.Visible = (eSegment <> Custom.ExchSegment.NSECash AndAlso _
                                                 eSegment <> Custom.ExchSegment.BSECash)


            Dim bIsNSE_CM As Boolean = eSegment = Custom.ExchSegment.NSECash

            Dim bIsBSE_CM As Boolean = eSegment = Custom.ExchSegment.BSECash

            Dim bIsNotCM As Boolean = Not (bIsNSE_CM Or bIsBSE_CM)

            If bIsNotCM AndAlso _
                eSegment <> Custom.ExchSegment.MCXComm AndAlso _
                eSegment <> Custom.ExchSegment.NSECurr AndAlso _
                eSegment <> Custom.ExchSegment.NCDEXComm AndAlso _
                eSegment <> Custom.ExchSegment.BSEFO Then

                ' The underlying list is not reloaded when m_bFromCode is set, so code that has
                ' already set the selection keeps it.
                If m_bFromCode = False Then

                    tscUnderlying.Items.Clear()

                    Dim sUnderlyings As String() = g_objScripMaster.GetUnderlyings(eSegment, False)

                    tscUnderlying.Items.AddRange(sUnderlyings)

                    If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0

                End If

            End If

            tscInstType.Visible = (bIsNotCM AndAlso (eSegment = Custom.ExchSegment.NSEFO OrElse _
                               eSegment = Custom.ExchSegment.NSECurr OrElse _
                               eSegment = Custom.ExchSegment.NSECurr))

            tscExpiry.Visible = bIsNotCM

            ' For the segments not excluded here, expiry is hidden only when the shown instrument
            ' type value is "ST".
            If eSegment <> Custom.ExchSegment.NCDEXComm AndAlso eSegment <> Custom.ExchSegment.NSECash AndAlso _
                                eSegment <> Custom.ExchSegment.BSECash AndAlso eSegment <> Custom.ExchSegment.NSEFO Then

                If tscNMInstType.Available AndAlso Not tscNMInstType.SelectedItem Is Nothing Then
                    Dim sInstType As String = (CType(tscNMInstType.SelectedItem, clsValDescPair).Value).ToString

                    tscExpiry.Visible = sInstType <> "ST"
                End If

            End If

            Dim sInst As String = tscInstType.Text
            Dim sNMInst As String = tscNMInstType.Text

            ' Strike is shown for non-Futures types in tscInstType, or for CALLS or PUTS in
            ' tscNMInstType.
            tscStrikePrice.Visible = ((tscInstType.Visible = True) AndAlso _
                                     (sInst <> "Futures" AndAlso sInst <> String.Empty)) OrElse _
                                     ((tscNMInstType.Visible = True) AndAlso _
                                     (sNMInst = "CALLS" OrElse sNMInst = "PUTS") AndAlso (sNMInst <> String.Empty))

            EnableDisableControls()
            PopulateControls()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the underlyings for the segment and instrument type. Picking index 0 raises the
    ''' underlying handler, which loads expiries. Expiry is hidden for the "ST" type.
    ''' </summary>
    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNMInstType.SelectedIndexChanged

        Try

            ' The flag suppresses just one event: it is cleared here, so the next change runs
            ' normally.
            If m_bFromCode Then
                m_bFromCode = False
                Exit Sub
            End If

            Dim eSegment As Custom.ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)
            Dim sNMInst As String = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString.ToUpper

            tscUnderlying.Items.Clear()

            tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(eSegment, sNMInst))

            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0

            tscExpiry.Visible = sNMInst <> "ST"

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the series for the chosen NSE cash scrip and prefers "EQ". If no item matched that
    ''' text, the first series is chosen.
    ''' </summary>
    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNSEScrips.SelectedIndexChanged

        Try

            If m_bFromCode Then
                m_bFromCode = False
                Exit Sub
            End If

            If tscSeries.Items.Count > 0 Then tscSeries.Items.Clear()
            tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", tscNSEScrips.Text))
            tscSeries.Text = "EQ"
            If tscSeries.SelectedIndex = -1 Then tscSeries.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on an underlying change and on an instrument-type change, and loads expiries for the
    ''' pair. Strike is shown only for option-like types.
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged

        Try

            If m_bFromCode Then
                m_bFromCode = False
                Exit Sub
            End If

            Dim sUnderlying As String = tscUnderlying.Text.Trim

            If sUnderlying = "" Then Exit Sub

            Dim eSegment As Custom.ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)

            Dim sInstType As String = tscInstType.Text.Trim

            ' For segments picked by instrument type, the type comes from the value of
            ' tscNMInstType, not from tscInstType's text.
            If eSegment = Custom.ExchSegment.MCXComm OrElse eSegment = Custom.ExchSegment.NSECurr OrElse _
                eSegment = Custom.ExchSegment.NCDEXComm OrElse eSegment = Custom.ExchSegment.BSEFO Then _
                sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString

            ' For these segments an empty type falls back to "CurrFut"; any other segment with an
            ' empty type loads nothing.
            If sInstType = "" Then
                If eSegment = Custom.ExchSegment.MCXComm OrElse eSegment = Custom.ExchSegment.NCDEXComm OrElse _
                    eSegment = Custom.ExchSegment.NSECurr OrElse eSegment = Custom.ExchSegment.BSECurr Then
                    sInstType = "CurrFut"
                End If
            End If

            If sInstType <> "" Then

                Dim sExpDates As String() = g_objScripMaster.GetExpiries(eSegment, sUnderlying, sInstType, False)

                If tscExpiry.Items.Count > 0 Then
                    tscExpiry.Items.Clear()
                    tscExpiry.Text = ""
                End If

                If sExpDates.Length > 0 Then
                    tscExpiry.Items.AddRange(sExpDates)
                    If tscExpiry.Items.Count > 0 Then tscExpiry.SelectedIndex = 0
                End If

                sInstType = sInstType.ToUpper()
                If sInstType = "CALLS" OrElse sInstType = "PUTS" OrElse _
                    sInstType = "SPREAD" OrElse sInstType = "CA" OrElse sInstType = "PA" Then
                    ' Strikes are loaded directly here so they refresh even when the expiry
                    ' selection raises no change event, for example when no expiries came back.
                    tscExpiry_SelectedIndexChanged(tscInstType, New System.EventArgs())
                    tscStrikePrice.Visible = True
                    Return
                End If
                tscStrikePrice.Visible = False
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads strike prices for the chosen underlying, instrument type and expiry. Types without
    ''' strikes clear the strike combo.
    ''' </summary>
    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscExpiry.SelectedIndexChanged

        Try

            If m_bFromCode Then
                m_bFromCode = False
                Exit Sub
            End If

            Dim sExpDate As String = tscExpiry.Text.Trim
            Dim sInstType As String = String.Empty

            If tscInstType.Visible = True Then
                sInstType = tscInstType.Text.Trim.ToUpper
            End If

            ' If both type combos are visible, the value from tscNMInstType is used, since it is
            ' read last.
            If tscNMInstType.Visible = True Then
                sInstType = (CType(tscNMInstType.SelectedItem, clsValDescPair).Value).ToString.ToUpper
            End If

            If sInstType = "CALLS" OrElse sInstType = "PUTS" OrElse sInstType = "SPREAD" OrElse sInstType = "CA" OrElse sInstType = "PA" Then
                Dim sUnderlying As String = tscUnderlying.Text.Trim

                If sUnderlying <> "" Then

                    Dim eSegment As Custom.ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)

                    Dim sStrikePrices As String() = g_objScripMaster.GetStrikePrices(eSegment, sUnderlying, sInstType, sExpDate, False)

                    ' An empty result leaves the previous strikes in place. Otherwise the first
                    ' strike is chosen.
                    If sStrikePrices.Length > 0 Then
                        If tscStrikePrice.Items.Count > 0 Then tscStrikePrice.Items.Clear()
                        tscStrikePrice.Items.AddRange(sStrikePrices)
                        tscStrikePrice.SelectedIndex = 0
                    End If
                End If
            Else
                tscStrikePrice.Items.Clear()
                tscStrikePrice.Text = ""
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

End Class
