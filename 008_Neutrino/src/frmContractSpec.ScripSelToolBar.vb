' Runs the contract-selection toolbar of frmContractSpec. The segment combo box decides which of
' the scrip, series, underlying, instrument-type, expiry and strike boxes are shown, and each
' selection reloads the next box from g_objScripMaster. PopulateScripSelToolBar fills the lists
' when the form loads or when another thread calls it. The SelectedIndexChanged handlers then
' chain segment → instrument type → underlying → expiry → strike, often by setting SelectedIndex =
' 0 so that the next handler fires. Pressing Enter resolves the shown contract to a token and
' requests its data, and PopSSTB fills the boxes from an SSTBValues value. Every handler sends
' exceptions to ErrorLog, so a failed lookup leaves the boxes partly filled.
#Region "Imports"
Imports ClassLibrary
Imports GalneVex.Custom
#End Region

Partial Public Class frmContractSpec
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

#End Region

#Region "Methods"


    ''' <summary>
    ''' Rebuilds every list on the toolbar from g_objScripMaster and the gblVar segment checks. It
    ''' can be called from any thread.
    ''' </summary>
    Public Sub PopulateScripSelToolBar()
        Try
            If Me.InvokeRequired Then
                ' Invoke runs the same method synchronously on the form's UI thread and blocks
                ' until it returns, so the controls are only touched from that thread.
                Me.Invoke(New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar))
            Else
                ' 18-sep-2013 Begin

                Me.tscNMInstType.Items.Clear()
                ' Sets the instrument types offered by tscNMInstType, which
                ' tscSegment_SelectedIndexChanged shows only for NCDEXComm, NCME and MCXComm.
                Me.tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType)

                ' 18-sep-2013 End

                Dim iIndex As Integer = Me.tscSegment.SelectedIndex

                ' The selected index is saved before clearing so the user's segment survives a
                ' refresh. It is reapplied to the new list as a position, not a value, so the new
                ' list needs at least as many entries.
                If Me.tscSegment.Items.Count > 0 Then
                    Me.tscSegment.Items.Clear()
                End If

                Me.tscSegment.Items.AddRange(GetAllSegmentsAllowed)

                ' With no earlier selection, for example on first load, the first allowed segment
                ' is chosen.
                If iIndex = -1 Then iIndex = 0

                If Me.tscSegment.Items.Count > 0 Then
                    ' Setting the index on a list that was just cleared (index -1) raises
                    ' tscSegment_SelectedIndexChanged. That handler therefore runs here, before
                    ' the scrip and instrument-type lists below are filled.
                    Me.tscSegment.SelectedIndex = iIndex
                End If

                ' The NSE and BSE cash scrip lists are loaded only when gblVar passes for that
                ' cash segment. A disabled segment keeps whatever its combo already held.
                If gblVar(Mode.Market, ExchSegment.NSECash) Then

                    Me.tscNSEScrips.Items.Clear()
                    Me.tscNSEScrips.Items.AddRange(g_objScripMaster.GetNSEScrips)

                    ' NSE CASH is enabled
                End If
                If gblVar(Mode.Market, ExchSegment.BSECash) Then
                    ' BSE CASH is enabled

                    Me.tscBSEScrips.Items.Clear()
                    Me.tscBSEScrips.Items.AddRange(g_objScripMaster.GetBSEScrips)
                End If

                ' Walks the derivative segments in a fixed order and keeps only the first one
                ' gblVar passes. If both NSEFO and NSECurr pass, curSegment becomes NSEFO and the
                ' Select Case below loads nothing.
                Dim curSegment As ExchSegment = ExchSegment.None

                If gblVar(Mode.Market, ExchSegment.NSEFO) Then
                    curSegment = ExchSegment.NSEFO
                ElseIf gblVar(Mode.Market, ExchSegment.BSEFO) Then
                    curSegment = ExchSegment.BSEFO
                ElseIf gblVar(Mode.Market, ExchSegment.MCXComm) Then
                    curSegment = ExchSegment.MCXComm
                ElseIf gblVar(Mode.Market, ExchSegment.NCDEXComm) Then
                    curSegment = ExchSegment.NCDEXComm
                ElseIf gblVar(Mode.Market, ExchSegment.NSECurr) Then
                    curSegment = ExchSegment.NSECurr
                ElseIf gblVar(Mode.Market, ExchSegment.BSECurr) Then
                    curSegment = ExchSegment.BSECurr
                ElseIf gblVar(Mode.Market, ExchSegment.MCXCOMM) Then
                    curSegment = ExchSegment.MCXCOMM
                ElseIf gblVar(Mode.Market, ExchSegment.NSEComm) Then
                    curSegment = ExchSegment.NSEComm

                End If

                ' Underlyings are preloaded here for only four segments. NSEFO, BSEFO and
                ' NCDEXComm get theirs when the segment handler runs. VB names are
                ' case-insensitive, so MCXCOMM is the same member as MCXComm.
                Select Case curSegment

                    Case ExchSegment.NSEComm, ExchSegment.MCXCOMM, _
                         ExchSegment.BSECurr, ExchSegment.NSECurr

                        Dim Underlyings As String()

                        Me.tscUnderlying.Items.Clear()

                        Underlyings = g_objScripMaster.GetUnderlyings(curSegment, False)

                        ' GetUnderlyings can return Nothing. In that case the underlying box is
                        ' left empty instead of calling AddRange.
                        If Underlyings Is Nothing = False Then

                            Me.tscUnderlying.Items.AddRange(Underlyings)

                            If Me.tscUnderlying.Items.Count > 0 Then Me.tscUnderlying.SelectedIndex = 0

                        End If

                End Select

                ' 05-aug-2013 Begin
                If gblVar(Mode.Market, ExchSegment.NSEFO) Then

                    Me.tscInstType.Items.Clear()
                    ' These three fixed captions are compared literally elsewhere ("Futures" in
                    ' tscSegment_SelectedIndexChanged and PopSSTB). Upper-cased, they become
                    ' "CALLS" and "PUTS" in the expiry and strike logic.
                    Me.tscInstType.Items.AddRange(New Object() {"Futures", "Calls", "Puts"})
                    ' tscInstType.SelectedIndexChanged is handled by
                    ' tscUnderlying_SelectedIndexChanged, so selecting "Futures" here reloads
                    ' expiries for the current underlying.
                    Me.tscInstType.SelectedIndex = 0

                End If
                ' 05-aug-2013 End
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub tscSegment_KeyDown(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscSegment.KeyDown
        Try
            ' Keys with code 47 and above, which covers letters and digits, are suppressed, so
            ' typing cannot change the segment. Arrow keys (37–40), Tab and Enter still pass. For
            ' example, "A" (65) is blocked and Down (40) moves the selection.
            If CInt(e.KeyCode) >= 47 Then e.SuppressKeyPress = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reconfigures which boxes are visible for the chosen segment and reloads the underlyings. A
    ''' missing or non-clsValDescPair selection throws at the cast and is only logged.
    ''' </summary>
    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, _
       ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged
        Try

            ' 18-sep-2013 Begin

            Dim lcCurSegment As ExchSegment = CType(CType(Me.tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

            ' The cash segments show their own scrip box, and only NSE cash also shows a series
            ' box.
            Me.tscNSEScrips.Visible = lcCurSegment = ExchSegment.NSECash
            Me.tscBSEScrips.Visible = lcCurSegment = ExchSegment.BSECash

            Me.tscSeries.Visible = lcCurSegment = ExchSegment.NSECash

            Me.tscNMInstType.Visible = lcCurSegment = ExchSegment.NCDEXComm OrElse lcCurSegment = ExchSegment.NCME OrElse _
                                       lcCurSegment = ExchSegment.MCXComm OrElse lcCurSegment = ExchSegment.MCXCOMM

            ' For the commodity segments the old underlyings are dropped, because their list
            ' depends on the instrument type. If a type is already chosen, the type handler
            ' reloads the list filtered by it.
            If lcCurSegment = ExchSegment.NCDEXComm OrElse lcCurSegment = ExchSegment.NCME OrElse _
               lcCurSegment = ExchSegment.MCXComm OrElse lcCurSegment = ExchSegment.MCXCOMM Then

                Me.tscUnderlying.Items.Clear()
                Me.tscUnderlying.Text = ""

                If Me.tscNMInstType.SelectedItem IsNot Nothing Then
                    tscNMInstType_SelectedIndexChanged(sender, e)
                End If

            End If

            ' On the first visit no type is selected, so index 0 is set. That raises
            ' tscNMInstType_SelectedIndexChanged, which loads the filtered underlyings.
            If Me.tscNMInstType.Visible And Me.tscNMInstType.SelectedIndex = -1 Then Me.tscNMInstType.SelectedIndex = 0

            Me.tscUnderlying.Visible = lcCurSegment <> ExchSegment.NSECash AndAlso lcCurSegment <> ExchSegment.BSECash

            Dim InCash As Boolean = lcCurSegment = ExchSegment.NSECash
            Dim InBSECash As Boolean = lcCurSegment = ExchSegment.BSECash
            ' Any segment that is not one of the two cash segments counts as a derivative segment
            ' and gets underlying and expiry boxes.
            Dim InFuture As Boolean = Not (InCash Or InBSECash)

            ' Derivative segments outside the commodity group load every underlying for the
            ' segment, with no instrument-type filter.
            If InFuture AndAlso Not (lcCurSegment = ExchSegment.NCDEXComm OrElse lcCurSegment = ExchSegment.NCME OrElse _
                                      lcCurSegment = ExchSegment.MCXComm OrElse lcCurSegment = ExchSegment.MCXCOMM) Then

                Me.tscUnderlying.Items.Clear()

                Dim Underlyings As String() = g_objScripMaster.GetUnderlyings(lcCurSegment, False)

                Me.tscUnderlying.Items.AddRange(Underlyings)

                ' Selecting the first underlying raises tscUnderlying_SelectedIndexChanged, which
                ' fills the expiries.
                If Me.tscUnderlying.Items.Count > 0 Then Me.tscUnderlying.SelectedIndex = 0

            End If

            ' The fixed Futures/Calls/Puts list is used only for NSEFO, BSEFO and BSECurr. The
            ' other derivative segments rely on the underlying alone or on tscNMInstType.
            Me.tscInstType.Visible = InFuture AndAlso (lcCurSegment = ExchSegment.NSEFO OrElse lcCurSegment = ExchSegment.BSEFO OrElse _
                                                       lcCurSegment = ExchSegment.BSECurr)

            Me.tscExpiry.Visible = InFuture

            ' 18-sep-2013 End

            If lcCurSegment = ExchSegment.NCDEXComm OrElse Not (lcCurSegment = ExchSegment.MCXComm OrElse lcCurSegment = ExchSegment.NSECash OrElse _
               lcCurSegment = ExchSegment.BSECash OrElse lcCurSegment = ExchSegment.NSEFO) Then

                If Me.tscNMInstType.Available AndAlso Me.tscNMInstType.SelectedItem IsNot Nothing Then
                    Dim strInstType As String = CType(Me.tscNMInstType.SelectedItem, clsValDescPair).Value.ToString

                    Me.tscExpiry.Visible = strInstType <> "ST"
                End If
            End If

            Dim lcBSEInstType As String = Me.tscInstType.Text
            Dim lcMCXInstType As String = Me.tscNMInstType.Text

            ' The strike box appears only for option-like choices. Either the fixed list is
            ' visible and holds something other than "Futures" or empty, or tscNMInstType is
            ' visible and its text is exactly "CALLS" or "PUTS". That second comparison is
            ' case-sensitive.
            Me.tscStrikePrice.Visible = (Me.tscInstType.Visible AndAlso lcBSEInstType <> "Futures" AndAlso lcBSEInstType <> String.Empty) OrElse _
                                        (Me.tscNMInstType.Visible AndAlso lcMCXInstType <> String.Empty AndAlso _
                                        (lcMCXInstType = "CALLS" OrElse lcMCXInstType = "PUTS"))


            ' Focus goes back to the segment box so the user can keep changing segments with the
            ' arrow keys.
            Me.tscSegment.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ' 18-sep-2013 Begin
    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, _
           ByVal e As System.EventArgs) Handles tscNMInstType.SelectedIndexChanged
        Try

            ' Reloads the underlyings for the current segment, filtered by the upper-cased Value
            ' of the chosen commodity instrument type.
            Dim lcCurSeg As ExchSegment = CType(CType(Me.tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

            Dim lcNMInstType As String = CType(Me.tscNMInstType.SelectedItem, clsValDescPair).Value.ToString.ToUpper

            Me.tscUnderlying.Items.Clear()

            Me.tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(lcCurSeg, lcNMInstType))

            ' Selecting the first underlying cascades into loading expiries.
            If Me.tscUnderlying.Items.Count > 0 Then Me.tscUnderlying.SelectedIndex = 0

            ' 22-may-2014 
            Me.tscExpiry.Visible = Not (lcNMInstType = "ST")


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ' 18-sep-2013 End
    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, _
       ByVal e As System.EventArgs) Handles tscNSEScrips.SelectedIndexChanged
        ' Rebuilds the series list for the chosen NSE scrip, using exchange code "N" with the
        ' scrip text.
        Try
            If Me.tscSeries.Items.Count > 0 Then
                Me.tscSeries.Items.Clear()
            End If

            Me.tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", Me.tscNSEScrips.Text))

            ' Assigning Text selects "EQ" when it is in the list. Otherwise the index stays -1 and
            ' the first series is chosen, so a scrip whose only series is "BE" ends up on "BE".
            Me.tscSeries.Text = "EQ"

            If Me.tscSeries.SelectedIndex = -1 Then
                Me.tscSeries.SelectedIndex = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles changes to both the underlying and the fixed instrument type. It works out an
    ''' instrument-type key, loads expiries, and decides whether strikes apply.
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, _
          ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged
        Try


            ' Without an underlying no expiry lookup is made, and the expiry and strike boxes are
            ' left unchanged.
            Dim symVal As String = Me.tscUnderlying.Text.Trim

            If symVal <> "" Then

                Dim lcCurSegment As ExchSegment = CType(CType(Me.tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)
                Dim lcInstType As String = Me.tscInstType.Text.Trim


                ' Commodity segments take the type from tscNMInstType's Value instead of the fixed
                ' list's caption.
                If lcCurSegment = ExchSegment.NCDEXComm OrElse lcCurSegment = ExchSegment.NCME OrElse lcCurSegment = ExchSegment.MCXComm OrElse lcCurSegment = ExchSegment.MCXCOMM Then

                    lcInstType = CType(Me.tscNMInstType.SelectedItem, clsValDescPair).Value.ToString()

                End If


                ' Segments with no instrument-type box at all (OTCEI, NSECurr, BSECurr, NSEComm)
                ' use the key "CurrFut" for the expiry lookup. BSECurr only gets it when its fixed
                ' list is empty.
                If lcInstType = "" Then
                    If lcCurSegment = ExchSegment.OTCEI OrElse lcCurSegment = ExchSegment.NSECurr OrElse _
                       lcCurSegment = ExchSegment.BSECurr OrElse lcCurSegment = ExchSegment.NSEComm Then
                        lcInstType = "CurrFut"
                    End If

                End If

                ' If no key could be formed, for example for ICEXComm, the expiry list is left as
                ' it was.
                If lcInstType <> "" Then

                    Dim arrExpiry() As String

                    arrExpiry = g_objScripMaster.GetExpiries(lcCurSegment, symVal, lcInstType, False)

                    ' The expiry box is cleared only when it had items. The new list is added only
                    ' when the lookup returns entries, so an empty result leaves the box blank.
                    If Me.tscExpiry.Items.Count > 0 Then
                        Me.tscExpiry.Items.Clear()
                        Me.tscExpiry.Text = ""
                    End If

                    If arrExpiry.Length > 0 Then

                        Me.tscExpiry.Items.AddRange(arrExpiry)

                        ' Selecting the first expiry raises tscExpiry_SelectedIndexChanged, which
                        ' loads strikes for option-like types.
                        If Me.tscExpiry.Items.Count > 0 Then Me.tscExpiry.SelectedIndex = 0

                    End If

                    ' Upper-casing lets the caption "Calls" from the fixed list match "CALLS"
                    ' below.
                    lcInstType = lcInstType.ToUpper

                    If lcInstType = "CALLS" OrElse lcInstType = "PUTS" OrElse _
                       lcInstType = "SPREAD" OrElse lcInstType = "CA" OrElse lcInstType = "PA" Then

                        ' The strike list is rebuilt directly from the current expiry before the
                        ' strike box is shown. The handler does not use the sender passed here.
                        tscExpiry_SelectedIndexChanged(Me.tscInstType, New EventArgs)
                        Me.tscStrikePrice.Visible = True

                    Else
                        Me.tscStrikePrice.Visible = False
                    End If

                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads strike prices for the current segment, underlying, instrument type and expiry. For
    ''' other types it clears the strike box.
    ''' </summary>
    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, _
          ByVal e As System.EventArgs) Handles tscExpiry.SelectedIndexChanged
        Try

            Dim strExpiry As String = Me.tscExpiry.Text.Trim
            Dim strInstType As String = String.Empty

            If Me.tscInstType.Visible Then
                strInstType = Me.tscInstType.Text.Trim.ToUpper
            End If

            ' When both type boxes are visible, tscNMInstType is read last, so its Value wins over
            ' the fixed list.
            If Me.tscNMInstType.Visible Then
                strInstType = CType(Me.tscNMInstType.SelectedItem, clsValDescPair).Value.ToString.ToUpper
            End If

            If strInstType = "CALLS" OrElse strInstType = "PUTS" OrElse _
               strInstType = "SPREAD" OrElse strInstType = "CA" OrElse strInstType = "PA" Then

                Dim symVal As String = Me.tscUnderlying.Text.Trim
                Dim curSegment As ExchSegment

                If symVal <> "" Then

                    curSegment = CType(CType(Me.tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

                    Dim arrStrike() As String

                    arrStrike = g_objScripMaster.GetStrikePrices(curSegment, symVal, strInstType, strExpiry, False)

                    ' An empty strike lookup leaves the previous strikes in place instead of
                    ' clearing them.
                    If arrStrike.Length > 0 Then

                        If Me.tscStrikePrice.Items.Count > 0 Then
                            Me.tscStrikePrice.Items.Clear()
                        End If
                        Me.tscStrikePrice.Items.AddRange(arrStrike)
                        Me.tscStrikePrice.SelectedIndex = 0
                    End If

                End If
            Else

                ' Non-option types such as "FUTURES", or no type at all, empty the strike box.
                Me.tscStrikePrice.Items.Clear()
                Me.tscStrikePrice.Text = ""

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads expiries for the ICEX underlying box. When the lookup returns no entries, the old
    ''' expiries are kept.
    ''' </summary>
    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, _
       ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Try
            Dim symVal As String = Me.tscICEXUnderlying.Text.Trim

            If symVal <> "" Then
                Dim arrTemp As String()

                arrTemp = g_objScripMaster.GetICEXExpiries(symVal, False)

                If arrTemp.Length > 0 Then

                    If Me.tscExpiry.Items.Count > 0 Then Me.tscExpiry.Items.Clear()

                    Me.tscExpiry.Items.AddRange(arrTemp)

                    Me.tscExpiry.SelectedIndex = 0

                End If

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Enter in any selection box resolves the visible selection to a token. The branch is chosen
    ''' by which box raised the key. Other keys, including Escape, do nothing.
    ''' </summary>
    Private Sub tsc_KeyDown(ByVal sender As Object, _
         ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscICEXUnderlying.KeyDown, tscStrikePrice.KeyDown, _
         tscSeries.KeyDown, tscBSEScrips.KeyDown, tscNSEScrips.KeyDown, tscNMInstType.KeyDown, _
         tscUnderlying.KeyDown, tscExpiry.KeyDown, tscInstType.KeyDown

        Try
            If e.KeyCode = Keys.Enter Then

                Dim nToken As UInteger
                Dim curSegment As ExchSegment = CType(CType(Me.tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

                If sender.Equals(Me.tscBSEScrips) Then


                    ' A numeric BSE entry is taken as the token itself, so typing "500010" gives
                    ' token 500010. Any other text is looked up by symbol under exchange code "B".
                    ' A numeric value that does not fit a UInteger throws and is logged.
                    If IsNumeric(Me.tscBSEScrips.Text) Then
                        nToken = CUInt(Me.tscBSEScrips.Text)
                    Else
                        nToken = g_objScripMaster.GetToken("B", Me.tscBSEScrips.Text, "")
                    End If


                ElseIf sender.Equals(Me.tscNSEScrips) OrElse sender.Equals(Me.tscSeries) Then

                    ' NSE cash needs both the symbol and the series to find the token.
                    nToken = g_objScripMaster.GetToken("N", Me.tscNSEScrips.Text, Me.tscSeries.Text)


                ElseIf Me.tscUnderlying.Visible AndAlso (sender.Equals(Me.tscNMInstType) OrElse _
                     sender.Equals(Me.tscUnderlying) OrElse sender.Equals(Me.tscInstType) OrElse _
                     sender.Equals(Me.tscExpiry) OrElse sender.Equals(Me.tscStrikePrice)) Then

                    ' NSEComm is resolved from underlying and expiry only. The commodity segments
                    ' use the tscNMInstType text, and the remaining derivative segments use the
                    ' fixed instrument type together with expiry and strike.
                    If curSegment = ExchSegment.NSEComm Then
                        nToken = g_objScripMaster.GetToken(curSegment, Me.tscUnderlying.Text, Me.tscExpiry.Text)
                    ElseIf curSegment = ExchSegment.NCDEXComm OrElse curSegment = ExchSegment.NCME OrElse curSegment = ExchSegment.MCXComm Then

                        nToken = g_objScripMaster.GetToken(curSegment, Me.tscUnderlying.Text, Me.tscNMInstType.Text, Me.tscExpiry.Text, Me.tscStrikePrice.Text)

                    Else
                        nToken = g_objScripMaster.GetToken(curSegment, Me.tscUnderlying.Text, Me.tscInstType.Text, Me.tscExpiry.Text, Me.tscStrikePrice.Text)
                    End If

                ElseIf Me.tscICEXUnderlying.Visible AndAlso (sender.Equals(Me.tscICEXUnderlying) OrElse _
                       sender.Equals(Me.tscExpiry)) Then

                    ' ICEX contracts are always looked up under ExchSegment.ICEXComm, whatever the
                    ' segment box shows.
                    nToken = g_objScripMaster.GetToken(ExchSegment.ICEXComm, Me.tscICEXUnderlying.Text, Me.tscExpiry.Text)

                End If

                Dim blnFocusTB As Boolean = True

                ' nToken stays 0 when no branch matched or the lookup failed. Nothing is requested
                ' then, and nothing is requested when the token equals the one already held in
                ' m_iToken.
                If nToken <> 0 AndAlso nToken <> m_iToken Then

                    ' Exchange, ExchType and Token are set from the segment before the two
                    ' requests are sent with the new token.
                    Exchange = GetExch(curSegment)
                    ExchType = GetExchType(curSegment)
                    Token = nToken

                    RequestContractDesc(nToken)
                    RequestBCastData(nToken)

                End If

            ElseIf e.KeyCode = Keys.Escape Then
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Both btnClose and Button1 close the form.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles btnClose.Click, Button1.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub


    Private Sub frmContractSpec_Load(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The toolbar renderer is created from gBrokerRights.ColorScheme before the lists are
            ' filled. Focus then moves to btnClose, so the segment box does not start with focus.
            Me.tlsAddScrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            Me.PopulateScripSelToolBar()
            Me.btnClose.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Private Sub frmContractSpec_KeyPress(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            ' The characters "-", "_", "+" and "=" are marked as handled in the form's KeyPress,
            ' so no control that depends on this handler acts on them.
            If e.KeyChar = "-" OrElse e.KeyChar = "_" OrElse
                e.KeyChar = "+" OrElse e.KeyChar = "=" Then
                e.Handled = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Fills the toolbar from an SSTBValues value. Like PopulateScripSelToolBar, it marshals itself
    ''' onto the UI thread first.
    ''' </summary>
    Public Sub PopSSTB(ByVal stSSTBVal As SSTBValues)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopSSTB(AddressOf PopSSTB), stSSTBVal)

            Else
                Dim curSegment As ExchSegment

                ' Assigning Text selects the matching segment item, which runs
                ' tscSegment_SelectedIndexChanged and rebuilds the lists before the fields below
                ' are set. If the text matches no item, SelectedItem is Nothing and the cast on
                ' the next line throws into ErrorLog.
                Me.tscSegment.Text = stSSTBVal.Segment

                curSegment = CType(CType(Me.tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

                If curSegment = ExchSegment.BSECash Then
                    Me.tscBSEScrips.Text = stSSTBVal.Symbol

                ElseIf curSegment = ExchSegment.NSECash Then
                    Me.tscNSEScrips.Text = stSSTBVal.Symbol
                    Me.tscSeries.Text = stSSTBVal.Series

                Else
                    ' Derivative fields are set as text, so each one only selects an item when it
                    ' matches an entry already loaded by the cascade.
                    Me.tscUnderlying.Text = stSSTBVal.Symbol
                    Me.tscInstType.Text = stSSTBVal.InstType

                    Me.tscExpiry.Text = stSSTBVal.Expiry

                    ' A strike is applied only for non-futures. The check compares against the
                    ' exact caption "Futures".
                    If Me.tscInstType.Text <> "Futures" Then
                        Me.tscStrikePrice.Text = stSSTBVal.StrikePrice
                    End If

                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

End Class
