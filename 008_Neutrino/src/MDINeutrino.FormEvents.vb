' Handles the main MDI frame's form-level and control events: startup, closing, keyboard
' shortcuts, splitter and grid sizing, moving menu items, and painting the message tabs. Load
' reads config.cfg into globals and sets the menu renderers. It then wires visibility handlers
' through the menu tree, shows the frame, clicks the login menu item, and starts a background
' thread and a one-minute timer. Several handlers share fields: m_bExit decides whether
' FormClosing lets the close through, KeyDown sets m_bCtrlPressed and KeyUp clears it,
' m_objMDIMenu gives the original place of items moved in and out of mnuDummy, and m_iBlinkCnt
' with m_BlinkTimer sets the tab blink phase. Each method catches its exceptions and passes them
' to ErrorLog.
#Region "Option Statements"

Option Strict On
Option Explicit On

#End Region

#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports ClassLibrary
Imports ClassLibrary.clsCommon
Imports ClassLibrary.clsIPC
Imports ClassLibrary.mdlCommon
Imports DevExpress.XtraBars.Alerter
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports mvcMgnMtr
Imports mvcTickerTape
Imports mvcTrader
Imports mvcTradeSummary
Imports mvcWatchList
Imports GalneVex
Imports Neutrino.mdlCommon1
Imports Neutrino.MDINeutrino.eNodeTypes
Imports System.Collections
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Resources
Imports System.Threading
Imports System.Timers
Imports xCharts.mdlCommon

#End Region

Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives the message column whatever width the other columns leave. Example: grid width 600
    ''' with other columns of 100 and 75 gives iRowWdth = 25 + 175 = 200, so the message column
    ''' becomes 400. Nothing happens when the grid has no cMSG column.
    ''' </summary>
    Private Sub cfgConfMsgs_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgConfMsgs.SizeChanged
        Try
            Dim nIndex As Integer
            Dim iRowWdth As Integer
            If cfgConfMsgs.Cols.IndexOf(cMSG) <> -1 Then
                ' Refits row heights from the first non-fixed row to the last, measuring only the
                ' message column.
                cfgConfMsgs.AutoSizeRows(cfgConfMsgs.Rows.Fixed, cfgConfMsgs.Cols.IndexOf(cMSG), cfgConfMsgs.Rows.Count - 1, cfgConfMsgs.Cols.IndexOf(cMSG), 0, AutoSizeFlags.SameSize)

                ' The sum starts at 25 pixels, so the message column ends that much short of the
                ' grid's width.
                iRowWdth = 25
                For nIndex = 0 To cfgConfMsgs.Cols.Count - 1
                    ' The message column is skipped so its old width does not feed into its new
                    ' one.
                    If nIndex <> cfgConfMsgs.Cols(cMSG).Index Then iRowWdth += cfgConfMsgs.Cols(nIndex).Width
                Next
                cfgConfMsgs.Cols(cMSG).Width = cfgConfMsgs.Width - iRowWdth
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refits row heights by the last column with 2 extra pixels, then caps the message column. The
    ''' cap is the grid width less column 0 and 2 pixels, for example 500 - 80 - 2 = 418. The column
    ''' is only ever narrowed here, never widened.
    ''' </summary>
    Private Sub cfgLiveCalls_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgLiveCalls.Resize
        Try
            With cfgLiveCalls
                .AutoSizeRows(.Rows.Fixed, .Cols.Count - 1, .Rows.Count - 1, .Cols.Count - 1, 2, AutoSizeFlags.None)
                Dim iMsgWidth As Integer = .Width - .Cols(0).Width - 2
                If .Cols(cMSG) IsNot Nothing AndAlso .Cols(cMSG).Width > iMsgWidth Then .Cols(cMSG).Width = iMsgWidth
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Application.Exit closes the remaining forms and message loops, so disposing the frame ends
    ''' the application.
    ''' </summary>
    Private Sub MDINeutrino_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            Application.Exit()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A close from the title bar is cancelled and replayed as a click on the File Exit item, so
    ''' every close runs that item's handler. Only when m_bExit is already true does the close go
    ''' ahead, and it saves the splitter position first.
    ''' </summary>
    Private Sub MDINeutrino_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not m_bExit Then
                e.Cancel = True
                mnuFile_Exit.PerformClick()
            Else
                SaveSplitterPosn()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts, ignored until login succeeds. Plus and minus (main or keypad) open a buy
    ''' or sell order unless the active child is frmSpdOrd. Ctrl+Right and Ctrl+Left cycle the tabs
    ''' of the active child. Escape closes the order form when it is active. Ctrl then F12 opens
    ''' frmExamine.
    ''' </summary>
    Private Sub MDINeutrino_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Dim nTabIndex As Integer
            Dim frmParent As frmTabsMW
            Dim tbctlParent As TabControl
            If gblVar.AppLoginStatus = False Then Exit Sub
            If Me.ActiveMdiChild IsNot Nothing Then
                If (e.KeyCode = Keys.Oemplus OrElse e.KeyCode = Keys.Add) AndAlso Not TypeOf Me.ActiveMdiChild Is frmSpdOrd Then
                    ' An empty rectangle is passed as the bounds for the order form.
                    OpenOrderForm(Me.ActiveMdiChild, GalneVex.Custom.eOrderType.Buy, New Rectangle(0, 0, 0, 0), False)
                ElseIf (e.KeyCode = Keys.OemMinus OrElse e.KeyCode = Keys.Subtract) AndAlso Not TypeOf Me.ActiveMdiChild Is frmSpdOrd Then
                    OpenOrderForm(Me.ActiveMdiChild, GalneVex.Custom.eOrderType.Sell, New Rectangle(0, 0, 0, 0), False)
                ElseIf e.Control AndAlso (e.KeyCode = Keys.Right OrElse e.KeyCode = Keys.Left) Then
                    frmParent = CType(Me.ActiveMdiChild, frmTabsMW)
                    tbctlParent = frmParent.tabForms
                    nTabIndex = tbctlParent.SelectedIndex
                    If e.KeyCode = Keys.Right Then
                        nTabIndex += 1
                    End If
                    If e.KeyCode = Keys.Left Then
                        nTabIndex -= 1
                    End If
                    ' The tab index wraps at both ends. Example with 4 tabs: index 3 plus Right
                    ' gives 4 = Count, so it becomes 0; index 0 plus Left gives -1, so it becomes
                    ' 3.
                    If nTabIndex = tbctlParent.TabPages.Count AndAlso e.KeyCode = Keys.Right Then
                        nTabIndex = 0
                    ElseIf nTabIndex < 0 Then
                        nTabIndex = tbctlParent.TabPages.Count - 1
                    End If
                    tbctlParent.SelectedIndex = nTabIndex
                    tbctlParent = Nothing
                ElseIf e.KeyCode = Keys.Escape AndAlso TypeOf Me.ActiveMdiChild Is frmOrder Then
                    g_objFrmOrder.Close()
                End If
            End If
            ' The check reads the flag left by the previous KeyDown, before it is overwritten
            ' below. So F12 opens frmExamine only when the key-down just before it had Ctrl held
            ' and no key-up came in between.
            If e.KeyCode = Keys.F12 AndAlso m_bCtrlPressed Then
                frmExamine.MdiParent = Me
                frmExamine.Show()
            End If
            m_bCtrlPressed = e.Control
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any key release clears the pending Ctrl state, so Ctrl must still be reported by the
    ''' key-down just before F12.
    ''' </summary>
    Private Sub MDINeutrino_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            m_bCtrlPressed = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Startup order: read config into globals, prepare menus and the MDI client, show the frame,
    ''' start login, then start the background work and timers.
    ''' </summary>
    Private Sub MDINeutrino_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = ""
            ' Keeps the splitter's starting height in m_PrvSize.
            m_PrvSize = Splitter1.Height
            Dim objPerVal As clsPersistValues = New clsPersistValues("config.cfg")

            Try
                With objPerVal
                    g_sAppName = .ReadValue(cAPPNAME)
                    If g_sAppName = String.Empty Then g_sAppName = "xNeutrino"
                    g_sAppBackColor = .ReadValue(cAPPBACKCOLOR)
                    If g_sAppBackColor = String.Empty Then g_sAppBackColor = "&H78000000"
                    ' When the stored scheme gives an ARGB of 0, the scheme falls back to RGB (30,
                    ' 37, 43) before the three menu renderers are built from it.
                    gBrokerRights._ColorScheme = Conv2Int(.ReadValue(cCOLORSCHEME))
                    If gBrokerRights.ColorScheme.ToArgb = 0 Then gBrokerRights.ColorScheme = Color.FromArgb(30, 37, 43)
                    tlsNeutrino.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
                    tlsIndices.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
                    mnsNeutrino.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
                    ' The flag is true only when the stored date equals today's date.
                    gblVar.MTMMsgShown = Conv2Date(.ReadValue("MTMMsgShownAt")) = Now.Date
                End With
            Catch ex As Exception
                ErrorLog(ex)
                ' Any failure while reading the config shows this message, and End then stops the
                ' process at once.
                MsgBox("CONFIG.CFG file appears to be corrupt. Please contact Administrator")
                End
            End Try

            setIcon(Me)

            AddHandlerToMenuItems()
            ' The hashtable is created only if missing, so any existing entries are kept.
            If m_htChildForms Is Nothing Then m_htChildForms = New Hashtable
            m_objMDIMenu = New clsMDIMenu(mnsNeutrino)
            InitSplitterPosn()
            ' Centres the message panel horizontally and puts it 30 pixels above the splitter.
            ' Example: frame width 1000 and panel width 400 give X = 300. SplitterMoved repeats
            ' this formula.
            pnlMsgBox.Location = New Point((Me.Width - pnlMsgBox.Width) \ 2, Splitter1.Top - 30)
            ChangeMDIMenuStatus(False, False)
            UpdateChartMktDepthHotKeys()
            ' The MDI client area gets a black background. Its ControlRemoved event goes to the
            ' same handler that also handles this form's EnabledChanged.
            Dim objMDIClient As MdiClient = GetMDIClient()
            If objMDIClient IsNot Nothing Then objMDIClient.BackColor = Color.Black
            If objMDIClient IsNot Nothing Then AddHandler objMDIClient.ControlRemoved, AddressOf MdiClient_ControlRemoved

            ' The frame is shown first, and login then starts through its menu item's click
            ' handler.
            Me.Show()
            txtDisclaimer.Visible = False
            mnuFile_Login.PerformClick()
            ' IsBackground keeps this thread from holding the process open on exit.
            Dim objMachineThread As New Thread(AddressOf ObtainMachineID)
            objMachineThread.IsBackground = True
            objMachineThread.Start()
            g_dLoginDt = GetDate()
            ' System.Timers.Timer raises Elapsed every 60000 ms (one minute) on a thread-pool
            ' thread, because no SynchronizingObject is set.
            m_DtTimer = New System.Timers.Timer
            m_DtTimer.Interval = 60000
            AddHandler m_DtTimer.Elapsed, AddressOf OnDtTimerElapsed
            m_DtTimer.Enabled = True
            m_DtTimer.Start()
            CreateExchStatus()
            ShowSEBIRegnNo()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the message grids. cfgConfMsgs gets four named text colours: buy lime green, sell
    ''' RGB (250, 69, 69), trade confirmation yellow, and Mkt2Limit light sky blue. Three tabs are
    ''' wrapped in clsTabDockUndock. cfgLiveCalls gets dotted vertical grey borders and a wrapping
    ''' message column, which the row autosizing in its Resize handler depends on.
    ''' </summary>
    Private Sub AfterFormLoad()
        Try
            cfgConfMsgs.ExtendLastCol = True
            cfgConfMsgs.Rows.DefaultSize = 15
            m_styBuyLine = cfgConfMsgs.Styles.Add("BuyLine")
            m_styBuyLine.ForeColor = Color.LimeGreen
            m_stySellLine = cfgConfMsgs.Styles.Add("SellLine")
            m_stySellLine.ForeColor = Color.FromArgb(250, 69, 69)
            m_styTrdConf = cfgConfMsgs.Styles.Add("TrdConf")
            m_styTrdConf.ForeColor = Color.Yellow
            m_styM2LLine = cfgConfMsgs.Styles.Add("Mkt2Limit")
            m_styM2LLine.ForeColor = Color.LightSkyBlue
            HideMenuItems()

            m_objTDUMsgs = New clsTabDockUndock(tabMessages)
            m_objTDURes = New clsTabDockUndock(tabResearch)
            m_objTDURes.DefSize = New System.Drawing.Size(300, 300)
            m_objTDUExchMsgs = New clsTabDockUndock(tpgTabExchMsgs)

            ' Setting the row count to 0 removes every row, fixed ones included.
            cfgLiveCalls.Rows.Count = 0
            cfgLiveCalls.Styles.Normal.Border.Color = Color.Gray
            cfgLiveCalls.Styles.Normal.Border.Direction = BorderDirEnum.Vertical
            cfgLiveCalls.Styles.Normal.Border.Style = BorderStyleEnum.Dotted
            cfgLiveCalls.Cols(cMSG).StyleNew.WordWrap = True
            cfgConfMsgs.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Mono leaves the keyboard focus with a closed child (the login, a progress window) or a closed message box (the frame
    ' is enabled again): with no child left the frame takes it.
    Private Sub MdiClient_ControlRemoved(ByVal sender As Object, ByVal e As EventArgs) Handles Me.EnabledChanged
        Try
            ' The focus call is posted with BeginInvoke, so it runs after the current enable or
            ' removal has finished.
            If Me.Enabled AndAlso Me.MdiChildren.Length = 0 Then BeginInvoke(New MethodInvoker(Sub() GetMDIClient().Focus()))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub MDINeutrino_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
        Try
            ' Each time a child window is activated, UpdActTime is called.
            UpdActTime()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The data window follows the frame. When the frame is minimized, the data window is minimized
    ''' and hidden. In any other state it is shown and set to Normal. Both steps are skipped once
    ''' the data window is disposed.
    ''' </summary>
    Private Sub MDINeutrino_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            If Me.WindowState = FormWindowState.Minimized Then
                If g_ofrmDataWnd IsNot Nothing AndAlso Not g_ofrmDataWnd.IsDisposed Then
                    g_ofrmDataWnd.WindowState = FormWindowState.Minimized
                    g_ofrmDataWnd.Visible = False
                End If
            Else
                If g_ofrmDataWnd IsNot Nothing AndAlso Not g_ofrmDataWnd.IsDisposed Then
                    g_ofrmDataWnd.Visible = True
                    g_ofrmDataWnd.WindowState = FormWindowState.Normal
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the top-level menu items. Only items whose exact type is ToolStripMenuItem are passed
    ''' on; the throwaway instance is used only for its type.
    ''' </summary>
    Private Sub AddHandlerToMenuItems()
        Try
            Dim menuitem As New System.Windows.Forms.ToolStripMenuItem
            For Each objitem As Object In mnsNeutrino.Items
                If objitem.GetType Is menuitem.GetType Then
                    menuitem = CType(objitem, ToolStripMenuItem)
                    AddhandlerToTSM(menuitem)
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recursive. An item with drop-down children passes each child menu item back into this method
    ''' and gives each child separator the separator handler. An item without children gets the item
    ''' handler itself. So only leaf items and separators get visibility handlers.
    ''' </summary>
    Private Sub AddhandlerToTSM(ByVal tsm As ToolStripMenuItem)
        Try
            Dim nIndex As Integer, tsmenuitem As ToolStripMenuItem, tssep As ToolStripSeparator
            If tsm.HasDropDownItems = True Then
                For nIndex = 0 To tsm.DropDownItems.Count - 1
                    If tsm.DropDownItems(nIndex).GetType Is GetType(ToolStripMenuItem) Then
                        tsmenuitem = CType(tsm.DropDownItems(nIndex), ToolStripMenuItem)
                        AddhandlerToTSM(tsmenuitem)
                    ElseIf tsm.DropDownItems(nIndex).GetType Is GetType(ToolStripSeparator) Then
                        tssep = CType(tsm.DropDownItems(nIndex), ToolStripSeparator)
                        AddHandler tssep.VisibleChanged, AddressOf OnTSSVisibleChanged
                    End If
                Next
            Else
                AddHandler tsm.VisibleChanged, AddressOf OnTSMVisibleChanged
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves a leaf item between its menu and the hidden mnuDummy whenever its visibility changes,
    ''' in either direction. The item's current owner decides the direction. An item inside mnuDummy
    ''' goes back to the parent and position that m_objMDIMenu reports. Any other item is removed
    ''' from the top-level menu with its owner's name and appended to mnuDummy.
    ''' </summary>
    Private Sub OnTSMVisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim tsm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim OwnerMenu As ToolStripItem = tsm.OwnerItem
            If OwnerMenu IsNot Nothing Then
                Dim tsmDestParent As ToolStripMenuItem
                If OwnerMenu.Name = "mnuDummy" Then
                    tsmDestParent = m_objMDIMenu.GetParent(tsm)
                    If tsmDestParent IsNot Nothing Then
                        mnuDummy.DropDownItems.Remove(tsm)
                        ' GetPosn gives the index for re-insertion, so a restored item returns to
                        ' its original place among its siblings.
                        tsmDestParent.DropDownItems.Insert(m_objMDIMenu.GetPosn(tsmDestParent, tsm), tsm)
                    Else
                        Debug.Print("Should never happen")
                    End If
                Else
                    ' The lookup searches only mnsNeutrino's top-level items by name, so for a
                    ' deeper owner it finds nothing and the removal is skipped.
                    Dim Tsource As ToolStripMenuItem = CType(mnsNeutrino.Items.Item(OwnerMenu.Name), ToolStripMenuItem)
                    If Not IsNothing(Tsource) Then
                        Tsource.DropDownItems.Remove(tsm)
                    End If
                    mnuDummy.DropDownItems.Add(tsm)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same move as OnTSMVisibleChanged, for separators.
    ''' </summary>
    Private Sub OnTSSVisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim tss As ToolStripSeparator = CType(sender, ToolStripSeparator)
            Dim OwnerMenu As ToolStripItem = tss.OwnerItem
            If OwnerMenu IsNot Nothing Then
                Dim tsmDestParent As ToolStripMenuItem
                If OwnerMenu.Name = "mnuDummy" Then
                    tsmDestParent = m_objMDIMenu.GetParent(tss)
                    If tsmDestParent IsNot Nothing Then
                        mnuDummy.DropDownItems.Remove(tss)
                        tsmDestParent.DropDownItems.Insert(m_objMDIMenu.GetPosn(tsmDestParent, tss), tss)
                    Else
                        Debug.Print("Should never happen")
                    End If
                Else
                    Dim Tsource As ToolStripMenuItem = CType(mnsNeutrino.Items.Item(OwnerMenu.Name), ToolStripMenuItem)
                    Tsource.DropDownItems.Remove(tss)
                    mnuDummy.DropDownItems.Add(tss)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a notification alert opens the notification form and then closes that alert.
    ''' </summary>
    Private Sub Notif_AlertClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Alerter.AlertClickEventArgs) Handles Notif.AlertClick
        Try
            OpenNotifForm()
            e.AlertForm.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hovering over either meter panel shows a tooltip from the left panel's Tag as a percentage,
    ''' for example 0.1234 shown as 12.34%. The tooltip is placed 20 pixels below the tstMgnMtr
    ''' bounds.
    ''' </summary>
    Private Sub pnlMgnMtrL_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMgnMtrL.MouseHover, pnlMgnMtrR.MouseHover
        Try
            lblToolTip.Text = " [MTM Meter] Current MTM% - " + Conv2Sng(pnlMgnMtrL.Tag).ToString("#0.00%")
            Dim rect As Rectangle = tstMgnMtr.Bounds
            pnlToolTip.Width = lblToolTip.Width
            pnlToolTip.Visible = True
            pnlToolTip.Location = New Point(rect.X, rect.Y + rect.Height + 20)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears and hides the tooltip when the mouse leaves either meter panel.
    ''' </summary>
    Private Sub pnlMgnMtrL_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMgnMtrL.MouseLeave, pnlMgnMtrR.MouseLeave
        Try
            lblToolTip.Text = ""
            pnlToolTip.Width = lblToolTip.Width
            pnlToolTip.Visible = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moving the splitter re-centres the message panel with the same formula used at load.
    ''' </summary>
    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        Try
            pnlMsgBox.Location = New Point((Me.Width - pnlMsgBox.Width) \ 2, Splitter1.Top - 30)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each double-click swaps the split position with the value kept in Tag. The first one goes to
    ''' 21. Example: position 200 becomes 21 with Tag 200, and the next double-click restores 200
    ''' with Tag 21.
    ''' </summary>
    Private Sub Splitter1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Splitter1.MouseDoubleClick
        Try
            Dim iSprtPosn As Integer = Splitter1.SplitPosition
            If IsNothing(Splitter1.Tag) Then
                Splitter1.SplitPosition = 21
            Else
                Splitter1.SplitPosition = CInt(Splitter1.Tag)
            End If
            Splitter1.Tag = iSprtPosn
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Owner-draws each message tab. The selected tab is dark blue. The other tabs use their own
    ''' colours, and any tab not listed keeps the default Color value. Text is centred in the tab
    ''' rectangle.
    ''' </summary>
    Private Sub tabMessages_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabMessages.DrawItem
        Try
            Dim textBrush As Brush
            Dim nClr As Color
            Dim strfmt As New StringFormat
            strfmt.Alignment = StringAlignment.Center
            strfmt.LineAlignment = StringAlignment.Center

            Dim oTab As TabPage
            oTab = tabMessages.TabPages.Item(e.Index)

            If ((e.State And DrawItemState.Selected) <> 0) Then
                nClr = g_clrDARKBLUE
            ElseIf oTab Is tabConfMsgs Then
                nClr = g_cCOLOR_CONFIRMATION_MSG
            ElseIf oTab Is tabSysMsgs Then
                nClr = g_cCOLOR_SYS_MSG
            ElseIf oTab Is tabExchMsgs Then
                nClr = g_cCOLOR_EXCH_MSG
            ElseIf oTab Is tabDisclaimer Then
                nClr = Color.Maroon
            End If
            Dim brBack As New SolidBrush(nClr)
            ' A tab tagged "Blink" alternates with the parity of m_iBlinkCnt. Even counts draw the
            ' coloured fill with wheat text and set the timer to 750 ms. Odd counts draw the
            ' default background with the control's fore colour and set 250 ms. So the coloured
            ' phase lasts three times as long.
            If oTab.Tag IsNot Nothing AndAlso oTab.Tag.ToString = "Blink" Then
                If (m_iBlinkCnt Mod 2 = 0) Then
                    textBrush = Brushes.Wheat
                    e.Graphics.FillRectangle(brBack, e.Bounds)
                    m_BlinkTimer.Interval = 750
                Else
                    textBrush = New SolidBrush(e.ForeColor)
                    e.DrawBackground()
                    m_BlinkTimer.Interval = 250
                End If
            Else
                textBrush = Brushes.White
                e.Graphics.FillRectangle(brBack, e.Bounds)
            End If

            ' Draw string. Center the text
            e.Graphics.DrawString(tabMessages.TabPages(e.Index).Text, e.Font, textBrush, tabMessages.GetTabRect(e.Index), strfmt)
            ' Only the brushes created here are disposed. The shared Brushes.Wheat and
            ' Brushes.White are left alone.
            brBack.Dispose() : strfmt.Dispose()
            If textBrush IsNot Brushes.Wheat AndAlso textBrush IsNot Brushes.White Then textBrush.Dispose()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
