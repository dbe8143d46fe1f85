' Moves preference values between the global preference record and the controls of the preferences
' form, in both directions. AssignFromGblPref fills radio buttons, check boxes, text boxes and the
' per-segment quantity grid from a GlobalPrefs value. Assign2GblPref reads the controls back into
' gblPref and tells open market-watch windows when the trade-value divisor or amount format has
' changed. Small helpers convert hot-key combo boxes to Keys values, show colour and font pickers,
' and format a font as text. ReadNAssignGblPref reloads preferences from the preference file on
' the UI thread and then refreshes the main window.
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports ClassLibrary

Partial Public Class frmPreferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every field of stGblPref onto its control. Each radio button is set by comparing the
    ''' stored enum with its own value, so a value that matches no option leaves the whole group
    ''' unchecked. A few fields of stGblPref itself are also normalised on the way (colours,
    ''' display-books mode, market-depth hot key); those changes stay local to the passed value
    ''' unless the caller writes it back.
    ''' </summary>
    Private Sub AssignFromGblPref(ByVal stGblPref As GlobalPrefs)
        Try
            xtbClCdPrefix.Text = stGblPref.ClCdPrefix
            ' Both buttons of the pair are assigned explicitly, so an option left checked by an
            ' earlier call is cleared as well.
            optAtLimit.Checked = (stGblPref.DefOrdType = eLimitMkt.Limit)
            optAtMkt.Checked = (stGblPref.DefOrdType = eLimitMkt.Market)
            optBestBOPr.Checked = (stGblPref.DefLimitPr = eLimitPrice.BestBO)
            optMktPr.Checked = (stGblPref.DefLimitPr = eLimitPrice.MktPr)
            chkPlaceLimit.Checked = stGblPref.PromptOnPlaceLimit
            chkPlaceMkt.Checked = stGblPref.PromptOnPlaceMarket
            chkModify.Checked = stGblPref.PromptOnModify
            chkCancel.Checked = stGblPref.PromptOnCancel
            optTLQty.Checked = (stGblPref.DefOrdQty = eOrdQty.QtyAtTL)
            optUDFQty.Checked = (stGblPref.DefOrdQty = eOrdQty.UDQty)
            optMktLot.Checked = (stGblPref.DefOrdQty = eOrdQty.MktLot)
            xtbMktProt.Text = stGblPref.MktProt.ToString
            chkStatusAsPend.Checked = stGblPref.StatusAsPend

            ' The three per-exchange default quantities are shown only in user-defined mode; in
            ' every other mode the boxes show "0". AssignDefQty follows the same rule when saving.
            If optUDFQty.Checked = True Then
                xtbBSEDefQty.Text = stGblPref.BSEDefQty.ToString
                xtbNSEDefQty.Text = stGblPref.NSEDefQty.ToString
                xtbFNODefQty.Text = stGblPref.FNODefQty.ToString
            Else
                xtbBSEDefQty.Text = "0"
                xtbNSEDefQty.Text = "0"
                xtbFNODefQty.Text = "0"
            End If
            ' Product type is an enum from the GalneVex.Custom namespace, not from this form's own
            ' enums.
            optIntraDay.Checked = (stGblPref.DefProdType = GalneVex.Custom.eProdType.IntraDay)
            optDelivery.Checked = (stGblPref.DefProdType = GalneVex.Custom.eProdType.Delivery)
            optStopLoss.Checked = (stGblPref.DefProdType = GalneVex.Custom.eProdType.StopLoss)
            optChartClick.Checked = (stGblPref.OpenChartOn = eOpenOn.SingleClick)
            optChartDblClick.Checked = (stGblPref.OpenChartOn = eOpenOn.DoubleClick)
            optChartKey.Checked = (stGblPref.OpenChartOn = eOpenOn.KeyCode)
            SetChartHotKey(stGblPref.ChartHotKey)
            optMktDepthClick.Checked = (stGblPref.OpenMktDepthOn = eOpenOn.SingleClick)
            optMktDepthDblClick.Checked = (stGblPref.OpenMktDepthOn = eOpenOn.DoubleClick)
            optMktDepthKey.Checked = (stGblPref.OpenMktDepthOn = eOpenOn.KeyCode)
            ' The market-depth combo is positioned only when key mode is selected, whereas the
            ' chart combo is always positioned through SetChartHotKey.
            If optMktDepthKey.Checked = True Then
                stGblPref.MktDepthHotKey = SetMktDepthHotKey(stGblPref.MktDepthHotKey)
            End If
            xtbIdleTime.Text = stGblPref.IdleTime.ToString
            ' Each divisor maps to exactly one option: 10000000 checks crores, 100000 lakhs, 1000
            ' thousands and 1 rupees. Any other stored divisor leaves all four unchecked.
            optTrdValCrores.Checked = (stGblPref.TrdValDivisor = 10000000)
            optTrdValLakhs.Checked = (stGblPref.TrdValDivisor = 100000)
            optTrdValThous.Checked = (stGblPref.TrdValDivisor = 1000)
            optTrdValRs.Checked = (stGblPref.TrdValDivisor = 1)
            chkSymbolStyle.Checked = stGblPref.ApplyStyle2Symbol
            xtbAmtFormat.Text = stGblPref.AmtFormat
            chkAutoReconnectRC.Checked = stGblPref.AutoReconnectRC
            chkAutoReconnectBC.Checked = stGblPref.AutoReconnectBC
            chkSent2Broker.Checked = stGblPref.SentToBroker
            chkRecdByBroker.Checked = stGblPref.RecdByBroker
            chkPassedByRMS.Checked = stGblPref.PassedByRMS
            chkRjctdByRMS.Checked = stGblPref.RjctdByRMS
            chkSent2Exch.Checked = stGblPref.SentToExch
            chkConfByExch.Checked = stGblPref.ConfByExch
            chkTrdConf.Checked = stGblPref.TradeConf
            chkStopLoss.Checked = stGblPref.StopLossTrgrd
            chkOrdErr.Checked = stGblPref.OrdError
            chkSupressConfMsgs.Checked = stGblPref.SupressConfMsgs
            chkPopHOMsgs.Checked = stGblPref.PopHOMsgs
            chkBeep.Checked = stGblPref.Beep
            chkShowAlertonTrdConf.Checked = stGblPref.ShowAlertOnTrdConf
            chkinclStrikeinTurnOver.Checked = stGblPref.InclStrikePriceInTurnOver
            chkRemClCd.Checked = stGblPref.RemClCd
            optOrdConfGR.Checked = stGblPref.OrdConfClrGR
            chkNPShowWithBOD.Checked = stGblPref.AlwaysShowNpWithBOD
            optPLFIFO.Checked = (stGblPref.PLInNP = ePLInNP.FIFO)
            optPLWtAvg.Checked = (stGblPref.PLInNP = ePLInNP.WtAvg)
            optCloseOrdWnd.Checked = stGblPref.CloseOrdWndOnEsc
            chkPLColor.Checked = stGblPref.ShowDiffPLClr
            ' A Color that compares equal to Nothing (the default, empty Color) is replaced with a
            ' fixed default, so the colour swatches never show an unset colour.
            If stGblPref.ProfClr = Nothing Then
                stGblPref.ProfClr = g_clrDARKBLUE
            End If
            If stGblPref.LossClr = Nothing Then
                stGblPref.LossClr = g_clrUSABLERED
            End If
            txtPClr.BackColor = stGblPref.ProfClr
            txtLClr.BackColor = stGblPref.LossClr
            optFetchAll.Checked = (stGblPref.FetchBooks = eFetchBooks.All)
            optFetchOne.Checked = (stGblPref.FetchBooks = eFetchBooks.One)
            ' When the broker right GetAllClientsDataForBooks is set, display mode All is forced
            ' down to One before the radio buttons are set. As a result the form cannot show All
            ' under that right.
            If gBrokerRights.GetAllClientsDataForBooks = True _
                    AndAlso stGblPref.DispBooks = eDefDispBooks.All Then
                stGblPref.DispBooks = eDefDispBooks.One
            End If
            optDispAll.Checked = (stGblPref.DispBooks = eDefDispBooks.All)
            optDispOne.Checked = (stGblPref.DispBooks = eDefDispBooks.One)
            chkInclPosn.Checked = stGblPref.InclPosn
            chkInclBkdPL.Checked = stGblPref.InclBkdPL
            chkMyOrdersOnly.Checked = stGblPref.MyOrderOnly
            chkAddOptOnCtlEnt.Checked = stGblPref.AddOptionsOnCtlEnter
            ' Rebuilds the quantity grid: row 0 is the fixed header, and rows 1 to 18 are reserved
            ' for up to 18 segments before the count is trimmed.
            With cfgQtyPref
                .Rows.Fixed = 1
                .Rows.Count = 19
                .Item(0, 1) = "Segment"
                .Item(0, 2) = "Qty in Lots"
                Dim iRow As Integer = 1, i As Integer
                Dim gridRow As Row
                ' Segment values 0 to 17 are tried in order. A segment is listed only when
                ' gblVar(0, eSeg) is True, and iRow advances only for listed segments, so included
                ' rows stay contiguous. Example: if segments 0, 3 and 7 are included, they fill
                ' rows 1 to 3, iRow ends at 4 and Rows.Count becomes 4.
                For i = 0 To 17
                    gridRow = .Rows(iRow)
                    Dim eSeg As GalneVex.Custom.ExchSegment = i
                    Dim Included As Boolean = gblVar(0, eSeg)
                    If Included = True Then
                        gridRow(1) = GalneVex.Custom.GetSegment(eSeg)
                        gridRow(2) = stGblPref.QtyType(eSeg)
                        ' The segment enum is stored in the row's UserData so code that reads the
                        ' grid back can recover which segment each row belongs to.
                        gridRow.UserData = eSeg
                        iRow += 1
                    End If
                Next
                .Rows.Count = iRow
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the form's controls into the global gblPref. For every radio group, each option is
    ''' tested separately with its own If; when no option in a group is checked, the corresponding
    ''' field keeps its previous value.
    ''' </summary>
    Private Sub Assign2GblPref()
        Try
            gblPref.ClCdPrefix = xtbClCdPrefix.Text
            If optAtLimit.Checked = True Then
                gblPref.DefOrdType = eLimitMkt.Limit
            End If
            If optAtMkt.Checked = True Then
                gblPref.DefOrdType = eLimitMkt.Market
            End If
            If optBestBOPr.Checked = True Then
                gblPref.DefLimitPr = eLimitPrice.BestBO
            End If
            If optMktPr.Checked = True Then
                gblPref.DefLimitPr = eLimitPrice.MktPr
            End If
            If optTLQty.Checked = True Then
                gblPref.DefOrdQty = eOrdQty.QtyAtTL
            End If
            If optUDFQty.Checked = True Then
                gblPref.DefOrdQty = eOrdQty.UDQty
            End If
            If optMktLot.Checked = True Then
                gblPref.DefOrdQty = eOrdQty.MktLot
            End If
            ' Conv2Sng and Conv2Int turn the text-box contents into numbers.
            gblPref.MktProt = Conv2Sng(xtbMktProt.Text)
            gblPref.StatusAsPend = chkStatusAsPend.Checked
            ' Default quantities are saved by AssignDefQty, which depends on the quantity mode
            ' radio buttons rather than on the DefOrdQty value just written.
            AssignDefQty()
            If optIntraDay.Checked = True Then
                gblPref.DefProdType = GalneVex.Custom.eProdType.IntraDay
            End If
            If optDelivery.Checked = True Then
                gblPref.DefProdType = GalneVex.Custom.eProdType.Delivery
            End If
            If optStopLoss.Checked = True Then
                gblPref.DefProdType = GalneVex.Custom.eProdType.StopLoss
            End If

            If optChartClick.Checked = True Then
                gblPref.OpenChartOn = eOpenOn.SingleClick
            End If
            If optChartDblClick.Checked = True Then
                gblPref.OpenChartOn = eOpenOn.DoubleClick
            End If
            If optChartKey.Checked = True Then
                gblPref.OpenChartOn = eOpenOn.KeyCode
            End If
            ' GetChartHotKey returns Keys.None unless key mode is selected, so the stored hot key
            ' is cleared whenever click or double-click mode is chosen. GetMktDepthHotKey below
            ' follows the same rule.
            gblPref.ChartHotKey = GetChartHotKey()
            If optMktDepthClick.Checked = True Then
                gblPref.OpenMktDepthOn = eOpenOn.SingleClick
            End If
            If optMktDepthDblClick.Checked = True Then
                gblPref.OpenMktDepthOn = eOpenOn.DoubleClick
            End If
            If optMktDepthKey.Checked = True Then
                gblPref.OpenMktDepthOn = eOpenOn.KeyCode
            End If
            gblPref.MktDepthHotKey = GetMktDepthHotKey()
            gblPref.IdleTime = Conv2Int(xtbIdleTime.Text)
            ' The flag is cleared before the lock check is restarted on the main window, so the
            ' restart happens once per change rather than on every later save.
            If m_bIdleTimeChgd = True Then
                m_bIdleTimeChgd = False
                g_objMDINeutrino.RestartChkLockPC()
            End If
            ' The old divisor is captured before the radio buttons overwrite it, because open
            ' market-watch windows receive the previous divisor to rescale their figures.
            Dim iOldDiv As Integer = gblPref.TrdValDivisor
            If optTrdValCrores.Checked = True Then
                gblPref.TrdValDivisor = 10000000
            End If
            If optTrdValLakhs.Checked = True Then
                gblPref.TrdValDivisor = 100000
            End If
            If optTrdValThous.Checked = True Then
                gblPref.TrdValDivisor = 1000
            End If
            If optTrdValRs.Checked = True Then
                gblPref.TrdValDivisor = 1
            End If
            ' Windows are notified only when the divisor actually changed. MDI children are
            ' matched by Name, case-insensitively. Tab containers are scanned page by page; on
            ' each page, only the first control is cast to frmMarketWatch, and pages whose first
            ' control is something else are skipped.
            If iOldDiv <> gblPref.TrdValDivisor Then
                If Not IsNothing(g_objMDINeutrino) Then
                    Dim objForms() As Form = g_objMDINeutrino.MdiChildren
                    Dim iFormCnt As Integer, objForm As Form
                    For iFormCnt = 0 To objForms.Length - 1
                        objForm = objForms(iFormCnt)
                        ' A form named like a tab container but of another type matches this
                        ' branch yet fails the TypeOf test, so nothing is notified for it.
                        If objForm.Name.ToUpper = "frmTabs".ToUpper _
                                OrElse objForm.Name.ToUpper = "frmtabsmw".ToUpper Then
                            If TypeOf objForm Is frmTabsMW Then
                                Dim frmTabs As frmTabsMW = objForm
                                Dim objMktWatch As frmMarketWatch, objTabPage As TabPage
                                For Each objTabPage In frmTabs.tabForms.TabPages
                                    objMktWatch = TryCast(objTabPage.Controls(0), frmMarketWatch)
                                    If Not objMktWatch Is Nothing Then objMktWatch.OnChangeInTrdValDiv(iOldDiv)
                                Next
                            End If
                        ElseIf objForm.Name.ToUpper = "frmMarketWatch".ToUpper Then
                            Dim frmMw As frmMarketWatch = objForm
                            frmMw.OnChangeInTrdValDiv(iOldDiv)
                        End If
                    Next
                End If
            End If
            gblPref.ApplyStyle2Symbol = chkSymbolStyle.Checked
            ' The amount format is stored, and windows are told, only when the text differs from
            ' the saved format. Notification walks the same form and tab-page structure as the
            ' divisor change above.
            If xtbAmtFormat.Text <> gblPref.AmtFormat Then
                gblPref.AmtFormat = xtbAmtFormat.Text
                If Not IsNothing(g_objMDINeutrino) Then
                    Dim objForms() As Form = g_objMDINeutrino.MdiChildren
                    Dim iFormCnt As Integer, objForm As Form
                    For iFormCnt = 0 To objForms.Length - 1
                        objForm = objForms(iFormCnt)
                        If objForm.Name.ToUpper = "frmTabs".ToUpper _
                                OrElse objForm.Name.ToUpper = "frmtabsmw".ToUpper Then
                            If TypeOf objForm Is frmTabsMW Then
                                Dim frmTabs As frmTabsMW = objForm
                                Dim objMktWatch As frmMarketWatch, objTabPage As TabPage
                                For Each objTabPage In frmTabs.tabForms.TabPages
                                    objMktWatch = TryCast(objTabPage.Controls(0), frmMarketWatch)
                                    If Not objMktWatch Is Nothing Then objMktWatch.OnChangeInAmtFormat()
                                Next
                            End If
                        ElseIf objForm.Name.ToUpper = "frmMarketWatch".ToUpper Then
                            Dim frmMw As frmMarketWatch = objForm
                            frmMw.OnChangeInAmtFormat()
                        End If
                    Next
                End If
            End If
            gblPref.AutoReconnectRC = chkAutoReconnectRC.Checked
            gblPref.AutoReconnectBC = chkAutoReconnectBC.Checked
            gblPref.SentToBroker = chkSent2Broker.Checked
            gblPref.RecdByBroker = chkRecdByBroker.Checked
            gblPref.PassedByRMS = chkPassedByRMS.Checked
            gblPref.RjctdByRMS = chkRjctdByRMS.Checked
            gblPref.SentToExch = chkSent2Exch.Checked
            gblPref.ConfByExch = chkConfByExch.Checked
            gblPref.TradeConf = chkTrdConf.Checked
            gblPref.StopLossTrgrd = chkStopLoss.Checked
            gblPref.OrdError = chkOrdErr.Checked
            gblPref.SupressConfMsgs = chkSupressConfMsgs.Checked
            gblPref.PopHOMsgs = chkPopHOMsgs.Checked
            gblPref.Beep = chkBeep.Checked
            gblPref.ShowAlertOnTrdConf = chkShowAlertonTrdConf.Checked
            gblPref.InclStrikePriceInTurnOver = chkinclStrikeinTurnOver.Checked
            gblPref.RemClCd = chkRemClCd.Checked
            gblPref.OrdConfClrGR = optOrdConfGR.Checked
            gblPref.AlwaysShowNpWithBOD = chkNPShowWithBOD.Checked
            If optPLFIFO.Checked = True Then
                gblPref.PLInNP = ePLInNP.FIFO
            End If
            If optPLWtAvg.Checked = True Then
                gblPref.PLInNP = ePLInNP.WtAvg
            End If
            gblPref.CloseOrdWndOnEsc = optCloseOrdWnd.Checked
            gblPref.ShowDiffPLClr = chkPLColor.Checked
            gblPref.ProfClr = txtPClr.BackColor
            gblPref.LossClr = txtLClr.BackColor

            ' If neither fetch option is checked, One is checked on the form first, so FetchBooks
            ' always receives a value.
            If optFetchAll.Checked = False AndAlso optFetchOne.Checked = False Then optFetchOne.Checked = True
            If optFetchAll.Checked = True Then gblPref.FetchBooks = eFetchBooks.All
            If optFetchOne.Checked = True Then gblPref.FetchBooks = eFetchBooks.One

            ' Display mode has no such fallback: with neither option checked, DispBooks keeps its
            ' previous value.
            If optDispAll.Checked = True Then gblPref.DispBooks = eDefDispBooks.All
            If optDispOne.Checked = True Then gblPref.DispBooks = eDefDispBooks.One

            gblPref.InclPosn = chkInclPosn.Checked
            gblPref.InclBkdPL = chkInclBkdPL.Checked
            gblPref.MyOrderOnly = chkMyOrdersOnly.Checked
            gblPref.AddOptionsOnCtlEnter = chkAddOptOnCtlEnt.Checked
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the three default quantities only in user-defined quantity mode; otherwise all three
    ''' are stored as 0, matching what AssignFromGblPref displays.
    ''' </summary>
    Private Sub AssignDefQty()
        Try
            If optUDFQty.Checked = True Then
                gblPref.BSEDefQty = Conv2Int(xtbBSEDefQty.Text)
                gblPref.NSEDefQty = Conv2Int(xtbNSEDefQty.Text)
                gblPref.FNODefQty = Conv2Int(xtbFNODefQty.Text)
            Else
                gblPref.BSEDefQty = 0
                gblPref.NSEDefQty = 0
                gblPref.FNODefQty = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Keys.None unless chart key mode is selected. With an empty combo the result is F12.
    ''' Otherwise the selected clsValDescPair's Value is converted to Keys.
    ''' </summary>
    Private Function GetChartHotKey() As Keys
        Try
            If optChartKey.Checked = True Then
                If cmbChartKey.Items.Count > 0 Then
                    ' When nothing is selected, the text is set to "F12" so that the combo selects
                    ' the matching item before SelectedItem is read. If no item matches,
                    ' SelectedItem stays Nothing and the catch returns Keys.None.
                    If cmbChartKey.SelectedIndex = -1 Then cmbChartKey.Text = Keys.F12.ToString
                    Return CType(CType(cmbChartKey.SelectedItem, clsValDescPair).Value, Keys)
                Else
                    Return Keys.F12
                End If
            Else
                Return Keys.None
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Keys.None
        End Try
    End Function

    ''' <summary>
    ''' Same rules as GetChartHotKey, but for the market-depth combo, with F6 as the fallback key.
    ''' </summary>
    Private Function GetMktDepthHotKey() As Keys
        Try
            If optMktDepthKey.Checked = True Then
                If cmbMktDepthKey.Items.Count > 0 Then
                    If cmbMktDepthKey.SelectedIndex = -1 Then cmbMktDepthKey.Text = Keys.F6.ToString
                    Return CType(CType(cmbMktDepthKey.SelectedItem, clsValDescPair).Value, Keys)
                Else
                    Return Keys.F6
                End If
            Else
                Return Keys.None
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Keys.None
        End Try
    End Function


    ''' <summary>
    ''' Selects the combo item whose text begins with the key's name. FindString is a prefix search,
    ''' so the first item starting with that text is picked, and a name with no match sets
    ''' SelectedIndex to -1, clearing the selection. Keys.None leaves the combo untouched.
    ''' </summary>
    Private Function SetChartHotKey(ByVal keycode As Keys) As Keys
        Try
            If keycode <> Keys.None Then
                cmbChartKey.SelectedIndex = cmbChartKey.FindString(keycode.ToString)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Keys.None
        End Try
    End Function

    ''' <summary>
    ''' Market-depth counterpart of SetChartHotKey, with the same prefix matching and the same
    ''' handling of Keys.None.
    ''' </summary>
    Private Function SetMktDepthHotKey(ByVal keycode As Keys) As Keys
        Try
            If keycode <> Keys.None Then
                cmbMktDepthKey.SelectedIndex = cmbMktDepthKey.FindString(keycode.ToString)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Keys.None
        End Try
    End Function

    ''' <summary>
    ''' Shows a colour picker preset to oldColor and returns the chosen colour; if the dialog is
    ''' cancelled, oldColor is returned unchanged.
    ''' </summary>
    Private Function GetColor(ByVal oldColor As Color) As Color
        Try
            Dim dlgColor As New ColorDialog
            dlgColor.Color = oldColor
            If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return dlgColor.Color
            Else
                Return oldColor
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Shows a font picker with the colour and effects options hidden, preset to oldFont. It
    ''' returns the chosen font, returns oldFont on cancel, and returns Nothing if an exception is
    ''' logged.
    ''' </summary>
    Private Function GetFont(ByVal oldFont As Font) As Font
        Try
            Dim dlgFont As New FontDialog
            dlgFont.ShowColor = False
            dlgFont.ShowEffects = False
            dlgFont.Font = oldFont
            If dlgFont.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return dlgFont.Font
            Else
                Return oldFont
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a display string of name, size in points and any non-regular style. Example: Arial at
    ''' 9 with Bold and Italic gives "Arial, 9pt Bold, Italic", because the flags enum prints
    ''' combined styles joined by commas. A regular font gives just "Arial, 9pt".
    ''' </summary>
    Private Function Font2Str(ByVal f As Font) As String
        Try
            Dim sFont As String
            sFont = f.Name & ", " & f.Size & "pt"
            If f.Style <> FontStyle.Regular Then
                sFont &= " " & f.Style.ToString
            End If
            Return sFont
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Marks a settings group as changed and enables Apply and OK. An iVar of 1 sets m_bDirty1, and
    ''' any other value sets m_bDirty2.
    ''' </summary>
    Private Sub ChgSaveBtnState(ByVal iVar As Integer)
        Try
            If iVar = 1 Then
                m_bDirty1 = True
            Else
                m_bDirty2 = True
            End If
            btnApply.Enabled = True
            btnOK.Enabled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The delegate lets ReadNAssignGblPref re-invoke itself on the form's UI thread.
    ''' </summary>
    Private Delegate Sub dgReadNAssignGblPref()
    Public Sub ReadNAssignGblPref()
        Try
            ' When called from another thread, the call is marshalled to the UI thread and waits
            ' there. The controls are only touched in the Else branch, which runs on the UI
            ' thread.
            If InvokeRequired Then
                Me.Invoke(New dgReadNAssignGblPref(AddressOf ReadNAssignGblPref))
            Else
                ' Order matters: defaults are filled first, then index-related settings, then file
                ' values. gblPref is replaced with m_oldGblPref only after the file is read, and
                ' the main window refreshes its hot keys and index font and colour only after that
                ' assignment.
                m_objFS.FillDefaultValues(Me)
                IndicesPrefRelated()
                ReadValuesFromFile(m_sPrefFile)
                gblPref = m_oldGblPref
                g_objMDINeutrino.UpdateChartMktDepthHotKeys()
                g_objMDINeutrino.UpdateIndicesFontColor()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
