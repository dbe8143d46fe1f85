' A Windows Forms screen for viewing and editing per-instrument limits. The user picks a segment
' and then narrows down through scrip, series, underlying, instrument type, expiry and strike
' combo boxes, and each change refills the next list from g_objScripMaster. Pressing Enter in any
' of those boxes resolves a token, stores it in m_iToken and sends ReqScripLevelLimit. DisplayData
' later fills the fields only if the reply's token still matches m_iToken. Save builds a
' ScripLevelLimit from the fields and that same token and sends it with ReqUpdScripLevelLimit.
' PopulateScripSelToolBar and DisplayData re-invoke themselves on the form's thread, so other
' threads may call them.
Imports ClassLibrary.mdlCommon
Imports Neutrino.mdlCommon1
Imports GalneVex.mdlAdmin
Imports GalneVex.Custom

Public Class frmScripLevel

    ''' <summary>
    ''' These delegates let PopulateScripSelToolBar and DisplayData re-enter themselves through
    ''' Invoke when called off the UI thread.
    ''' </summary>
    Private Delegate Sub dgPopScripSelToolBar()
    Private Delegate Sub dgDisplayData(ByVal stResp As ScripLevelLimit)

    ''' <summary>
    ''' Holds the token resolved by the last Enter lookup. Save sends it, and DisplayData accepts
    ''' only responses carrying it. It stays zero until the first lookup.
    ''' </summary>
    Private m_iToken As UInt32
    ''' <summary>
    ''' Holds the last circuit filter value. DisplayData stores the response's fractional CirLimit
    ''' here, while the Validated handler stores the number as typed in the box.
    ''' </summary>
    Private m_sngCirFilt As Single
    ''' <summary>
    ''' ProcessCmdKey sets this to True whenever Tab passes through. Nothing in this class resets it
    ''' to False.
    ''' </summary>
    Private m_bTabKey As Boolean = False

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            ' The token comes from the last Enter lookup rather than the selector boxes, so
            ' editing the selectors without pressing Enter saves against the earlier instrument.
            Dim stSLL As New ScripLevelLimit
            stSLL.Token = m_iToken
            stSLL.QtyLimit = Conv2Int(xtbQtyLimit.Text)
            ' The box shows the circuit filter as a percentage and the record holds a fraction:
            ' typing 12.5 sends 0.125. DisplayData multiplies by 100 to show it again.
            stSLL.CirLimit = Conv2Sng(xtbCirFilt.Text) / 100
            stSLL.UpperCir = Conv2Sng(xtbUpCir.Text)
            stSLL.LowerCir = Conv2Sng(xtbLwCir.Text)
            stSLL.ValLimit = Conv2Sng(xtbValLimit.Text)
            ' Only a fully checked box counts as True. An indeterminate state is sent as False.
            stSLL.Allwd2Trd = chkAllwd2Trd.CheckState = CheckState.Checked
            stSLL.Allwd4NRI = chkAllwd4NRI.CheckState = CheckState.Checked
            stSLL.Allwd4FII = chkAllwd4FII.CheckState = CheckState.Checked

            ' Any conversion or request exception is logged, and the form keeps its current
            ' values.
            ReqUpdScripLevelLimit(stSLL)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmScripLevel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The selector lists are filled once when the form loads and are not reloaded
            ' afterwards by this form.
            PopulateScripSelToolBar()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmScripLevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            ' Marking these four characters handled stops them from reaching the focused control.
            If CStr(e.KeyChar) = "-" OrElse CStr(e.KeyChar) = "_" OrElse CStr(e.KeyChar) = "+" OrElse CStr(e.KeyChar) = "=" Then
                e.Handled = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Tab is recorded before the base class processes it. Returning the base result keeps
        ' normal focus navigation working.
        If keyData = Keys.Tab Then
            m_bTabKey = True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub xtbCirFilt_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles xtbCirFilt.Validated
        Try

            Dim sngOldVal As Single = m_sngCirFilt
            ' The value is stored on the typed, percentage scale, unlike the fraction stored by
            ' DisplayData.
            m_sngCirFilt = Conv2Sng(xtbCirFilt.Text)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds every selector list from the scrip master and the allowed-segment flags. Invoke
    ''' runs it synchronously on the UI thread when it is called from elsewhere.
    ''' </summary>
    Public Sub PopulateScripSelToolBar()
        Try

            If Me.InvokeRequired Then
                Dim d As New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar)
                Me.Invoke(d)
            Else
                'Clear ALL the items first
                tscNMInstType.Items.Clear()
                'Load the Toolbar items
                tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType)

                ' The previously selected segment index is kept across the reload. If nothing was
                ' selected, or the new list is shorter, it falls back to 0: for example, index 3
                ' with a new two-item list becomes 0.
                Dim iLastSelectedSegment As Integer = tscSegment.SelectedIndex
                If tscSegment.Items.Count > 0 Then
                    tscSegment.Items.Clear()
                End If
                tscSegment.Items.AddRange(GetAllSegmentsAllowed)
                If iLastSelectedSegment = -1 OrElse iLastSelectedSegment >= tscSegment.Items.Count Then
                    iLastSelectedSegment = 0
                End If
                If tscSegment.Items.Count > 0 Then
                    tscSegment.SelectedIndex = iLastSelectedSegment
                End If

                ' gblVar(0, segment) gates each cash scrip list, so a list for a segment that is
                ' not allowed keeps whatever it already held.
                If gblVar(0, ExchSegment.NSECash) = True Then
                    tscNSEScrips.Items.Clear()
                    tscNSEScrips.Items.AddRange(g_objScripMaster.GetNSEScrips)
                End If
                If gblVar(0, ExchSegment.BSECash) = True Then
                    tscBSEScrips.Items.Clear()
                    tscBSEScrips.Items.AddRange(g_objScripMaster.GetBSEScrips)
                End If

                ' The first allowed segment in this ElseIf order decides which underlyings preload
                ' into tscUnderlying. The value stays -1 if none of the listed segments is
                ' allowed.
                Dim eAllSegsAllowed As ExchSegment = -1
                If gblVar(0, ExchSegment.NseFO) = True Then
                    eAllSegsAllowed = ExchSegment.NseFO
                ElseIf gblVar(0, ExchSegment.BseFo) = True Then
                    eAllSegsAllowed = ExchSegment.BseFo
                ElseIf gblVar(0, ExchSegment.MCXSXCASH) = True Then
                    eAllSegsAllowed = ExchSegment.MCXSXCASH
                ElseIf gblVar(0, ExchSegment.NSECurr) = True Then
                    eAllSegsAllowed = ExchSegment.NSECurr
                ElseIf gblVar(0, ExchSegment.NSECurr) = True Then
                    eAllSegsAllowed = ExchSegment.NSECurr
                ElseIf gblVar(0, ExchSegment.ICEXComm) = True Then
                    eAllSegsAllowed = ExchSegment.ICEXComm
                ElseIf gblVar(0, ExchSegment.MCXSXFNO) = True Then
                    eAllSegsAllowed = ExchSegment.MCXSXFNO
                ElseIf gblVar(0, ExchSegment.MCXComm) = True Then
                    eAllSegsAllowed = ExchSegment.MCXComm
                ElseIf gblVar(0, ExchSegment.CDSL) = True Then
                    eAllSegsAllowed = ExchSegment.CDSL
                ElseIf gblVar(0, ExchSegment.NCDEXComm) = True Then
                    eAllSegsAllowed = ExchSegment.NCDEXComm
                End If

                ' Segments chosen through tscNMInstType get no underlying list here. Their
                ' underlyings load from tscNMInstType_SelectedIndexChanged once a type is
                ' selected.
                Select Case eAllSegsAllowed
                    Case ExchSegment.NSECurr, ExchSegment.CDSL, ExchSegment.MCXSXCASH, ExchSegment.NCDEXComm
                    Case Else
                        Dim strMarketSegs() As String
                        tscUnderlying.Items.Clear()
                        strMarketSegs = g_objScripMaster.GetUnderlyings(eAllSegsAllowed, False)
                        If Not strMarketSegs Is Nothing Then
                            tscUnderlying.Items.AddRange(strMarketSegs)
                            If tscUnderlying.Items.Count > 0 Then
                                tscUnderlying.SelectedIndex = 0
                            End If
                        End If
                End Select

                ' The exact texts Futures, Calls and Puts are compared later (Futures directly,
                ' the others upper-cased), so renaming them changes which lookups run.
                If gblVar(0, ExchSegment.NseFO) = True Then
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
    ''' Shows only the selectors that apply to the chosen segment and reloads the dependent lists.
    ''' The double cast assumes the selected item is a clsValDescPair; if nothing is selected, the
    ''' exception is logged.
    ''' </summary>
    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged
        Try

            'Show the Scrip selection list dynamically that user has selected
            Dim eSeg As ExchSegment = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Integer)
            tscNSEScrips.Visible = (eSeg = ExchSegment.NSECash)
            tscBSEScrips.Visible = (eSeg = ExchSegment.BSECash)
            tscSeries.Visible = (eSeg = ExchSegment.NSECash)
            tscNMInstType.Visible = (eSeg = ExchSegment.NSECurr OrElse eSeg = ExchSegment.CDSL OrElse eSeg = ExchSegment.MCXSXCASH OrElse eSeg = ExchSegment.NCDEXComm)
            ' For these segments, the underlying list depends on the instrument type, so it is
            ' cleared and rebuilt by calling the type handler directly.
            If eSeg = ExchSegment.NSECurr OrElse eSeg = ExchSegment.CDSL OrElse eSeg = ExchSegment.MCXSXCASH OrElse eSeg = ExchSegment.NCDEXComm Then
                tscUnderlying.Items.Clear()
                tscUnderlying.Text = ""
                If Not tscNMInstType.SelectedItem Is Nothing Then
                    tscNMInstType_SelectedIndexChanged(sender, e)
                End If
            End If
            ' Selecting index 0 raises tscNMInstType's own SelectedIndexChanged, which fills the
            ' underlyings for the first type.
            If tscNMInstType.Visible And tscNMInstType.SelectedIndex = -1 Then
                tscNMInstType.SelectedIndex = 0
            End If

            'Underlying
            tscUnderlying.Visible = (eSeg <> ExchSegment.NSECash AndAlso eSeg <> ExchSegment.BSECash)
            ' bFO is True for every segment other than NSE cash and BSE cash, including the
            ' segments that use tscNMInstType.
            Dim bNseCM_BseCM As Boolean = (eSeg = ExchSegment.NSECash)
            Dim bBseCM As Boolean = (eSeg = ExchSegment.BSECash)
            Dim bFO As Boolean = Not (bNseCM_BseCM Or bBseCM)
            ' Setting SelectedIndex to 0 raises tscUnderlying_SelectedIndexChanged, which in turn
            ' loads the expiries for the first underlying.
            If bFO AndAlso eSeg <> ExchSegment.NSECurr AndAlso eSeg <> ExchSegment.CDSL AndAlso eSeg <> ExchSegment.MCXSXCASH AndAlso eSeg <> ExchSegment.NCDEXComm Then
                tscUnderlying.Items.Clear()
                Dim objUL() As String = g_objScripMaster.GetUnderlyings(eSeg, False)
                tscUnderlying.Items.AddRange(objUL)
                If tscUnderlying.Items.Count > 0 Then
                    tscUnderlying.SelectedIndex = 0
                End If
            End If

            'Instrument Type
            tscInstType.Visible = (bFO AndAlso (eSeg = ExchSegment.NseFO OrElse eSeg = ExchSegment.BseFo OrElse eSeg = ExchSegment.MCXSXFNO))

            'Expiry
            tscExpiry.Visible = bFO

            ' For the remaining segments, an instrument-type value of ST hides the expiry box even
            ' though bFO made it visible.
            Select Case eSeg
                Case ExchSegment.MCXSXCASH, ExchSegment.NSECash, ExchSegment.BSECash, ExchSegment.NseFO
                Case Else
                    If tscNMInstType.Available AndAlso Not tscNMInstType.SelectedItem Is Nothing Then
                        Dim sSegType As String = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
                        tscExpiry.Visible = Not (sSegType = "ST")
                    End If
            End Select

            'Only for FO do we need to consider Calls/Puts
            Dim sInstType As String = tscInstType.Text
            Dim sNMInst As String = tscNMInstType.Text
            ' The strike box shows for a visible FO type other than Futures, or for a visible
            ' non-FO type whose display text is exactly CALLS or PUTS.
            tscStrikePrice.Visible = ((tscInstType.Visible AndAlso sInstType <> "Futures" AndAlso sInstType <> String.Empty) OrElse (tscNMInstType.Visible AndAlso sNMInst <> String.Empty AndAlso (sNMInst = "CALLS" OrElse sNMInst = "PUTS")))
            tscSegment.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNMInstType.SelectedIndexChanged
        Try
            ' The pair's upper-cased Value, not its display text, selects the underlyings, and the
            ' value ST hides expiry.
            Dim eSeg As ExchSegment = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Integer)
            Dim sSegType As String = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper
            tscUnderlying.Items.Clear()
            tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(eSeg, sSegType))
            If tscUnderlying.Items.Count > 0 Then
                tscUnderlying.SelectedIndex = 0
            End If
            tscExpiry.Visible = Not (sSegType = "ST")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNSEScrips.SelectedIndexChanged
        Try
            ' The series list is refilled for the chosen NSE scrip, and EQ is preselected by text.
            ' If no series matches, the index stays -1 and the first entry is taken; an empty list
            ' makes that assignment throw, and the exception is logged.
            If tscSeries.Items.Count > 0 Then tscSeries.Items.Clear()
            tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", tscNSEScrips.Text))
            tscSeries.Text = "EQ"
            If tscSeries.SelectedIndex = -1 Then
                tscSeries.SelectedIndex = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler serves both underlying and FO instrument-type changes, because the expiries
    ''' depend on both. Nothing happens while the underlying is blank.
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged
        Try
            Dim sUnderlying As String = tscUnderlying.Text.Trim
            If sUnderlying <> "" Then
                Dim eSeg As ExchSegment = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Integer)
                Dim sInstType As String = tscInstType.Text.Trim
                ' Segments that use tscNMInstType take the type from that pair's Value instead of
                ' tscInstType.
                If eSeg = ExchSegment.NSECurr OrElse eSeg = ExchSegment.CDSL OrElse eSeg = ExchSegment.MCXSXCASH OrElse eSeg = ExchSegment.NCDEXComm Then
                    sInstType = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
                End If
                ' A blank type for these segments becomes CurrFut. For example, an ICEX underlying
                ' with no instrument type looks up the CurrFut expiries.
                If sInstType = "" AndAlso (eSeg = ExchSegment.ICEXComm OrElse eSeg = ExchSegment.NSECurr OrElse eSeg = ExchSegment.MCXSXFNO OrElse eSeg = ExchSegment.MCXComm) Then
                    sInstType = "CurrFut"
                End If
                If sInstType <> "" Then
                    Dim objExpiries() As String = g_objScripMaster.GetExpiries(eSeg, sUnderlying, sInstType, False)

                    ' The old expiries are dropped before the new ones are added. An empty lookup
                    ' therefore leaves the expiry list empty rather than stale.
                    If tscExpiry.Items.Count > 0 Then
                        tscExpiry.Items.Clear()
                        tscExpiry.Text = ""
                    End If

                    If objExpiries.Length > 0 Then
                        tscExpiry.Items.AddRange(objExpiries)

                        If tscExpiry.Items.Count > 0 Then
                            tscExpiry.SelectedIndex = 0
                        End If
                    End If

                    'MCX & CDX - When Instrument type changes from say FUT to CA then if expiries 
                    'of FUT get added to the list for CA which does not exist then any selection 
                    'of expiry from that expiry list will prompt RMS to return the RECORD NOT FOUND error.
                    Select Case sInstType.ToUpper
                        Case "CALLS", "PUTS", "SPREAD", "CA", "PA"
                            ' The strikes are reloaded for the expiry just selected. The sender
                            ' argument is not read by the expiry handler.
                            tscExpiry_SelectedIndexChanged(tscInstType, New EventArgs)
                            tscStrikePrice.Visible = True
                        Case Else
                            tscStrikePrice.Visible = False
                    End Select

                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscExpiry.SelectedIndexChanged
        Try
            ' When both type boxes are visible, the tscNMInstType value wins because it is checked
            ' second.
            Dim sExpiry As String = tscExpiry.Text.Trim
            Dim sInstType As String = String.Empty
            If tscInstType.Visible Then
                sInstType = tscInstType.Text.Trim.ToUpper
            End If
            If tscNMInstType.Visible Then
                sInstType = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper
            End If

            Select Case sInstType
                ' Only option-like types have strikes. The lookup uses the segment, underlying,
                ' upper-cased type and expiry.
                Case "CALLS", "PUTS", "SPREAD", "CA", "PA"
                    Dim sUnderlying As String = tscUnderlying.Text.Trim
                    If sUnderlying <> "" Then
                        Dim eSeg As ExchSegment = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Integer)
                        Dim objStrikes() As String = g_objScripMaster.GetStrikePrices(eSeg, sUnderlying, sInstType, sExpiry, False)
                        If objStrikes.Length > 0 Then
                            ' The strike list is replaced when the lookup returns entries. An
                            ' empty result clears the previous strikes.
                            If tscStrikePrice.Items.Count > 0 Then
                                tscStrikePrice.Items.Clear()
                            End If
                            tscStrikePrice.Items.AddRange(objStrikes)
                            tscStrikePrice.SelectedIndex = 0
                        Else
                            tscStrikePrice.Items.Clear()
                            tscStrikePrice.Text = ""
                        End If
                    End If
                ' Any other type, including an empty one, clears the strike list and its text.
                Case Else
                    tscStrikePrice.Items.Clear()
                    tscStrikePrice.Text = ""
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Try
            ' Unlike the main underlying handler, the old expiries stay in place when this lookup
            ' returns none.
            Dim sUnderlying As String = tscICEXUnderlying.Text.Trim
            If sUnderlying <> "" Then
                Dim objExpiries() As String = g_objScripMaster.GetICEXExpiries(sUnderlying, False)
                If objExpiries.Length > 0 Then
                    If tscExpiry.Items.Count > 0 Then
                        tscExpiry.Items.Clear()
                    End If
                    tscExpiry.Items.AddRange(objExpiries)
                    tscExpiry.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in any selector resolves a token from the box that raised it, stores it in m_iToken
    ''' and requests that token's limits.
    ''' </summary>
    Private Sub tsc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscBSEScrips.KeyDown, tscExpiry.KeyDown, tscICEXUnderlying.KeyDown, tscInstType.KeyDown, tscNMInstType.KeyDown, tscNSEScrips.KeyDown, tscSeries.KeyDown, tscStrikePrice.KeyDown, tscUnderlying.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                Dim iToken As UInt32
                If sender.Equals(tscBSEScrips) Then
                    ' Numeric BSE text is taken as the token itself (typing 500 requests token
                    ' 500). Other text is looked up by scrip name. A number too large for UInt32
                    ' throws, and the exception is logged.
                    If IsNumeric(tscBSEScrips.Text) Then
                        iToken = CType(tscBSEScrips.Text, UInt32)
                    Else
                        iToken = g_objScripMaster.GetToken("B", tscBSEScrips.Text, "")
                    End If
                ElseIf sender.Equals(tscNSEScrips) OrElse sender.Equals(tscSeries) Then
                    ' NSE cash tokens need both the scrip and the series, so Enter in either box
                    ' uses both texts.
                    iToken = g_objScripMaster.GetToken("N", tscNSEScrips.Text, tscSeries.Text)
                ElseIf tscUnderlying.Visible = True AndAlso (sender.Equals(tscNMInstType) OrElse sender.Equals(tscUnderlying) OrElse sender.Equals(tscInstType) OrElse sender.Equals(tscExpiry) OrElse sender.Equals(tscStrikePrice)) Then
                    Dim eSeg As ExchSegment = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Integer)
                    ' MCXComm resolves by underlying and expiry only. NSECurr uses tscNMInstType's
                    ' display text as the type, and the other segments use tscInstType's text.
                    If eSeg = ExchSegment.MCXComm Then
                        iToken = g_objScripMaster.GetToken(eSeg, tscUnderlying.Text, tscExpiry.Text)
                    ElseIf eSeg = ExchSegment.NSECurr Then
                        iToken = g_objScripMaster.GetToken(eSeg, tscUnderlying.Text, tscNMInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    Else
                        iToken = g_objScripMaster.GetToken(eSeg, tscUnderlying.Text, tscInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    End If
                ElseIf tscICEXUnderlying.Visible AndAlso (sender.Equals(tscICEXUnderlying) OrElse sender.Equals(tscExpiry)) Then
                    iToken = g_objScripMaster.GetToken(ExchSegment.ICEXComm, tscICEXUnderlying.Text, tscExpiry.Text)
                End If
                ' If no branch matched, iToken is still 0, and that zero is stored and requested.
                m_iToken = iToken
                ReqScripLevelLimit(iToken)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the edit fields from a limit response. Responses for any other token are ignored, so a
    ''' late reply to an earlier lookup cannot overwrite the current instrument.
    ''' </summary>
    Public Sub DisplayData(ByVal stResp As ScripLevelLimit)

        Try

            If Me.InvokeRequired Then
                Dim d As New dgDisplayData(AddressOf DisplayData)
                Me.Invoke(d, New Object() {stResp})
            Else

                'Response Received 
                If stResp.Token = m_iToken Then

                    xtbQtyLimit.Text = stResp.QtyLimit.ToString
                    ' The fraction is shown as a percentage with one decimal: 0.125 becomes 12.5.
                    ' The # pattern drops the leading zero, so 0.005 shows as .5.
                    xtbCirFilt.Text = (stResp.CirLimit * 100).ToString("#.0")
                    m_sngCirFilt = stResp.CirLimit
                    ' The circuit prices are shown with two decimals, for example 101.5 as 101.50.
                    xtbUpCir.Text = stResp.UpperCir.ToString("#.00")
                    xtbLwCir.Text = stResp.LowerCir.ToString("#.00")
                    xtbValLimit.Text = stResp.ValLimit.ToString
                    chkAllwd2Trd.Checked = stResp.Allwd2Trd
                    chkAllwd4NRI.Checked = stResp.Allwd4NRI
                    chkAllwd4FII.Checked = stResp.Allwd4FII

                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
