' Handles the events of the preferences dialog, which edits the shared gblPref object live and
' rolls it back to m_oldGblPref when the user cancels. AfterFormLoad loads saved values into
' m_oldGblPref, fills the controls, copies them into gblPref, then disables Apply and OK. Each
' control change writes gblPref and calls ChgSaveBtnState with group 1 or group 2. Group 2 covers
' the indices display, profit/loss colours and chart or market depth hot keys, which need the main
' window refreshed on Apply. OK applies and saves to m_sPrefFile. Closing the form always writes
' the indices settings to m_sFile and reconciles the order and trade book download mode.
Imports GalneVex.Custom
Imports GalneVex
Imports ClassLibrary
Imports DevExpress.XtraEditors


Partial Public Class frmPreferences
    Inherits System.Windows.Forms.Form

#Region "Events Raised by Buttons "

    ''' <summary>
    ''' Runs the Apply handler first, so gblPref holds the control values before it is serialized.
    ''' The file is written only when a dirty flag is set.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Try

            btnApply.PerformClick()

            If m_bDirty1 Or m_bDirty2 Then SaveValuesToFile(m_sPrefFile)

            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        Try

            ' Assign2GblPref copies the control values into gblPref. The main window is refreshed
            ' only for the group 2 changes that it displays.
            If (m_bDirty1 Or m_bDirty2) Then

                Assign2GblPref()
                If m_bDirty2 Then
                    g_objMDINeutrino.UpdateChartMktDepthHotKeys()
                    g_objMDINeutrino.UpdateIndicesFontColor()
                End If

                ' Disabling Apply and setting m_bChgsApplied tells the Cancel/Close handler that
                ' gblPref now differs from m_oldGblPref and must be rolled back.
                btnApply.Enabled = False
                m_bChgsApplied = True

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shared by Cancel and Close. Rolls back when changes were applied (m_bChgsApplied) or are
    ''' still pending (Apply enabled), because the control handlers write into gblPref before Apply
    ''' is pressed.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnClose.Click

        Try

            If m_bChgsApplied OrElse btnApply.Enabled Then
                ' After this, FormClosing compares gblPref with m_oldGblPref and finds no
                ' FetchBooks or MyOrderOnly change. A cancelled edit therefore triggers no book
                ' download or abort.
                gblPref = m_oldGblPref
                g_objMDINeutrino.UpdateChartMktDepthHotKeys()
                g_objMDINeutrino.UpdateIndicesFontColor()
            End If

            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#End Region

    Private Sub cfgQtyPref_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

        Try

            ' Column 2 holds the boolean quantity type. Rows below Rows.Fixed are data rows, and
            ' the header rows are ignored.
            If e.Col = 2 AndAlso e.Row >= cfgQtyPref.Rows.Fixed Then

                ChgSaveBtnState(1)

                ' Each data row carries its ExchSegment in UserData, which is used to index
                ' gblPref.QtyType.
                Dim eVal As ExchSegment = CInt(cfgQtyPref.Rows(e.Row).UserData)

                ' Unlike most settings, the change is pushed straight to the open report, order
                ' book, trade book and net position forms. Each form is checked for Nothing and
                ' IsDisposed first.
                gblPref.QtyType(eVal) = CBool(cfgQtyPref(e.Row, 2))

                If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                    g_objFrmReport.OnQtyTypeChg()
                End If
                If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then
                    g_objFrmOrdBook.OnQtyTypeChg()
                End If
                If Not g_objFrmTrdBook Is Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then
                    g_objFrmTrdBook.OnQtyTypeChg()
                End If
                If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then
                    g_objFrmNetPosn.OnQtyTypeChg()
                End If


            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub cfgQtyPref_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgQtyPref.KeyDown

        Try

            ' Lets Space toggle a row's column 2 flag while the cursor is on another column, for
            ' example column 1. On column 2 itself this handler does nothing.
            If e.KeyCode = Keys.Space And Not cfgQtyPref.Col = 2 Then cfgQtyPref(cfgQtyPref.Row, 2) = Not CBool(cfgQtyPref(cfgQtyPref.Row, 2))

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub IndicesFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndicesFont.Click, lblIndicesFont.DoubleClick, txtIndicesFont.DoubleClick

        Try

            ' GetFont is seeded with the current font. Font2Str gives the text box a readable
            ' description of the chosen font.
            gblPref.IndicesFont = GetFont(gblPref.IndicesFont)
            txtIndicesFont.Text = Font2Str(gblPref.IndicesFont)
            ' Only the chosen style is applied to the text box. It keeps its own name and size, so
            ' a large font choice shows as bold or italic without resizing the box.
            txtIndicesFont.Font = New Font(txtIndicesFont.Font.Name, txtIndicesFont.Font.Size, gblPref.IndicesFont.Style)
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub IndicesColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIndicesColor.DoubleClick, txtIndicesColor.DoubleClick, btnIndicesColor.Click

        Try

            gblPref.IndicesColor = GetColor(gblPref.IndicesColor)
            ' The text box back colour serves as the colour swatch. The same pattern is used by
            ' the background, up, down, profit and loss colour handlers below.
            txtIndicesColor.BackColor = gblPref.IndicesColor
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub IndicesBkClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIndicesBkClr.DoubleClick, txtIndicesBkClr.DoubleClick, btnIndicesBkClr.Click

        Try

            gblPref.IndicesBkClr = GetColor(gblPref.IndicesBkClr)
            txtIndicesBkClr.BackColor = gblPref.IndicesBkClr
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub IndicesUpColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIndicesUpColor.DoubleClick, txtIndicesUpColor.DoubleClick, btnIndicesUpColor.Click

        Try

            gblPref.IndicesUpColor = GetColor(gblPref.IndicesUpColor)
            txtIndicesUpColor.BackColor = gblPref.IndicesUpColor
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub IndicesDnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIndicesDnColor.DoubleClick, txtIndicesDnColor.DoubleClick, btnIndicesDnColor.Click

        Try

            gblPref.IndicesDnColor = GetColor(gblPref.IndicesDnColor)
            txtIndicesDnColor.BackColor = gblPref.IndicesDnColor
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub ProfClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPClr.Click, lblPClr.DoubleClick, txtPClr.DoubleClick

        Try

            gblPref.ProfClr = GetColor(gblPref.ProfClr)
            txtPClr.BackColor = gblPref.ProfClr
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub LossClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLClr.Click, lblLClr.DoubleClick, txtLClr.DoubleClick

        Try

            gblPref.LossClr = GetColor(gblPref.LossClr)
            txtLClr.BackColor = gblPref.LossClr
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves many check boxes and uses sender to decide which gblPref flag to write.
    ''' Boxes with no branch, such as chkinclStrikeinTurnOver and chkShowAlertonTrdConf, only mark
    ''' group 1 as changed.
    ''' </summary>
    Private Sub chkSent2Broker_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSent2Exch.CheckedChanged, chkPassedByRMS.CheckedChanged, chkSent2Broker.CheckedChanged, chkRecdByBroker.CheckedChanged, chkBeep.CheckedChanged, chkinclStrikeinTurnOver.CheckedChanged, chkRemClCd.CheckedChanged, chkSupressConfMsgs.CheckedChanged, chkShowAlertonTrdConf.CheckedChanged, chkInclPosn.CheckedChanged, chkInclBkdPL.CheckedChanged, chkPopHOMsgs.CheckedChanged, chkNPShowWithBOD.CheckedChanged, chkPLColor.CheckedChanged, chkPlaceLimit.CheckedChanged, chkPlaceMkt.CheckedChanged, chkModify.CheckedChanged, chkCancel.CheckedChanged, chkStatusAsPend.CheckedChanged, chkMyOrdersOnly.CheckedChanged, chkAddOptOnCtlEnt.CheckedChanged

        Try

            If sender.Equals(chkSent2Broker) Then

                gblPref.SentToBroker = chkSent2Broker.Checked

            ElseIf sender.Equals(chkRecdByBroker) Then

                gblPref.RecdByBroker = chkRecdByBroker.Checked

            ElseIf sender.Equals(chkPassedByRMS) Then

                gblPref.PassedByRMS = chkPassedByRMS.Checked

            ElseIf sender.Equals(chkSent2Exch) Then

                gblPref.SentToExch = chkSent2Exch.Checked

            ElseIf sender.Equals(chkBeep) Then

                gblPref.Beep = chkBeep.Checked

            ElseIf sender.Equals(chkRemClCd) Then

                gblPref.RemClCd = chkRemClCd.Checked

            ElseIf sender.Equals(chkNPShowWithBOD) Then

                gblPref.AlwaysShowNpWithBOD = chkNPShowWithBOD.Checked

            ElseIf sender.Equals(chkPLColor) Then

                ' The profit and loss colour pickers are usable only while separate P/L colours
                ' are switched on.
                gblPref.ShowDiffPLClr = chkPLColor.Checked
                lblPClr.Enabled = gblPref.ShowDiffPLClr
                lblLClr.Enabled = gblPref.ShowDiffPLClr
                txtPClr.Enabled = gblPref.ShowDiffPLClr
                txtLClr.Enabled = gblPref.ShowDiffPLClr
                btnPClr.Enabled = gblPref.ShowDiffPLClr
                btnLClr.Enabled = gblPref.ShowDiffPLClr

            ElseIf sender.Equals(chkSupressConfMsgs) Then

                gblPref.SupressConfMsgs = chkSupressConfMsgs.Checked

            ElseIf sender.Equals(chkPopHOMsgs) Then

                gblPref.PopHOMsgs = chkPopHOMsgs.Checked

            ElseIf sender.Equals(chkInclPosn) Then

                gblPref.InclPosn = chkInclPosn.Checked

            ElseIf sender.Equals(chkInclBkdPL) Then

                gblPref.InclBkdPL = chkInclBkdPL.Checked

            ElseIf sender.Equals(chkPlaceLimit) Then

                gblPref.PromptOnPlaceLimit = chkPlaceLimit.Checked

            ElseIf sender.Equals(chkPlaceMkt) Then

                gblPref.PromptOnPlaceMarket = chkPlaceMkt.Checked

            ElseIf sender.Equals(chkModify) Then

                gblPref.PromptOnModify = chkModify.Checked

            ElseIf sender.Equals(chkCancel) Then

                gblPref.PromptOnCancel = chkCancel.Checked

            ElseIf sender.Equals(chkStatusAsPend) Then

                gblPref.StatusAsPend = chkStatusAsPend.Checked

            ElseIf sender.Equals(chkMyOrdersOnly) Then

                gblPref.MyOrderOnly = chkMyOrdersOnly.Checked

            ElseIf sender.Equals(chkAddOptOnCtlEnt) Then

                gblPref.AddOptionsOnCtlEnter = chkAddOptOnCtlEnt.Checked

            End If

            ' Runs for every listed sender, including those that matched no branch.
            ChgSaveBtnState(1)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Changing either hot key falls in group 2, so Apply re-registers the chart and market depth
    ''' keys.
    ''' </summary>
    Private Sub cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMktDepthKey.SelectedIndexChanged, cmbChartKey.SelectedIndexChanged

        Try

            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub frmPreferences_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' The five indices values are saved in a fixed order: font, colour, background, up,
            ' down. IndicesPrefRelated reads them back by the same positions 0 to 4. This save
            ' happens on every close, including Cancel.
            Dim arrlSave As New ArrayList
            arrlSave.Add(gblPref.IndicesFont)
            arrlSave.Add(gblPref.IndicesColor)
            arrlSave.Add(gblPref.IndicesBkClr)
            arrlSave.Add(gblPref.IndicesUpColor)
            arrlSave.Add(gblPref.IndicesDnColor)

            Dim objFileIO As New clsFileIO
            objFileIO.Serialize2File(arrlSave, m_sFile)
            objFileIO = Nothing

            ' A full order and trade book download is requested when fetching widens from One to
            ' All, or when MyOrderOnly is toggled either way.
            If (m_oldGblPref.FetchBooks = eFetchBooks.One AndAlso gblPref.FetchBooks = eFetchBooks.All) _
                    OrElse Not m_oldGblPref.MyOrderOnly = gblPref.MyOrderOnly Then

                g_objMDINeutrino.ShowMsg("Requested OrdBk, TrdBk FullDnld on FormClosing in frmPreferences", _
                                         eMsgType.SysMsg)
                RequestOrdTrdBook(True)

            ElseIf m_oldGblPref.FetchBooks = eFetchBooks.All AndAlso gblPref.FetchBooks = eFetchBooks.One Then

                If Not g_objPopOrdBk Is Nothing Then g_objPopOrdBk.Abort = True
                If Not g_objPopTrdBk Is Nothing Then g_objPopTrdBk.Abort = True
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub frmPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            ' The Admin tab is removed for every client type other than ADMIN.
            If Not gblVar.ClientType = CLIENT_TYPE.ADMIN Then TabControl1.TabPages.Remove(tpgAdmin)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub AfterFormLoad()

        Try

            ' Enforces a minimum form height of 376.
            If Me.Height < 376 Then Me.Height = 376

            ' DART sessions hide the order-related and confirmation tabs.
            If gblVar.isDART Then

                TabControl1.TabPages.Remove(tpgOrdRelated)
                TabControl1.TabPages.Remove(tpgConf)

            End If

            Dim I As Integer
            ' Both hot key combos get the same list of value/description pairs from
            ' g_FuncKeysAvlb, with each key's ToString text as the description.
            For I = 0 To g_FuncKeysAvlb.Length - 1

                cmbChartKey.Items.Add(New clsValDescPair(g_FuncKeysAvlb(I), g_FuncKeysAvlb(I).ToString))
                cmbMktDepthKey.Items.Add(New clsValDescPair(g_FuncKeysAvlb(I), g_FuncKeysAvlb(I).ToString))

            Next I

            cmbChartKey.Enabled = optChartKey.Checked
            cmbMktDepthKey.Enabled = optMktDepthKey.Checked

            ' The order matters. m_oldGblPref is loaded first and then shown in the controls. The
            ' indices settings come from their own file, and Assign2GblPref copies the controls
            ' into gblPref, so both objects start equal.
            ReadValuesFromFile(m_sPrefFile)

            AssignFromGblPref(m_oldGblPref)

            IndicesPrefRelated()

            Assign2GblPref()

            ' Filling the controls fires their change handlers, which call ChgSaveBtnState.
            ' Disabling Apply and OK here resets the dialog to an unchanged state.
            btnApply.Enabled = False
            btnOK.Enabled = False

            ' The default quantity panel shows when cash or F&O trading is permitted. The product
            ' type controls show only with cash permission.
            pnlDefOrdQty.Visible = (gblVar.PermitCASH Or gblVar.PermitFNO)
            lblDefProdType.Visible = gblVar.PermitCASH
            pnlDefProdType.Visible = gblVar.PermitCASH

            pnlFetchLogic.Visible = (gblVar.ClientType = CLIENT_TYPE.DEALING OrElse gblVar.ClientType = CLIENT_TYPE.DART OrElse _
                                        gblVar.ClientType = CLIENT_TYPE.BRANCH OrElse gblVar.ClientType = CLIENT_TYPE.AD OrElse _
                                        gblVar.ClientType = CLIENT_TYPE.HO)

            ' The suppress-confirmation option is hidden when the broker rights fetch all clients'
            ' data for the books.
            chkSupressConfMsgs.Visible = Not gBrokerRights.GetAllClientsDataForBooks

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub IndicesPrefRelated()

        Try

            ' Left uninitialised, this is the default Color structure. A colour slot stored as
            ' Nothing therefore loads as that empty colour rather than failing.
            Dim nullColor As Color

            If IO.File.Exists(m_sFile) Then

                Dim arrlPref As New ArrayList
                Dim objFileIO As New clsFileIO
                objFileIO.ReadFile2ArrList(m_sFile, arrlPref)

                ' Item 0 is cast straight to Font. A file with fewer than five items makes an
                ' index throw, which is logged, and the text boxes are left unset.
                gblPref.IndicesFont = CType(arrlPref(0), Font)
                gblPref.IndicesColor = If(arrlPref(1), nullColor)
                gblPref.IndicesBkClr = If(arrlPref(2), nullColor)
                gblPref.IndicesUpColor = If(arrlPref(3), nullColor)
                gblPref.IndicesDnColor = If(arrlPref(4), nullColor)

                objFileIO = Nothing

            Else

                ' Defaults when m_sFile is absent: Arial 11 bold, black text, azure background,
                ' blue for up and red for down.
                gblPref.IndicesFont = New Font("Arial", 11, FontStyle.Bold)
                gblPref.IndicesColor = Color.Black
                gblPref.IndicesBkClr = Color.Azure
                gblPref.IndicesUpColor = Color.Blue
                gblPref.IndicesDnColor = Color.Red

            End If

            ' Mirrors the indices settings into the text boxes in the same way as the individual
            ' click handlers.
            txtIndicesFont.Text = Font2Str(gblPref.IndicesFont)
            txtIndicesFont.Font = New Font(txtIndicesFont.Font.Name, txtIndicesFont.Font.Size, gblPref.IndicesFont.Style)
            txtIndicesColor.BackColor = gblPref.IndicesColor
            txtIndicesBkClr.BackColor = gblPref.IndicesBkClr
            txtIndicesUpColor.BackColor = gblPref.IndicesUpColor
            txtIndicesDnColor.BackColor = gblPref.IndicesDnColor

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub optChartKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optChartKey.CheckedChanged

        Try

            ' The combo is usable only while its option button is selected. AfterFormLoad applies
            ' the same rule at start-up.
            cmbChartKey.Enabled = optChartKey.Checked
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub optMktDepthKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMktDepthKey.CheckedChanged

        Try

            cmbMktDepthKey.Enabled = optMktDepthKey.Checked
            ChgSaveBtnState(2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Marks group 1 as changed for option buttons whose values are read later, through
    ''' Assign2GblPref. Several check boxes listed here also have their own handlers for writing
    ''' gblPref.
    ''' </summary>
    Private Sub opt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDelivery.CheckedChanged, _
    optStopLoss.CheckedChanged, optBestBOPr.CheckedChanged, optMktPr.CheckedChanged, optTLQty.CheckedChanged, _
    optMktLot.CheckedChanged, optAtMkt.CheckedChanged, optAtLimit.CheckedChanged, optIntraDay.CheckedChanged, _
    optTrdValThous.CheckedChanged, optTrdValLakhs.CheckedChanged, optTrdValCrores.CheckedChanged, optMktDepthDblClick.CheckedChanged, _
    optMktDepthClick.CheckedChanged, optChartDblClick.CheckedChanged, optChartClick.CheckedChanged, chkAutoReconnectRC.CheckedChanged, chkSymbolStyle.CheckedChanged, chkAutoReconnectBC.CheckedChanged, chkAutoReconnectCS.CheckedChanged, chkInclBkdPL.CheckedChanged, chkInclPosn.CheckedChanged, chkPopHOMsgs.CheckedChanged

        Try

            ChgSaveBtnState(1)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub optAtMktAtLimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAtMkt.CheckedChanged, optAtLimit.CheckedChanged

        Try

            ' The default limit price applies only to limit orders. Choosing At Market greys it
            ' out, and At Limit enables it.
            lblDefLimitPr.Enabled = optAtLimit.Checked
            pnlDefLimitPr.Enabled = optAtLimit.Checked

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub optUDFQty_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optUDFQty.CheckedChanged

        Try

            ' The three default quantity boxes are editable only while the user-defined quantity
            ' option is selected.
            xtbBSEDefQty.Enabled = optUDFQty.Checked
            xtbNSEDefQty.Enabled = optUDFQty.Checked
            xtbFNODefQty.Enabled = optUDFQty.Checked

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub optAutoReconnect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoReconnectBC.CheckedChanged, chkAutoReconnectRC.CheckedChanged, chkSymbolStyle.CheckedChanged

        Try

            ' Writes the matching gblPref flag at once. opt_CheckedChanged handles the same check
            ' boxes and marks the change.
            If sender.Equals(chkSymbolStyle) Then
                gblPref.ApplyStyle2Symbol = chkSymbolStyle.Checked

            ElseIf sender.Equals(chkAutoReconnectRC) Then
                gblPref.AutoReconnectRC = chkAutoReconnectRC.Checked

            ElseIf sender.Equals(chkAutoReconnectBC) Then
                gblPref.AutoReconnectBC = chkAutoReconnectBC.Checked

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub xtb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xtbFNODefQty.TextChanged, xtbNSEDefQty.TextChanged, xtbBSEDefQty.TextChanged, xtbAmtFormat.TextChanged, xtbIdleTime.TextChanged, xtbClCdPrefix.TextChanged

        Try

            ChgSaveBtnState(1)
            ' m_bIdleTimeChgd records that the idle time text was edited, separately from the
            ' general change state.
            If sender.Equals(xtbIdleTime) Then m_bIdleTimeChgd = True

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub ReadValuesFromFile(ByVal sFile As String)

        Try

            ' Falls back to the Pref.dat beside the executable when the user's file does not
            ' exist. With neither, m_oldGblPref keeps the preferences in force.
            If Not IO.File.Exists(sFile) Then sFile = Application.StartupPath & "\Pref.dat"
            If Not IO.File.Exists(sFile) Then Exit Sub

            Dim objFileIO As New clsFileIO
            Dim arrlTmp As New ArrayList
            objFileIO.ReadBinaryFile(sFile, arrlTmp)
            ' The file holds a list whose first item is the GlobalPrefs object. If that item is
            ' Nothing, a new GlobalPrefs is used. An empty list throws, which is logged, and
            ' m_oldGblPref is left unchanged.
            m_oldGblPref = If(arrlTmp(0), New GlobalPrefs)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub SaveValuesToFile(ByVal sFile As String)

        Try

            Dim objFileIO As New clsFileIO
            Dim arrlSave As New ArrayList
            ' The whole gblPref object is wrapped in a one-item list, matching what
            ' ReadValuesFromFile expects at index 0.
            arrlSave.Add(gblPref)

            ' The folder is everything before the last backslash. For example, D:\Data\Pref.dat
            ' gives D:\Data, which is created if missing. A path without a backslash makes
            ' Substring throw, and the error is logged without saving.
            Dim sDir As String = sFile.Substring(0, sFile.LastIndexOf("\"))
            If Not IO.Directory.Exists(sDir) Then IO.Directory.CreateDirectory(sDir)

            objFileIO.Serialize2File(arrlSave, sFile)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

End Class
