' Sets up and tears down the main MDI window around a login session: it builds exchange message
' tabs and menu visibility from the permission flags, runs a one-second idle-lock check and a
' one-second clock, and updates the exchange status lights, the margin meter and several child
' forms. Most public methods can be called from any thread because each one re-invokes itself
' through a matching delegate with Me.Invoke and does its UI work only in the Else branch.
' onLoginDone resets the activity time and creates objLockTimer and oUpdTime. The lock timer stops
' itself when it locks, and only RestartChkLockPC or StartTimer start it again. OnLogout clears
' the grids, message boxes and user identity and drops the g_objBC connection.
Imports System.Threading
Imports ClientServer
Imports System.Timers
Imports TechStudies
Imports xCharts
Imports CurrencyMW
Imports xtb
Imports Microsoft.VisualBasic.DateAndTime
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form
#Region "Online FillIn"

    ''' <summary>
    ''' Delegate with no arguments, used to run onLoginDone again on the UI thread.
    ''' </summary>
    Delegate Sub dgonLoginDone()

    ''' <summary>
    ''' Can be called again on a later login, so any existing timer is disposed before a new one is
    ''' built, and the message tabs and menus are rebuilt from scratch. That way no earlier timer
    ''' keeps firing alongside the new one.
    ''' </summary>
    Public Sub onLoginDone()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgonLoginDone(AddressOf onLoginDone)
                Me.Invoke(d, New Object() {})
            Else

                ' The activity time is reset before the lock timer starts. Otherwise a stale
                ' g_LastKeyPressAt from an earlier session could lock the window on the first
                ' tick.
                UpdActTime()

                If Not objLockTimer Is Nothing Then objLockTimer.Dispose()
                ' System.Timers.Timer raises Elapsed on a thread-pool thread, which is why
                ' chkLockPC marshals itself back to the form before it touches any controls.
                objLockTimer = New System.Timers.Timer()
                With objLockTimer
                    .Interval = 1000 'Every  second
                    AddHandler .Elapsed, New System.Timers.ElapsedEventHandler(AddressOf chkLockPC)
                    .Enabled = True
                    .Start()
                End With

                If Not oUpdTime Is Nothing Then oUpdTime.Dispose()
                oUpdTime = New System.Timers.Timer()
                With oUpdTime
                    .Interval = 1000 'Every  second
                    AddHandler .Elapsed, New System.Timers.ElapsedEventHandler(AddressOf UpdTime)
                    .Enabled = True
                    .Start()
                End With

                If gblVar(0, 1) = False Then tpgTabExchMsgs.TabPages.Remove(tpgBSEMsgs)
                If gblVar(0, 0) = False Then tpgTabExchMsgs.TabPages.Remove(tpgNSEMsgs)
                If gblVar(0, 7) = False Then tpgTabExchMsgs.TabPages.Remove(tpgICEXMsgs)
                ' Clear empties every tab page, including any fixed pages kept by the removals
                ' above, so afterwards the strip holds only the pages created by the loop below.
                tpgTabExchMsgs.TabPages.Clear()

                Dim oTextBox As xtb.xtb, oTPage As TabPage

                ' Checks indices 0 to 17 against gblVar(0, I). For each True flag it builds a
                ' read-only multiline xtb box, docked to fill a new page. The box name, page name
                ' and page text come from the ExchSegment name for I, for example "xtb" plus that
                ' name. The page's Tag holds the enum value itself, so other code can identify the
                ' segment without parsing the text.
                For I As Integer = 0 To 17
                    If gblVar(0, I) = True Then
                        oTextBox = New xtb.xtb()
                        oTextBox.Name = "xtb" & CType(I, ExchSegment).ToString()
                        oTextBox.Dock = DockStyle.Fill
                        oTextBox.Multiline = True
                        oTextBox.Required = False
                        oTextBox.ReadOnly = True

                        oTPage = New TabPage
                        With oTPage
                            .Name = "tpg" & CType(I, ExchSegment).ToString()
                            .Text = CType(I, ExchSegment).ToString()
                            .Tag = CType(I, ExchSegment)
                            .Controls.Add(oTextBox)
                        End With

                        tpgTabExchMsgs.TabPages.Add(oTPage)
                    End If
                Next I


                ' IIf returns Object, so the result is converted implicitly to Boolean. The
                ' toolbar button and the menu item below are both shown only when isDART is False.
                tsbMktActRep.Visible = IIf(gblVar.isDART = True, False, True)
                mnuMarket_MktActRep.Visible = Not gblVar.isDART

                mnuMarket_CurrMW.Visible = IIf(gblVar.PermitCurr, True, False)

                'Hide margin button for MCX/NCDEX
                'Make report option invisible if exchange is commodity
                mnuReports_Margin.Visible = Not gblVar(0, 7)
                tsbMargin.Visible = Not gblVar(0, 7)

                ' SPAN exposure margin is offered when flag (0, 2) is set or commodities are
                ' permitted. Market breadth is offered when any of equity, F&O or currency is
                ' permitted.
                mnuSPANExpMgn.Visible = IIf(gblVar(0, 2) = True OrElse gblVar.PermitComm = True, True, False)
                mnuMarket_Breadth.Visible = IIf(gblVar.PermitEquity OrElse gblVar.PermitFNO OrElse gblVar.PermitCurr, True, False)

                'The tab should be visible only if equity is permitted...

                If gblVar.PermitEquity = False Then
                    tabMessages.TabPages.Remove(tabDisclaimer)
                End If

                mnuWeb_PayOnline.Visible = IIf((gBrokerRights.PayinSite.Length > 0 OrElse gBrokerRights.PayoutSite.Length > 0) AndAlso gblVar.ClientType = eClientType.cf, True, False)
                mnuFundsPayin.Visible = IIf(gBrokerRights.PayinSite.Length > 0 AndAlso gblVar.ClientType = eClientType.cf, True, False)
                mnuFundsPayout.Visible = IIf(gBrokerRights.PayoutSite.Length > 0 AndAlso gblVar.ClientType = eClientType.cf, True, False)
                mnuWeb_Sep2.Visible = IIf((gBrokerRights.PayinSite.Length > 0 OrElse gBrokerRights.PayoutSite.Length > 0) AndAlso gblVar.ClientType = eClientType.cf, True, False)
                txtDisclaimer.Visible = IIf(gblVar.PermitEquity = True OrElse gblVar.PermitFNO = True OrElse gblVar.PermitCurr = True, True, False)

                'LOAD MENUS
                CreateMenus()

                'Clear old values
                cfgConfMsgs.Rows.Count = cfgConfMsgs.Rows.Fixed

                ' Trims the grid back to its fixed header rows, dropping the data rows from the
                ' previous session. Math.Max keeps the assigned count from going below zero.
                cfgLiveCalls.Rows.Count = Math.Max(cfgLiveCalls.Rows.Fixed, 0)

                ' The dealer report is offered only to TM clients.
                mnuReports_DealerReport.Visible = IIf(gblVar.ClientType = eClientType.TM, True, False)

                ' Admin, masters and logs menus are hidden after every login, whatever the rights.
                mnuAdmin.Visible = False
                mnuMasters.Visible = False
                mnuLogs.Visible = False
            End If
        Catch ex As Exception
            ' The exception is only logged. A failure partway through leaves the later steps, such
            ' as menu creation, undone for this login.
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stopping and then starting the timer restarts its one-second interval. This lets idle
    ''' checking resume after chkLockPC stopped the timer. It does nothing if onLoginDone has not
    ''' yet created the timer.
    ''' </summary>
    Public Sub RestartChkLockPC()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgRestartChkLockPC(AddressOf RestartChkLockPC)
                Me.Invoke(d)
            Else
                If Not objLockTimer Is Nothing Then
                    objLockTimer.Enabled = False
                    objLockTimer.Stop()
                    objLockTimer.Start()
                    objLockTimer.Enabled = True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs every second. It subtracts the dt2secs value of g_LastKeyPressAt from that of Now,
    ''' integer-divides by 60 and compares the result with gblPref.IdleTime. An IdleTime of 0 or
    ''' less turns locking off. Example with IdleTime 5: a difference of 299 gives 299 \ 60 = 4, so
    ''' no lock; a difference of 300 gives 5, which locks.
    ''' </summary>
    Private Sub chkLockPC(ByVal Sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgchkLockPC(AddressOf chkLockPC)
                Me.Invoke(d, New Object() { _
                   Sender, e})
            Else
                If gblPref.IdleTime > 0 AndAlso ((dt2secs(Now) - dt2secs(g_LastKeyPressAt)) \ 60) >= gblPref.IdleTime Then
                    ' The timer is stopped before the lock window is shown, so later ticks cannot
                    ' open another lock while the first is up. Nothing in this method starts it
                    ' again.
                    objLockTimer.Stop()
                    objLockTimer.Enabled = False

                    'Lock the pc
                    ShowLockWin(Sender, New Rectangle(0, 0, 0, 0))
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the idle reference time forward, which postpones the next lock by the full IdleTime.
    ''' </summary>
    Public Sub UpdActTime()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgUpdActTime(AddressOf UpdActTime)
                Me.Invoke(d)
            Else
                g_LastKeyPressAt = GetDate()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Requires objLockTimer to exist. Before onLoginDone has run, the null reference is caught and
    ''' logged instead of starting anything.
    ''' </summary>
    Public Sub StartTimer()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgStartTimer(AddressOf StartTimer)
                Me.Invoke(d)
            Else
                objLockTimer.Start()
                objLockTimer.Enabled = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick writes the GetDate time to the status strip in 24-hour HH:mm:ss form.
    ''' </summary>
    Private Sub UpdTime(ByVal Sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgUpdTime(AddressOf UpdTime)
                Me.Invoke(d, New Object() {Sender, e})
            Else
                tstTime.Text = GetDate().ToString("HH:mm:ss")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the index font and colours from preferences to items whose names start with "tlsb".
    ''' With a separate indices toolbar, only ToolStripLabel items there are styled, and the toolbar
    ''' also gets a renderer with the index background colour. Otherwise any matching item on the
    ''' main menu strip is styled. This method does not marshal, so it must be called on the UI
    ''' thread.
    ''' </summary>
    Public Sub UpdateIndicesFontColor()
        Try
            If gBrokerRights.SeparateIndicesToolBar = True Then
                tlsIndices.Renderer = New clsMenuRenderer(gblPref.IndicesBkClr)

                Dim oToolStripItem As ToolStripItem

                For Each oToolStripItem In tlsIndices.Items
                    If TypeOf (oToolStripItem) Is ToolStripLabel Then
                        If oToolStripItem.Name.StartsWith("tlsb") = True Then
                            oToolStripItem.Font = gblPref.IndicesFont
                            oToolStripItem.ForeColor = gblPref.IndicesColor
                            oToolStripItem.BackColor = gblPref.IndicesBkClr
                        End If
                    End If
                Next
            Else
                Dim oToolStripItem As ToolStripItem

                For I As Integer = 0 To mnsNeutrino.Items.Count - 1
                    If mnsNeutrino.Items(I).Name.StartsWith("tlsb") = True Then
                        oToolStripItem = mnsNeutrino.Items(I)
                        oToolStripItem.Font = gblPref.IndicesFont
                        oToolStripItem.ForeColor = gblPref.IndicesColor
                        oToolStripItem.BackColor = gblPref.IndicesBkClr
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the message as a popup and as a system message, then opens a change-password form with
    ''' ChangeRequired set. ShowDialog blocks until that form closes, and because Invoke is
    ''' synchronous, a caller on another thread waits too.
    ''' </summary>
    Public Sub OpenPwdChgForm(ByVal sMsg As String)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOpenPwdChgForm(AddressOf OpenPwdChgForm)
                Me.Invoke(d, New Object() {sMsg})
            Else

                PopUpMsg(sMsg, MsgBoxStyle.OkOnly)
                WriteSysMsg(sMsg, True, True)

                ' A new form is created on every call, replacing the global reference.
                ' AddOwnedForm keeps it above this window.
                g_objFrmChgPwd = New frmChgPwd(New Rectangle(0, 0, 0, 0))
                AddOwnedForm(g_objFrmChgPwd)

                g_objFrmChgPwd.ChangeRequired = True
                g_objFrmChgPwd.ShowTMForm = False

                g_objFrmChgPwd.ShowDialog()

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Delegate Sub dlgShowPrg()

    ''' <summary>
    ''' Creates and shows the top-most progress form only when no live instance exists, so repeated
    ''' calls do nothing while one is open.
    ''' </summary>
    Public Sub ShowPrg()
        If Me.InvokeRequired Then
            Dim d As New dlgShowPrg(AddressOf ShowPrg)
            Me.Invoke(d)

        Else
            Try
                If g_oFrmProg Is Nothing OrElse g_oFrmProg.IsDisposed = True Then
                    g_oFrmProg = New frmProg
                    With g_oFrmProg
                        .MdiParent = g_objMDINeutrino
                        .TopMost = True
                        .Show()
                    End With

                End If
            Catch ex As Exception
                ErrorLog(ex)
            End Try

        End If
    End Sub


    'For clearing the meters and grids prior to a new logon.
    Delegate Sub dgOnLogout()

    ''' <summary>
    ''' The auto-reconnect preference is cleared before Disconnect is called, so it is already False
    ''' when the connection drops. UserID and ClientCode are emptied before ShowCaption runs.
    ''' </summary>
    Public Sub OnLogout()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnLogout(AddressOf OnLogout)
                Me.Invoke(d)
            Else

                'Clear old values
                cfgConfMsgs.Rows.Count = cfgConfMsgs.Rows.Fixed

                rtbBSEMsgs.Text = ""
                rtbNSEMsgs.Text = ""
                rtbOthExchMsgs.Text = ""
                rtbSysMsgs.Text = ""

                gblVar.UserID = String.Empty
                gblVar.ClientCode = String.Empty

                CloseAlllinks()

                ShowCaption()

                If g_objBC.IsConnected = True Then
                    gblPref.AutoReconnectBC = False
                    g_objBC.Disconnect("Unknown Reason")
                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Closes the login form, then reuses a live forgot-password form or creates a new one, and
    ''' shows it as a non-modal MDI child.
    ''' </summary>
    Public Sub ShowForgotPwd()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgShowForgotPwd(AddressOf ShowForgotPwd)
                Me.Invoke(d)
            Else
                g_objFrmLogin.Close()

                If g_objFrmFgtPwd Is Nothing OrElse g_objFrmFgtPwd.IsDisposed = True Then
                    g_objFrmFgtPwd = New frmFgtPwd(New Rectangle(0, 0, 0, 0))
                End If

                g_objFrmFgtPwd.MdiParent = Me
                g_objFrmFgtPwd.Show()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drops every data row from the live calls grid, keeping only its fixed rows.
    ''' </summary>
    Public Sub ClearLiveCallsGrid()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgClearLiveCallsGrid(AddressOf ClearLiveCallsGrid)
                Me.Invoke(d)
            Else

                cfgLiveCalls.Rows.Count = cfgLiveCalls.Rows.Fixed

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The array position of each status item must equal the index into the PreOpen, PostClosing
    ''' and Normalmkt arrays and the ExchSegment value. Slot 12 is a Nothing placeholder that the
    ''' loop skips, so inserting or removing an item shifts every later light. A segment counts as
    ''' open if any of the three phases is True. Example: PreOpen(1) True lights BCStatus as open.
    ''' </summary>
    Public Sub ChangeExchStatus(ByVal stStatus As GalneVex.Custom.MarketStatusResponse)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgChangeExchStatus(AddressOf ChangeExchStatus)
                Me.Invoke(d, New Object() {stStatus})
            Else
                Dim aObj() As Windows.Forms.ToolStripMenuItem = _
                {NCStatus, BCStatus, _
                 NDStatus, NUStatus, _
                 MMStatus, MUStatus, _
                 NMStatus, IMStatus, _
                 BDStatus, AMStatus, _
                 NSELStatus, _
                 NCMEStatus, Nothing, UCXStatus}

                Dim bOpened As Boolean

                For lIndex As Integer = 0 To aObj.Length - 1
                    If lIndex = 12 Then Continue For

                    If stStatus.PreOpen(lIndex) = True OrElse stStatus.PostClosing(lIndex) = True OrElse stStatus.Normalmkt(lIndex) = True Then
                        bOpened = True
                    Else
                        bOpened = False
                    End If

                    ' Both the background and foreground circle images are rebuilt on every status
                    ' change. The tooltip is the segment name followed by the status message.
                    aObj(lIndex).BackgroundImage = CreateCircle(bOpened, True)
                    aObj(lIndex).Image = CreateCircle(bOpened)

                    aObj(lIndex).ToolTipText = GetSegment(CType(lIndex, ExchSegment)) & GetExchStatusMsg(lIndex, stStatus)
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub CreateExchStatus()
        Try
            If Me.InvokeRequired Then
                Dim d As New MethodInvoker(AddressOf CreateExchStatus)
                Me.Invoke(d)
            Else
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Increments m_iBlinkCnt and forces an immediate repaint of tabMessages and tabResearch.
    ''' Unlike most methods here, it has no Try, so errors are not logged.
    ''' </summary>
    Private Sub OnTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        If Me.InvokeRequired Then
            Dim d As New dgOnTimerElapsed(AddressOf OnTimerElapsed)
            Me.Invoke(d, New Object() {sender, e})

        Else
            m_iBlinkCnt += 1
            tabMessages.Refresh()
            tabResearch.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Expects a fraction. Values above 1 are clamped to 1, but values below 0 are not clamped. The
    ''' colour bands are: below 0.6 green, 0.6 to 0.7 amber, 0.7 to 0.8 orange, and 0.8 and above
    ''' red. The two panels form a 100-pixel bar. Example: 0.65 gives an amber left panel 65 wide,
    ''' with the right panel starting at its edge, 35 wide. When the meter is hidden, the call is
    ''' ignored and Tag keeps its old value.
    ''' </summary>
    Public Sub UpdateMgnMeter(ByVal sngPerc As Single)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgUpdateMgnMeter(AddressOf UpdateMgnMeter)
                Me.Invoke(d, New Object() {sngPerc})
            Else
                If tstMgnMtr.Visible = True Then
                    sngPerc = Math.Min(sngPerc, 1)

                    If sngPerc < 0.6 Then pnlMgnMtrL.BackColor = Color.FromArgb(51, 254, 51)
                    If sngPerc >= 0.6 AndAlso sngPerc < 0.7 Then pnlMgnMtrL.BackColor = Color.FromArgb(255, 204, 0)
                    If sngPerc >= 0.7 AndAlso sngPerc < 0.8 Then pnlMgnMtrL.BackColor = Color.FromArgb(255, 102, 0)
                    If sngPerc >= 0.8 Then pnlMgnMtrL.BackColor = Color.Red

                    pnlMgnMtrL.Width = sngPerc * 100
                    pnlMgnMtrR.Left = pnlMgnMtrL.Left + pnlMgnMtrL.Width
                    pnlMgnMtrR.Width = 100 - CInt(sngPerc * 100)

                    pnlMgnMtrL.Tag = sngPerc
                    pnlMgnMtrR.Tag = sngPerc
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenMarginStat(ByVal sClCd As String)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOpenMarginStat(AddressOf OpenMarginStat)
                Me.Invoke(d, New Object() {sClCd})
            Else

                If g_objFrmMargin Is Nothing OrElse g_objFrmMargin.IsDisposed = True Then
                    g_objFrmMargin = New frmMargin(New Rectangle(0, 0, 0, 0))
                End If

                With g_objFrmMargin
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .Name = "g_objFrmMargin"
                    .FromMgnSumm = True
                    ' Keeping the form invisible and transparent around Show means it is not seen
                    ' until Show returns. Only then is it made visible, opaque and brought to the
                    ' front.
                    .Opacity = 0
                    .Visible = False
                    .Show()
                    .Visible = True
                    .Opacity = 1
                    .BringToFront()
                    ' Asked once the form's load has made the grids' named columns the reply fills.
                    .ClientCode = sClCd
                End With

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only while g_objMDWnds is empty. It builds five market-depth forms with Exchange "N"
    ''' and ExchType "C", shows each one, adds it to the list and then closes it. After the first
    ''' call the list holds five entries, so later calls do nothing.
    ''' </summary>
    Public Sub LoadMDWnds()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgLoadMDWnds(AddressOf LoadMDWnds)
                Me.Invoke(d)
            Else
                If g_objMDWnds.Count = 0 Then
                    For I As Integer = 0 To 4
                        Dim oFrmMD As New frmMarketDepth(New Rectangle(0, 0, 0, 0))
                        Dim blnLoaded As Boolean = False

                        With oFrmMD
                            .MdiParent = g_objMDINeutrino
                            Dim blnShowWindow As Boolean = False
                            blnLoaded = True
                            .Exchange = "N"
                            .ExchType = "C"
                            .Show()
                            .BringToFront()
                            g_objMDWnds.Add(oFrmMD)
                            oFrmMD.Close()
                        End With
                    Next
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The data goes to DisplayDet only when the holdings form is open. Otherwise it is discarded,
    ''' and this method never opens the form.
    ''' </summary>
    Public Sub ProcessHoldings(ByVal aHldgData() As HoldingData, ByVal sClCd As String)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgProcessHoldings(AddressOf ProcessHoldings)
                Me.Invoke(d, New Object() {aHldgData, sClCd})
            Else
                If g_objFrmHoldings Is Nothing OrElse g_objFrmHoldings.IsDisposed = True Then
                Else
                    g_objFrmHoldings.DisplayDet(aHldgData, sClCd)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
