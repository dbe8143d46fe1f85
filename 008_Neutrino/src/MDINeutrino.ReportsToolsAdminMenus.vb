' Routes the main window's Reports, Messages, Tools, Web, Funds and Admin menu clicks to child
' windows, server requests and local settings, and cascades the open child windows. Most window
' handlers share one pattern: a global form reference is rebuilt only when it is Nothing or
' disposed, then made an MDI child of this form, set topmost and passed to ShowForm, so repeated
' clicks reuse one instance. Some handlers show their window first and then call a Req routine to
' ask for its data. The ad hoc limit upload reads a chosen CSV through File2Dt and sends the
' resulting table with SendDt2RC. Every handler catches its own exceptions and passes them to
' ErrorLog, so a failure does not escape the event.
Imports System.IO
Imports ClassLibrary
Imports GalneVex.Custom
Imports GalneVex.mdlAdmin

Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

#Region " Menu Handlers "

    ''' <summary>
    ''' Shared by the menu item and the toolbar button; sender is passed through unchanged to
    ''' OpenMarginRep.
    ''' </summary>
    Private Sub mnuReports_Margin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReports_Margin.Click, tsbMargin.Click
        Try
            OpenMarginRep(sender)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuUpdMargin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUpdMargin.Click
        Try
            ' Called with no arguments, unlike the broker-level reset further down, which passes
            ' an empty code and eClientType.BrokerLevel.
            ModifyMargin()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuReports_Holdings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReports_Holdings.Click
        Try
            OpenHoldingsWindow()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuReports_MgnSumm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports_MgnSumm.Click
        Try
            ' A new form is built only when none exists or the last one was disposed; otherwise
            ' the same instance is reused and brought forward by ShowForm.
            If (g_objFrmMgnSumm Is Nothing) OrElse g_objFrmMgnSumm.IsDisposed Then g_objFrmMgnSumm = New frmMgnSumm(New Rectangle())
            With g_objFrmMgnSumm
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                ShowForm(g_objFrmMgnSumm)
                .Focus()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuReports_HAMgnSumm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports_HAMgnSumm.Click
        Try
            ' Uses its own global, separate from the plain margin summary, so both summaries can
            ' exist at once even though they share the frmMgnSumm type.
            If (g_objFrmHAMgnSumm Is Nothing) OrElse g_objFrmHAMgnSumm.IsDisposed Then g_objFrmHAMgnSumm = New frmMgnSumm(New Rectangle())
            With g_objFrmHAMgnSumm
                .MdiParent = Me
                ' HighAlert is set on every click, so a reused instance also keeps the flag.
                .HighAlert = True
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                ShowForm(g_objFrmHAMgnSumm)
                .Focus()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub


    Private Sub mnuTrdFileBO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrdFileBO.Click
        Try
            ReqTradeFile()
            ' The message confirms only that the request was sent; it is shown straight after
            ' ReqTradeFile returns.
            ShowMsg("Sent request for Trade File for Backoffice", eMsgType.SysMsg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuQryBooks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQryBooks.Click
        Try

            If (g_ofrmQryBooks Is Nothing) OrElse g_ofrmQryBooks.IsDisposed Then g_ofrmQryBooks = New frmQryBooks(New Rectangle())
            With g_ofrmQryBooks
                .MdiParent = Me
                .StartPosition = FormStartPosition.CenterParent
                .TopMost = True
                ' The Name given here is the same string as the global's name, matching the keys
                ' other handlers pass to Add2HT.
                .Name = "g_ofrmQryBooks"
            End With
            ShowForm(g_ofrmQryBooks)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuCombRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCombRep.Click
        Try
            If (g_ofrmCombRep Is Nothing) OrElse g_ofrmCombRep.IsDisposed Then g_ofrmCombRep = New frmCombinedRep(New Rectangle())
            With g_ofrmCombRep
                .MdiParent = Me
                .StartPosition = FormStartPosition.CenterParent
                .TopMost = True
                .Name = "g_ofrmCombRep"
            End With
            ShowForm(g_ofrmCombRep)
            ' The request is sent only after the window has been created and shown.
            ReqCombRep()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Private Sub mnuMessages_Confirmations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMessages_Confirmations.Click, mnuMessages_ExchMessages.Click, tsbConfMsgs.Click, tsbExchMsgs.Click, mnuMessages_HOMessages.Click, mnuMessages_SysMessages.Click
        Try
            ' Any of these clicks counts as user activity, so the last-activity timestamp is
            ' refreshed before the tab is chosen.
            g_LastKeyPressAt = GetDate()

            ' The sender is matched by identity, so a menu item and its toolbar twin select the
            ' same tab.
            If sender.Equals(mnuMessages_Confirmations) OrElse sender.Equals(tsbConfMsgs) Then
                tabMessages.SelectedTab = tabConfMsgs
            ElseIf sender.Equals(mnuMessages_ExchMessages) OrElse sender.Equals(tsbExchMsgs) Then
                tabMessages.SelectedTab = tabExchMsgs
            ElseIf sender.Equals(mnuMessages_HOMessages) Then
                ' Head office messages select a page in tabResearch, not in tabMessages like the
                ' other choices.
                tabResearch.SelectedTab = tpgLiveCalls
            ElseIf sender.Equals(mnuMessages_SysMessages) Then
                tabMessages.SelectedTab = tabSysMsgs
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub mnuTool_TM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_TM.Click
        Try
            Dim strQues As String = String.Empty
            Dim iMsgCode As MessageCodes

            ' The question and message code both follow the current state, so the one menu item
            ' works as a toggle between registering and removing.
            If gblVar.isTMDefined Then
                strQues = "Do you want to Remove the registration of this PC as your Trusted Machine ?"
                iMsgCode = GalneVex.Custom.MessageCodes.RemoveTM
            Else
                strQues = "Do you want to register this PC as your Trusted Machine ?"
                iMsgCode = GalneVex.Custom.MessageCodes.SetTM
            End If

            If MsgBoxResult.Yes = MsgBox(strQues, MsgBoxStyle.YesNo + MsgBoxStyle.Question, g_sAppName) Then
                ' Both flags are set locally as soon as the request is sent: SetTM makes
                ' isTMDefined and isTM True, RemoveTM makes both False, and then the menu is
                ' refreshed.
                RequestTM(iMsgCode)
                gblVar.isTMDefined = (iMsgCode = GalneVex.Custom.MessageCodes.SetTM)
                gblVar.isTM = (iMsgCode = GalneVex.Custom.MessageCodes.SetTM)
                SetTrustedMachineMenuStatus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuTool_Bind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_Bind.Click
        Try
            Dim strQues As String = String.Empty
            Dim iMsgCode As MessageCodes

            If gblVar.isIDBound Then
                strQues = "Do you want to Remove the Binding of the ID: " & gblVar.UserID & " from this PC?"
                iMsgCode = MessageCodes.RemoveBind
            Else
                strQues = "Do you want to Bind the ID: " & gblVar.UserID & " to this PC?"
                iMsgCode = MessageCodes.SetBind
            End If

            If MsgBoxResult.Yes = MsgBox(strQues, MsgBoxStyle.YesNo + MsgBoxStyle.Question, g_sAppName) Then
                ' Only isIDBound changes here; the menu refresh is the same one used by the
                ' trusted machine toggle.
                RequestBind(iMsgCode)
                gblVar.isIDBound = (iMsgCode = MessageCodes.SetBind)
                SetTrustedMachineMenuStatus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuTool_Settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_Settings.Click
        Try
            ' The key given to Add2HT is the same string assigned to the form's Name below.
            Add2HT("g_objFrmPref", sender)
            If (g_objFrmPref Is Nothing) OrElse g_objFrmPref.IsDisposed Then g_objFrmPref = New frmPreferences()
            With g_objFrmPref
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objFrmPref"
            End With
            ShowForm(g_objFrmPref)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuTool_IndicesTB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_IndicesTB.Click
        Try
            ' The caption holds the state: a caption beginning "Hide" means the toolbar is
            ' showing, so this click hides it and the caption flips to "Show", and the next click
            ' reverses both.
            If mnuTool_IndicesTB.Text.StartsWith("Hide") Then
                mnuTool_IndicesTB.Text = "Show Indices Toolbar"
                tlsIndices.Visible = False
            Else
                mnuTool_IndicesTB.Text = "Hide Indices Toolbar"
                tlsIndices.Visible = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuTool_IconTB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_IconTB.Click
        Try
            ' Same caption-as-state toggle as the indices toolbar, applied to the icon toolbar.
            If mnuTool_IconTB.Text.StartsWith("Hide") Then
                mnuTool_IconTB.Text = "Show Icon Toolbar"
                tlsNeutrino.Visible = False
            Else
                mnuTool_IconTB.Text = "Hide Icon Toolbar"
                tlsNeutrino.Visible = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuWebLinks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWeb_NSE.Click, mnuWeb_BSE.Click, mnuWeb_SEBI.Click, mnuWeb_Broker.Click, mnuWeb_BrokerBkOff.Click, mnuWeb_ICEX.Click, mnuWeb_MCX.Click, mnuWeb_NCDEX.Click, mnuWeb_FMC.Click, mnuWeb_NCDEXMarginFile.Click, mnuWeb_MCXMarginFile.Click, mnuWeb_UCX.Click, mnuWeb_PM.Click, mnuWeb_Grievance.Click
        Try
            ' Each sender maps either to a fixed address or to a value read at click time; a
            ' sender that matches none opens nothing.
            If sender.Equals(mnuWeb_NSE) Then
                ShowWebPage("www.nseindia.com")
            ElseIf sender.Equals(mnuWeb_BSE) Then
                ShowWebPage("www.bseindia.com")
            ElseIf sender.Equals(mnuWeb_ICEX) Then
                ShowWebPage("www.icexindia.com")
            ElseIf sender.Equals(mnuWeb_SEBI) Then
                ShowWebPage("www.sebi.gov.in")
            ElseIf sender.Equals(mnuWeb_MCX) Then
                ShowWebPage("http://www.mcxindia.com/")
            ElseIf sender.Equals(mnuWeb_FMC) Then
                ShowWebPage("http://www.fmc.gov.in/")
            ElseIf sender.Equals(mnuWeb_NCDEX) Then
                ShowWebPage("http://www.ncdex.com/")
            ElseIf sender.Equals(mnuWeb_UCX) Then
                ShowWebPage("www.ucxindia.com")
            ElseIf sender.Equals(mnuWeb_PM) Then
                ShowWebPage("www.pm-portal.example")
            ElseIf sender.Equals(mnuWeb_Grievance) Then
                ' A new reader over config.cfg in the startup folder is created on each click, and
                ' the address comes from the GrievanceLink key.
                Dim oPersist As clsPersistValues = New clsPersistValues(Application.StartupPath & "\config.cfg")
                Dim sWebAddress As String = oPersist.ReadValue("GrievanceLink")
                ShowWebPage(sWebAddress)
            ElseIf sender.Equals(mnuWeb_MCXMarginFile) Then
                Dim oPersist As clsPersistValues = New clsPersistValues(Application.StartupPath & "\config.cfg")
                Dim sWebAddress As String = oPersist.ReadValue("MCXMgnFile")
                ShowWebPage(sWebAddress)
            ElseIf sender.Equals(mnuWeb_NCDEXMarginFile) Then
                Dim oPersist As clsPersistValues = New clsPersistValues(Application.StartupPath & "\config.cfg")
                Dim sWebAddress As String = oPersist.ReadValue("NCDEXMgnFile")
                ShowWebPage(sWebAddress)
            ElseIf sender.Equals(mnuWeb_Broker) Then
                ShowWebPage(gBrokerRights.BrokerWebSite)
            ElseIf sender.Equals(mnuWeb_BrokerBkOff) Then
                ' Client type 5 is sent to the dealer back-office address from gBrokerRights, and
                ' every other type goes to the general back-office address.
                If gblVar.ClientType = 5 Then
                    ShowWebPage(gBrokerRights.BODealerURL)
                Else
                    ShowWebPage(gBrokerRights.BackOffURL)
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuFundsPayinPayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFundsPayin.Click, mnuFundsPayout.Click
        Try
            If g_objfrmFundPayin Is Nothing OrElse g_objfrmFundPayin.IsDisposed Then g_objfrmFundPayin = New frmFundPayin(New Rectangle())
            If g_oFrmWebLinks Is Nothing OrElse g_oFrmWebLinks.IsDisposed Then g_oFrmWebLinks = New frmTabsWL

            With g_oFrmWebLinks
                .MdiParent = Me
                ' The user ID is encrypted with Encrypt2Bytes and passed with the site to the
                ' window's own ShowWebPage, which is not the form-level ShowWebPage used by the
                ' web link handler.
                Dim cEncrypt As clsAccordEncrypt = New clsAccordEncrypt()
                If sender.Equals(mnuFundsPayin) Then
                    .ShowWebPage(gBrokerRights.PayinSite, cEncrypt.Encrypt2Bytes(gblVar.UserID))
                ElseIf sender.Equals(mnuFundsPayout) Then
                    .ShowWebPage(gBrokerRights.PayoutSite, cEncrypt.Encrypt2Bytes(gblVar.UserID))
                End If

                .BringToFront()
                ' The window is first hidden and fully transparent, then shown, made visible and
                ' set opaque, in that order.
                .Opacity = 0
                .Visible = False
                .Show()
                .Visible = True
                .Opacity = 1
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuAdminScripLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdminScripLevel.Click
        Try
            Add2HT("g_objfrmScripLevel", sender)
            If (g_objFrmScripLevel Is Nothing) OrElse g_objFrmScripLevel.IsDisposed Then g_objFrmScripLevel = New frmScripLevel
            With g_objFrmScripLevel
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objfrmScripLevel"
            End With
            ShowForm(g_objFrmScripLevel)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuAdminClientLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdminClientLevel.Click
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuAdminLogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdminLogs.Click
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuAdminBrokerLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdminBrokerLevel.Click
        Try
            Add2HT("g_objFrmBrokerLevel", sender)
            If (g_objFrmBrokerLevel Is Nothing) OrElse g_objFrmBrokerLevel.IsDisposed Then g_objFrmBrokerLevel = New frmBrokerLevel
            With g_objFrmBrokerLevel
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objFrmBrokerLevel"
            End With
            ShowForm(g_objFrmBrokerLevel)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuResetLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetLimit.Click
        Try
            ' Resets the limit at broker level with an empty client code, unlike the no-argument
            ' ModifyMargin call from the update margin item.
            ModifyMargin("", eClientType.BrokerLevel)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuBadOrds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBadOrds.Click
        Try
            Add2HT("g_ofrmBadOrds", sender)
            If (g_ofrmBadOrds Is Nothing) OrElse g_ofrmBadOrds.IsDisposed Then g_ofrmBadOrds = New frmBadOrders(New Rectangle())
            With g_ofrmBadOrds
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmBadOrds"
            End With
            ShowForm(g_ofrmBadOrds)
            ' Bad orders are requested only after their window has been shown.
            ReqBadOrders()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuAdhoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdhoc.Click
        Try
            Dim oFileDialog As New OpenFileDialog
            oFileDialog.InitialDirectory = Application.StartupPath
            oFileDialog.Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"

            ' If the dialog is cancelled, nothing is read and nothing is sent.
            If oFileDialog.ShowDialog = DialogResult.OK Then
                Dim dtRecs As DataTable = File2Dt(oFileDialog.FileName)
                ' A table with no rows means the file was empty or one of its lines failed. Either
                ' way the message box is shown and nothing is sent.
                If Not dtRecs Is Nothing AndAlso dtRecs.Rows.Count > 0 Then
                    ' After the file rows, one extra row is appended with only ClientCode set to
                    ' the logged-in user's ID; its Adhoc and MgnMult stay DBNull. AcceptChanges
                    ' then marks every row unchanged before the table is sent.
                    Dim drNew As DataRow = dtRecs.Rows.Add()
                    drNew("ClientCode") = gblVar.UserID
                    dtRecs.AcceptChanges()
                    SendDt2RC(dtRecs, MessageCodes.AdHocLimit)
                Else
                    MsgBox("Error when attempting to send records to Server")
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a headerless CSV of ClientCode, Adhoc, MgnMult into a table. It always returns a
    ''' table, never Nothing. If a line fails, the error is logged and the table comes back
    ''' with no rows.
    ''' </summary>
    Private Function File2Dt(ByVal sFile As String) As DataTable
        ' The columns are typed, so each string field is converted when it is assigned. A value
        ' that cannot convert, such as text in Adhoc, throws and lands in the Catch.
        Dim dtRecords As DataTable = New DataTable
        Try
            dtRecords.Columns.Add("ClientCode", GetType(String))
            dtRecords.Columns.Add("Adhoc", GetType(Double))
            dtRecords.Columns.Add("MgnMult", GetType(Integer))

            Dim sAllRecords() As String
            ' FileShare.ReadWrite lets the file be read even while another program has it open for
            ' writing.
            Using fsRecords As FileStream = New FileStream(sFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using sRecords As StreamReader = New StreamReader(fsRecords)
                    ' The whole file is read at once and split only on CR LF pairs.
                    sAllRecords = Split(sRecords.ReadToEnd, vbCrLf)
                End Using
            End Using
            For Each sLine As String In sAllRecords
                ' Blank entries are skipped, including the empty one left after a trailing CR LF.
                If Not sLine = "" Then
                    ' For example, the line C001,5000,2 gives ClientCode C001, Adhoc 5000.0 and
                    ' MgnMult 2. Any fields beyond the third are ignored, and a line with fewer
                    ' than three fields throws.
                    Dim sFields() As String = sLine.Split(","c)
                    Dim drNew As DataRow = dtRecords.Rows.Add()
                    drNew("ClientCode") = sFields(0)
                    drNew("Adhoc") = sFields(1)
                    drNew("MgnMult") = sFields(2)
                End If
            Next
            dtRecords.AcceptChanges()
        Catch ex As Exception
            ErrorLog(ex)
            ' Any failure removes every row read so far, so the caller sees zero rows rather than
            ' a partial table.
            dtRecords.Rows.Clear()
        End Try
        Return (dtRecords)
    End Function

#End Region

#Region " Windows Menu Handlers "

    Private Sub mnuWindows_Cascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindows_Cascade.Click
        Try
            Dim intChildX As Integer
            Dim intChildY As Integer
            Dim intChildCount As Integer
            Dim intChildHeight As Integer
            Dim intChildWidth As Integer

            Dim ctlMDI As MdiClient

            ' At most 12 children are counted when sizing, which limits how far the window sizes
            ' shrink.
            intChildCount = Math.Min(12, Me.MdiChildren.Length)

            ctlMDI = Me.GetMDIClient()

            'Calculating new child height and width
            intChildWidth = ctlMDI.Width - ((intChildCount - 1) * 10) - 4
            ' Each counted child after the first takes 10 pixels off the width and 15 off the
            ' height, less 4 for the border. For example, 3 children in an 800 by 600 client give
            ' 776 by 566, placed at (0,0), (10,15) and (20,30).
            intChildHeight = ctlMDI.Height - ((intChildCount - 1) * 15) - 4

            For Each frmChild As Form In Me.MdiChildren
                ' Hidden children are neither moved nor counted in the offset, so visible windows
                ' step on without gaps.
                If frmChild.Visible Then
                    frmChild.Bounds = New Rectangle(intChildX, intChildY, intChildWidth, intChildHeight)
                    ' Each visible child is focused in turn as it is placed, so the last one
                    ' placed is the one left active.
                    frmChild.Focus()

                    'Point for next child form
                    intChildX += 10
                    intChildY += 15
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region


End Class
