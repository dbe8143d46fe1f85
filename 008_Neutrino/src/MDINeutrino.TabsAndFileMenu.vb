' Main-window code for an MDI form: it owner-draws the tab headers of three tab controls, undocks
' a tab page on left double-click, and forces a logoff when the login date has passed. It also
' toggles a splitter, keeps two panels positioned over a toolbar text box, and handles the File
' and Market menus. Most menu handlers follow one pattern: call Add2HT with the global's name and
' the sender, build the form again only if the global is Nothing or disposed, set MdiParent,
' TopMost and Name, and then call ShowForm. Workspaces are saved and loaded as one Hashtable per
' named entry in a per-user SavedWS.dat through clsSL. Logout runs later through BeginInvoke, and
' it keeps the user id until the logoff forms are closed.
Imports System.Windows.Forms.Screen
Imports System.Windows.Forms
Imports ClientServer
Imports ClientServer.modCommon
Imports ClassLibrary
Imports System.Windows.Forms.SystemInformation
Imports System.Threading
Imports System.Drawing
Imports System.Globalization.CultureInfo
Imports CollectionMgmt
Imports Microsoft.VisualBasic

Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

#Region " Form Code "

    ''' <summary>
    ''' Only a left double-click undocks; the page under the tab header goes to m_objTDUMsgs.Undock,
    ''' and any exception is logged rather than raised to the UI.
    ''' </summary>
    Private Sub tabMessages_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabMessages.MouseDoubleClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                m_objTDUMsgs.Undock(tabMessages.SelectedTab)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Owner-draw handler for the exchange-message tab headers. It paints the background first and
    ''' then draws bold, centered text inside GetTabRect for the same index, so text and background
    ''' stay aligned.
    ''' </summary>
    Private Sub tpgTabExchMsgs_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tpgTabExchMsgs.DrawItem
        Try
            Dim TextBrush As Brush
            Dim TextFont As Font

            Dim g As Graphics

            Dim CurrentTab As TabPage = tpgTabExchMsgs.TabPages.Item(e.Index)

            Dim StrFormat As StringFormat

            ' The equality test matches only when Selected is the only state flag; a state such as
            ' Selected plus Focus takes the Else branch. tabResearch_DrawItem instead masks the
            ' flag with And.
            If e.State = DrawItemState.Selected Then
                ' The text colour comes from GetContrastColor on the same fixed RGB(0,51,51) that
                ' fills the selected tab, so the text stays readable against that fill.
                TextBrush = New System.Drawing.SolidBrush(GetContrastColor(System.Drawing.Color.FromArgb(CType(0, Byte), CType(51, Byte), CType(51, Byte))))
                g = e.Graphics
                Using br As New SolidBrush(System.Drawing.Color.FromArgb(CType(0, Byte), CType(51, Byte), CType(51, Byte)))
                    g.FillRectangle(br, e.Bounds)
                End Using
            Else
                TextBrush = New SolidBrush(e.ForeColor)
                e.DrawBackground()
            End If

            ' A new bold font, brush and StringFormat are made on every paint, so all three are
            ' disposed at the end of each call.
            TextFont = New Font(Me.Font, FontStyle.Bold)
            StrFormat = New StringFormat()

            StrFormat.Alignment = StringAlignment.Center
            StrFormat.LineAlignment = StringAlignment.Center

            e.Graphics.DrawString(CurrentTab.Text, TextFont, TextBrush, tpgTabExchMsgs.GetTabRect(e.Index), StrFormat)
            TextBrush.Dispose() : TextFont.Dispose() : StrFormat.Dispose()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tpgTabExchMsgs_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tpgTabExchMsgs.MouseDoubleClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Same undock rule as tabMessages, but the page goes to the exchange-message
                ' undock object m_objTDUExchMsgs.
                m_objTDUExchMsgs.Undock(tpgTabExchMsgs.SelectedTab)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks a background for each research-area tab in priority order: selected tab dark blue,
    ''' then fixed colours for the Research, News and LiveCalls pages, then an RGB colour taken from
    ''' the tab's Tag, and CadetBlue otherwise.
    ''' </summary>
    Private Sub tabResearch_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabResearch.DrawItem

        Try
            Dim TextBrush As Brush
            Dim g As Graphics
            Dim BackColor As Color

            Dim CurrentTab As TabPage = tabResearch.TabPages.Item(e.Index)

            Dim StrFormat As StringFormat

            If (e.State And DrawItemState.Selected) <> 0 Then
                BackColor = g_clrDARKBLUE
            ElseIf CurrentTab Is tpgResearch Then
                BackColor = g_cCOLOR_RESEARCH_MSG
            ElseIf CurrentTab Is tpgNews Then
                BackColor = g_cCOLOR_NEWS_MSG
            ElseIf CurrentTab Is tpgLiveCalls Then
                BackColor = g_cCOLOR_LIVECALLS_MSG

            ElseIf IsNothing(CurrentTab.Tag) = False AndAlso CurrentTab.Tag.ToString.Contains(",") Then
                ' Example: Tag "N_12,34,56" loses its "N_" prefix and splits into "12","34","56",
                ' which gives Color.FromArgb(12,34,56). A part that is missing or not numeric
                ' throws, and the exception is logged.
                Dim arrColor() As String = Split(Replace(CStr(CurrentTab.Tag), "N_", ""), ",")
                BackColor = Color.FromArgb(CInt(arrColor(0)), CInt(arrColor(1)), CInt(arrColor(2)))

            Else
                BackColor = System.Drawing.Color.CadetBlue
            End If

            ' A Tag of "Blink" overrides the chosen background. Even values of m_iBlinkCnt paint
            ' an opaque orange fill with wheat text and set the timer interval to 750; odd values
            ' paint the default background and set it to 250, so the highlighted phase lasts three
            ' times as long.
            If CurrentTab.Tag IsNot Nothing AndAlso CurrentTab.Tag.ToString = "Blink" Then
                If m_iBlinkCnt Mod 2 = 0 Then
                    TextBrush = New SolidBrush(Color.Wheat)
                    g = e.Graphics
                    Using br As New SolidBrush(Color.FromArgb(CType(255, Byte), CType(227, Byte), CType(122, Byte), CType(8, Byte)))
                        g.FillRectangle(br, e.Bounds)
                    End Using
                    m_BlinkTimer.Interval = 750
                Else
                    TextBrush = New SolidBrush(e.ForeColor)
                    e.DrawBackground()
                    m_BlinkTimer.Interval = 250
                End If
            Else
                g = e.Graphics
                Using br As New SolidBrush(BackColor)
                    g.FillRectangle(br, e.Bounds)
                End Using
                TextBrush = New SolidBrush(Color.White)
            End If

            Dim TextFont As Font

            ' TextFont points to the form's own font, not a copy, so only the brush and the format
            ' are disposed at the end; disposing this font would break later drawing on the form.
            TextFont = Me.Font
            StrFormat = New StringFormat()

            StrFormat.Alignment = StringAlignment.Center
            StrFormat.LineAlignment = StringAlignment.Center

            ' Side-aligned tabs get vertical text so the label fits the tall, narrow header.
            If tabResearch.Alignment = TabAlignment.Left OrElse tabResearch.Alignment = TabAlignment.Right Then
                StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft Or StringFormatFlags.DirectionVertical
            End If
            e.Graphics.DrawString(CurrentTab.Text, TextFont, TextBrush, tabResearch.GetTabRect(e.Index), StrFormat)
            TextBrush.Dispose() : StrFormat.Dispose()

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub tabResearch_MouseCaptureChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabResearch.MouseCaptureChanged

    End Sub

    Private Sub tabResearch_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tabResearch.MouseDoubleClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Research tabs undock through m_objTDURes on a left double-click, with the same
                ' rule as the other two tab controls.
                m_objTDURes.Undock(tabResearch.SelectedTab)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Forces a logoff when the session began on an earlier day. The check passes only while the
    ''' clock is between 01:31 and 01:59. Example: a login yesterday and a tick at 01:45 log off,
    ''' while ticks at 01:30 or 02:10 do not. So the timer interval has to be shorter than that
    ''' window, or a tick can miss it.
    ''' </summary>
    Private Sub OnDtTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            If g_dLoginDt.Date < Now.Date AndAlso Now.Hour = 1 AndAlso Now.Minute > 30 Then
                ' The timer is switched off before the user is disconnected, so a later tick can't
                ' start the disconnect and exit a second time while the message box is open.
                m_DtTimer.Enabled = False
                m_DtTimer.Stop()
                If g_objBC.IsConnected Then g_objBC.Disconnect("Unknown Reason")
                RequestLogOff()
                MsgBox("System timed out on account of date change")
                m_bExit = True
                Application.Exit()
            End If
        Catch ex As Exception
            ' Errors here are shown in a message box instead of being passed to ErrorLog.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Tag holds the position before the last toggle. Example: at 300 the first double-click moves
    ''' to 15 and stores 300; the next one goes back to 300 and stores 15, so the splitter keeps
    ''' switching between the two.
    ''' </summary>
    Private Sub Splitter2_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Splitter2.DoubleClick
        Try
            Dim iVal As Integer = Splitter2.SplitPosition
            If IsNothing(Splitter2.Tag) Then
                Splitter2.SplitPosition = 15
            Else
                Splitter2.SplitPosition = CInt(Splitter2.Tag)
            End If
            Splitter2.Tag = iVal
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps pnlMgnMtrL one pixel inside the top-left corner of the tool strip's text box, and
    ''' pnlMgnMtrR right next to it on the same row. This runs only when the location changes, not
    ''' when the size changes.
    ''' </summary>
    Private Sub tstMgnMtr_LocationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstMgnMtr.LocationChanged
        Try
            pnlMgnMtrL.Left = tstMgnMtr.TextBox.Left + 1
            pnlMgnMtrL.Top = tstMgnMtr.TextBox.Top + 1
            pnlMgnMtrR.Left = pnlMgnMtrL.Left + pnlMgnMtrL.Width
            pnlMgnMtrR.Top = pnlMgnMtrL.Top
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " ToolStrip / Menu Event Handlers "

    ''' <summary>
    ''' Shared by the menu item and the toolbar button. The login form is reused while it still
    ''' exists and is placed in the middle of the MDI client area after it is shown.
    ''' </summary>
    Private Sub mnuFile_Login_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile_Login.Click, tsbLogin.Click
        '---------------------------------------------
        '   Purpose:    Login event
        '---------------------------------------------
        Try
            Add2HT("g_objFrmLogin", mnuFile_Login)
            Add2HT("g_objFrmLogin", tsbLogin)

            Dim MDIRect As Rectangle = New Rectangle(0, 0, 0, 0)

            '  Get the size of the MDI client
            For Each Ctl As Control In Me.Controls
                ' The MdiClient child holds the area where child forms live; if none is found,
                ' MDIRect stays empty and the form keeps the location that ShowForm gave it.
                If TypeOf Ctl Is MdiClient Then
                    MDIRect = DirectCast(Ctl, MdiClient).ClientRectangle
                    Exit For
                End If
            Next

            If g_objFrmLogin Is Nothing OrElse g_objFrmLogin.IsDisposed Then
                Dim r As Rectangle = New Rectangle(0, 0, 0, 0)
                g_objFrmLogin = New frmLogin(r)
            End If

            With g_objFrmLogin
                .MdiParent = Me
                .StartPosition = FormStartPosition.CenterParent
                .TopMost = True
                .Name = "g_objFrmLogin"
            End With

            ShowForm(g_objFrmLogin, False)

            '  Center the Login Form in the MDI client
            If Not MDIRect.IsEmpty Then
                ' Example: a 1000x700 client and a 400x300 form give (300,200); integer division
                ' rounds odd differences down.
                g_objFrmLogin.Location = New Point((MDIRect.Width - g_objFrmLogin.Width) \ 2, (MDIRect.Height - g_objFrmLogin.Height) \ 2)
            End If

            g_LastKeyPressAt = GetDate()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuFile_LogOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_LogOut.Click, tsbLogout.Click
        ' The logout hides this item; Mono still reads the item after the click (its mouse-up), so it runs after that.
        BeginInvoke(New MethodInvoker(AddressOf LogOut))
    End Sub

    ''' <summary>
    ''' The order matters here. Menus are disabled first. UserID is saved before RequestLogOff and
    ''' written back after it, so CloseFormsOnLogOff still runs with the logged-in id. Only then are
    ''' UserID and ClientCode cleared and links closed.
    ''' </summary>
    Private Sub LogOut()
        ' -       -------------------------------------------------------------------------------------------
        '   Purpose : Logout from the LAN Server.
        ' -       -------------------------------------------------------------------------------------------

        Try
            ' Answering No leaves the session and menus untouched.
            If MsgBox("Do you want to logout ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, g_sAppName) = MsgBoxResult.Yes Then

                '--- Change the settings of Menu and Right clicks ---

                ChangeMDIMenuStatus(False, False)

                '--- LogOut ---
                Dim sTemp As String = gblVar.UserID
                RequestLogOff()
                gblVar.UserID = sTemp

                '--- Close the current open flash windows ---
                CloseFormsOnLogOff()

                gblVar.UserID = String.Empty
                gblVar.ClientCode = String.Empty

                CloseAlllinks()
                ' The closed windows held the keyboard: the main window takes it, so that its
                ' shortcuts (Ctrl+L) work again.
                Me.Focus()
                '---Inorder To Make The Login Window Appear in Foucs---

                System.Windows.Forms.Application.DoEvents()

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the lock window through ShowLockWin with an empty rectangle, as the other delegating
    ''' handlers in this file do.
    ''' </summary>
    Private Sub mnuFile_Lock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Lock.Click
        ShowLockWin(sender, New Rectangle(0, 0, 0, 0))

    End Sub

    ''' <summary>
    ''' The transaction-password dialog uses the same frmChgPwd class as the login-password dialog
    ''' but keeps its own global, so both can be open at once. TransPwd is set to True on every
    ''' call, even for a reused instance.
    ''' </summary>
    Private Sub mnuFile_ChangeTransPwd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_ChangeTransPwd.Click
        Try
            Add2HT("g_objFrmChgTransPwd", sender)
            If g_objFrmChgTransPwd Is Nothing OrElse g_objFrmChgTransPwd.IsDisposed Then
                Dim r As Rectangle = New Rectangle(0, 0, 0, 0)
                g_objFrmChgTransPwd = New frmChgPwd(r)
            End If

            With g_objFrmChgTransPwd
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .TransPwd = True
                .Name = "g_objFrmChgTransPwd"
            End With


            ShowForm(g_objFrmChgTransPwd, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub mnuFile_ChangePassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_ChangePassword.Click
        Try
            Add2HT("g_objFrmChgPwd", sender)

            If g_objFrmChgPwd Is Nothing OrElse g_objFrmChgPwd.IsDisposed Then
                Dim r As Rectangle = New Rectangle(0, 0, 0, 0)
                g_objFrmChgPwd = New frmChgPwd(r)
            End If

            With g_objFrmChgPwd
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objFrmChgPwd"
            End With

            ShowForm(g_objFrmChgPwd, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one Hashtable from the save details of every MDI child, plus the main form's name
    ''' mapped to g_slIndices and "Algos" mapped to g_objRngAlgos. Hashtable.Add throws on a
    ''' duplicate key, so two entries with the same key stop the save, and ErrorLog records it.
    ''' </summary>
    Private Sub mnuFile_SaveWS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_SaveWS.Click
        Try
            Dim iVal1, iVal2 As Integer

            iVal1 = 0 : iVal2 = 0

            Dim h As New Collections.Hashtable
            '-- 1. collect all the MDI Child Forms
            For Each frm As Form In MdiChildren
                ' iVal1 and iVal2 start at zero and go to GetDet2Save for every child, together
                ' with the upper-cased form name that is used as its identity.
                Dim arr As ArrayList = GetDet2Save(iVal1, iVal2, frm.Name.ToUpper, frm, True)
                For Each dic As DictionaryEntry In arr
                    h.Add(dic.Key, dic.Value)
                Next
            Next

            h.Add(Me.Name, g_slIndices)
            h.Add("Algos", g_objRngAlgos)
            '-- 2. Put them in ArrayList
            Dim arr1 As New ArrayList
            ' The table is wrapped in a one-item ArrayList; mnuFile_LoadWS_Click casts the stored
            ' value back to ArrayList before RestoreLastWS.
            arr1.Add(h)

            '3. Show the Dialog
            Dim objSL As New clsSL(Application.StartupPath & "\" & gblVar.UserID & "\SavedWS.dat", "")
            objSL.DialogTitle = "Saved Workspaces"
            objSL.ColumnName = "Name of Saved Workspaces"

            ' m_sSavedWS is the name of the workspace loaded last, and it goes to SaveList with
            ' the list; Save2File then writes the store to disk.
            objSL.SaveList(arr1, m_sSavedWS, True)
            objSL.Save2File()


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub mnuFile_LoadWS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_LoadWS.Click
        Try
            Dim arr As ArrayList

            Dim objSavedWS As New clsSL(Application.StartupPath & "\" & gblVar.UserID & "\SavedWS.dat", "")
            objSavedWS.DialogTitle = "Saved Workspaces"
            objSavedWS.ColumnName = "Name of Saved Workspaces"

            objSavedWS.LoadList()

            ' With no entry selected nothing changes; the open windows are closed only after a
            ' workspace has been picked.
            If objSavedWS.SelectedKey <> String.Empty Then
                arr = CType(objSavedWS.GetValue(objSavedWS.SelectedKey), ArrayList)
                ' The chosen name is kept so the next save gets it in m_sSavedWS.
                m_sSavedWS = objSavedWS.SelectedKey
                '-- Close All Open Child Windows
                For Each frm As Form In MdiChildren
                    frm.Close()
                Next
                '-- Restore the Last Ws
                RestoreLastWS(arr, True)

                UpdateIndicesFontColor()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces all child windows with a fixed trader layout inside the MDI client shrunk by 4
    ''' pixels. Example: a 1204x804 client gives 1200x800, a margin report at (681,0) of 519x600, a
    ''' market watch at (0,0) of 681x600, and reports at (0,600) of 1200x200.
    ''' </summary>
    Private Sub mnuLayoutTrader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLayoutTrader.Click
        Try
            '-- Close All Open Child Windows
            For Each frm As Form In MdiChildren
                Debug.Print(frm.Name & "-" & frm.Bounds.ToString)
                frm.Close()
            Next

            Dim rMDI As Rectangle = GetMDIClient.Bounds
            rMDI = New Rectangle(rMDI.X, rMDI.Y, rMDI.Width - 4, rMDI.Height - 4)

            Dim rMarginRep As New Rectangle(rMDI.Width - 519, 0, 519, rMDI.Height - 200)
            Dim rMarketWatch As New Rectangle(0, 0, rMDI.Width - 519, rMDI.Height - 200)
            Dim rReports As New Rectangle(0, rMDI.Height - 200, rMDI.Width, 200)

            ' Unlike the Market Watch menu item, this call passes False as the seventh argument
            ' and passes the computed rectangle instead of an empty one.
            OpenMarketWatch(rMarketWatch, Nothing, "", True, "", 0, False, True)
            OpenMarginRep(Me, rMarginRep)
            OpenReportWindow(rReports, 0, GalneVex.Custom.eRepType.All)

        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Sub

    Private Sub mnuFile_ReloadMasters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_ReloadMasters.Click
        Try
            ReloadMasters(sender, New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click, tsbExit.Click
        Try
            If MsgBox("Are you sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exit " & g_sAppName) = MsgBoxResult.Yes Then
                ' m_bExit is set before ApplicationClose is called, the same as in the date-change
                ' logoff.
                m_bExit = True
                ApplicationClose()

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same single-instance pattern, but frmServer is built without a rectangle argument.
    ''' </summary>
    Private Sub mnuFileServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileServer.Click
        Try
            Add2HT("g_objfrmServer", sender)
            If g_objfrmServer Is Nothing OrElse g_objfrmServer.IsDisposed Then
                g_objfrmServer = New frmServer()
            End If

            With g_objfrmServer
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objfrmServer"
            End With

            ShowForm(g_objfrmServer, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for the mapped clients again right away, with no confirmation or form.
    ''' </summary>
    Private Sub mnuFile_ReloadClients_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile_ReloadClients.Click
        Try
            RequestMappedClients()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Single-instance pattern for the frmMpdClients window, kept in g_ofrmMpdClients.
    ''' </summary>
    Private Sub mnuFile_MpdClients_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_MpdClients.Click
        Try
            Add2HT("g_ofrmMpdClients", sender)
            If g_ofrmMpdClients Is Nothing OrElse g_ofrmMpdClients.IsDisposed Then
                Dim r As Rectangle = New Rectangle(0, 0, 0, 0)
                g_ofrmMpdClients = New frmMpdClients(r)
            End If

            With g_ofrmMpdClients
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmMpdClients"
            End With

            ShowForm(g_ofrmMpdClients, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub mnuMarket_MarketWatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarket_MarketWatch.Click, tsbMarketWatch.Click
        Try
            ' Shared by the menu item and the toolbar button; the empty rectangle and argument
            ' list are the same as in the spread watch call below.
            OpenMarketWatch(New Rectangle(0, 0, 0, 0), Nothing, "", True, "", 0, True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMarket_SpreadMW_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMarket_SpreadMW.Click
        Try
            ' Without the AllowSpread right the click does nothing and shows no message.
            If gBrokerRights.AllowSpread Then
                OpenSpdMW(New Rectangle(0, 0, 0, 0), Nothing, "", True, "", 0, True, True)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMarket_ArbWatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarket_ArbWatch.Click
        Try
            Add2HT("g_objFrmArbWatch", sender)
            If g_objFrmArbWatch Is Nothing OrElse g_objFrmArbWatch.IsDisposed Then
                Dim r As Rectangle = New Rectangle(0, 0, 0, 0)
                ' The arbitrage watch global is filled with a frmArbWatch_old instance.
                g_objFrmArbWatch = New frmArbWatch_old(r)
            End If

            With g_objFrmArbWatch
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objFrmArbWatch"
            End With

            ShowForm(g_objFrmArbWatch, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMarket_CurrMW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarket_CurrMW.Click
        Try
            ' Currency market watch and spread comparison only pass the sender and an empty
            ' rectangle on to their Open helpers.
            OpenCurrMW(sender, New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuSpdComp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSpdComp.Click
        Try
            OpenSpdComp(sender, New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
