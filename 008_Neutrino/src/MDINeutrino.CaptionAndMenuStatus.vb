' Sets up the main MDI window's title bar, message popup and menus from login and session state.
' ShowCaption builds the window title from the app name, version, broker and user. ShowPnlMsgBox
' and WriteSysMsg show timed popup text and log timestamped system messages. ChangeMDIMenuStatus
' switches the menus and toolbar between logged-in and logged-out states. AssignMenuPermissions
' then shows items by client type and by per-segment flags read from gblVar. Every method except
' ShowCaption and AssignMenuPermissions re-invokes itself on the UI thread when called from
' another thread, and all of them log exceptions instead of throwing.
#Region "Imports Section"

Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Threading
Imports System.Xml.XPath
Imports ClassLibrary
Imports ClassLibrary.Exceptions
Imports DevExpress
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports GalneVex
Imports GalneVex.Custom

#End Region

Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form


#Region "Neutrino Startup and ShowCaption"

    ''' <summary>
    ''' These delegate signatures match the public methods below one for one, so each method can
    ''' pass itself to Me.Invoke and run again on the UI thread with the same arguments.
    ''' </summary>
    Delegate Sub dgShowPnlMsgBox(ByVal bShow As Boolean)
    Delegate Sub dgWriteSysMsg(ByVal sData As String, ByVal bSelectTab As Boolean, ByVal bShowPopup As Boolean)
    Delegate Sub dgChangeMDIMenuStatus(ByVal bStatus As Boolean, ByVal bVisible As Boolean)
    Delegate Sub dgUpdateChartMktDepthHotKeys()
    Delegate Sub dgUpdateWebLinksMenu()

    ''' <summary>
    ''' Builds Text with no InvokeRequired check, so it must be called on the UI thread. A Branch
    ''' login with app name "X", broker "B", client name "N", user "U" and terminal "T" yields "XIBT
    ''' :: VER-&lt;version&gt; :: B :: N[U][T]". A CTCL login with user "U" yields "X ::
    ''' VER-&lt;version&gt; :: B :: CTCL ::PRO DealerCode-U".
    ''' </summary>
    Public Sub ShowCaption()
        Try
            Dim sCaption As String = String.Empty

            If g_sAppName <> "" Then sCaption &= g_sAppName
            ' The "IBT" tag is glued to the app name with no separator, and the Branch/SubBroker
            ' test repeats at the bracketed client-name part further down.
            If gblVar.ClientType = ClientLoginType.Branch OrElse gblVar.ClientType = ClientLoginType.SubBroker Then sCaption &= "IBT"

            sCaption &= " :: VER-" & System.Windows.Forms.Application.ProductVersion & " :: "

            If gBrokerRights.BrokerName <> "" Then sCaption &= gBrokerRights.BrokerName & " :: "
            ' Proprietary and CTCL both get the "CTCL ::" tag; the next two lines then pick a
            ' different dealer-code prefix for each.
            If gblVar.ClientType = ClientLoginType.Proprietary OrElse gblVar.ClientType = ClientLoginType.CTCL Then sCaption &= "CTCL ::"

            If gblVar.ClientType = ClientLoginType.Proprietary Then sCaption &= "DealerCode-"
            If gblVar.ClientType = ClientLoginType.CTCL Then sCaption &= "PRO DealerCode-"

            ' The "[" opened here for Branch and SubBroker is closed after the user ID by the
            ' matching test below, so both tests must change together.
            If gblVar.ClientType = ClientLoginType.Branch OrElse gblVar.ClientType = ClientLoginType.SubBroker Then sCaption &= gblVar.ClientName & "["

            If gblVar.ClientType = ClientLoginType.DemoClient Then sCaption &= "DemoID-"
            If gblVar.ClientType = ClientLoginType.SuperUser Then sCaption &= "SuperUser-"

            sCaption &= gblVar.UserID

            If gblVar.ClientType = ClientLoginType.Branch OrElse gblVar.ClientType = ClientLoginType.SubBroker Then sCaption &= "]"

            ' The terminal ID is read from element 4 of UserInfo and is added only when UserInfo
            ' exists and the ID is non-empty.
            If Not IsNothing(gblVar.UserInfo) AndAlso gblVar.UserInfo(4).TerminalID <> "" Then sCaption &= "[" & gblVar.UserInfo(4).TerminalID & "]"
            Text = sCaption

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Show/Delete Message Pannel"

    ''' <summary>
    ''' Centres the panel horizontally and clears its label when showing it. It then starts the
    ''' shared objPnlMsgTimer, even when bShow is False.
    ''' </summary>
    Public Sub ShowPnlMsgBox(Optional ByVal bShow As Boolean = True)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgShowPnlMsgBox(AddressOf ShowPnlMsgBox), bShow)
            Else
                If bShow Then
                    ' Centring example: a form width of 800 and a panel width of 300 give Left =
                    ' 400 - 150 = 250.
                    pnlMsgBox.Left = ClassLibrary.mdlCommon.Conv2Int((Me.Width / 2) - (pnlMsgBox.Width / 2))
                    lblLoginMessages.Text = ""
                End If
                pnlMsgBox.Visible = bShow
                ' The timer is created lazily on the first call, and its Elapsed handler is
                ' attached only then, so repeated calls never add StopPnlMsgTimer more than once.
                ' No SynchronizingObject is set, so System.Timers.Timer raises Elapsed on a
                ' thread-pool thread.
                If objPnlMsgTimer Is Nothing Then
                    objPnlMsgTimer = New System.Timers.Timer
                    objPnlMsgTimer.Interval = (2500) 'Milliseconds
                    AddHandler objPnlMsgTimer.Elapsed, AddressOf StopPnlMsgTimer
                End If
                ' Setting Enabled to True and calling Start both turn on the same timer, with a
                ' 2500 ms interval.
                objPnlMsgTimer.Enabled = True
                objPnlMsgTimer.Start()
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Show System Message"

    ''' <summary>
    ''' Prepends each message with a timestamp from GetTimeF to the system-messages box, so the
    ''' newest line is always at the top. It can also bring the system-messages tab to the front and
    ''' show the popup panel.
    ''' </summary>
    Public Sub WriteSysMsg(ByVal sData As String, ByVal bSelectTab As Boolean, ByVal bShowPopup As Boolean)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgWriteSysMsg(AddressOf WriteSysMsg)
                Me.Invoke(d, sData, bSelectTab, bShowPopup)
            Else
                If bShowPopup Then
                    ' ShowPnlMsgBox shows the panel and creates objPnlMsgTimer on first use. Stop
                    ' then Start restarts the full 2500 ms countdown, so each popup message gets
                    ' its own display time.
                    ShowPnlMsgBox()
                    objPnlMsgTimer.Stop()
                    objPnlMsgTimer.Start()
                End If
                ' The same timestamped string goes to the log box and, when the panel is visible,
                ' to the popup label, so both show identical text.
                Dim sFinalMsg As String = GetTimeF() & ": " & sData
                rtbSysMsgs.Text = sFinalMsg & vbCrLf & rtbSysMsgs.Text

                If bSelectTab Then
                    tabMessages.SelectTab(tabSysMsgs)
                End If

                ' The popup label is checked against pnlMsgBox.Visible, not bShowPopup. A message
                ' written while an earlier popup is still showing replaces the label text even
                ' when bShowPopup is False.
                If pnlMsgBox.Visible Then
                    lblLoginMessages.Text = sFinalMsg
                    ' Refresh repaints the label at once, so the text appears even while the UI
                    ' thread stays busy after this call.
                    lblLoginMessages.Refresh()
                End If
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Change MDI Form Controls - ChangeStatus"

    ''' <summary>
    ''' Passing True gives the logged-in state and False the logged-out state. Top-level menus other
    ''' than File, Help, Admin and Dummy are enabled with bStatus and shown with bVisible, along
    ''' with their first-level submenus. File menu items are set one by one because mnuFile is
    ''' skipped in the loop.
    ''' </summary>
    Public Sub ChangeMDIMenuStatus(ByVal bStatus As Boolean, Optional ByVal bVisible As Boolean = True)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgChangeMDIMenuStatus(AddressOf ChangeMDIMenuStatus), bStatus, bVisible)
            Else
                Dim oToolStripMenu As New ToolStripMenuItem
                Dim oToolStripSubMenu As New ToolStripMenuItem
                Dim oObj As Object
                For Each oObj In mnsNeutrino.Items
                    ' GetType Is compares exact runtime types, so only plain ToolStripMenuItem
                    ' entries match; separators and other item kinds in the strip are left alone.
                    If oObj.GetType Is oToolStripMenu.GetType Then
                        Dim oMenu As ToolStripMenuItem = oObj
                        ' Names are compared in upper case, so the skip list matches regardless of
                        ' the case used in the designer.
                        Select Case oMenu.Name.ToUpper
                            Case "MNUFILE", "MNUHELP", "MNUADMIN", "MNUDUMMY"
                            Case Else
                                oMenu.Enabled = bStatus
                                oMenu.Visible = bVisible
                                For iCnt As Integer = 0 To oMenu.DropDownItems.Count - 1
                                    ' Only direct children are changed; deeper submenus keep their
                                    ' own Enabled value. An entry named mnuBind, in any case, is
                                    ' never touched here.
                                    If oMenu.DropDownItems(iCnt).GetType Is oToolStripSubMenu.GetType Then
                                        oToolStripSubMenu = oMenu.DropDownItems(iCnt)
                                        If oToolStripSubMenu.Name.ToUpper <> "mnuBind".ToUpper Then
                                            oToolStripSubMenu.Enabled = bStatus
                                        End If
                                    End If
                                Next
                        End Select
                    End If
                Next

                ' Every ToolStripButton on the main toolbar follows bStatus; other toolbar item
                ' kinds are left unchanged.
                For Each oToolStripFile As Object In tlsNeutrino.Items
                    If TypeOf oToolStripFile Is ToolStripButton Then
                        Dim oMenuSub As ToolStripButton = oToolStripFile
                        oMenuSub.Enabled = bStatus
                    End If
                Next

                ' Logout and Login are always set opposite to each other, so exactly one of the
                ' pair is usable in each state.
                mnuFile_LogOut.Visible = bStatus
                tsbLogout.Enabled = bStatus
                mnuFile_Lock.Enabled = bStatus
                mnuFile_ChangePassword.Enabled = bStatus
                mnuFile_ChangeTransPwd.Enabled = bStatus
                mnuFile_ReloadMasters.Enabled = bStatus
                mnuFileServer.Enabled = bStatus
                mnuFile_Login.Visible = Not bStatus
                mnuFile_Login.Enabled = Not bStatus
                mnuFile_SaveWS.Enabled = bStatus
                mnuFile_LoadWS.Enabled = bStatus
                mnuFile_LoadLayout.Enabled = bStatus

                ' This runs after the toolbar loop, so it overrides the bStatus value that loop
                ' gave any ToolStripButton.
                tsbLogin.Enabled = Not bStatus

                ' Admin, Masters and Logs are hidden in both states. AssignMenuPermissions is the
                ' code here that shows them again by client type, so it has to run after this
                ' method on login.
                mnuAdmin.Visible = False
                mnuMasters.Visible = False
                mnuLogs.Visible = False
                tabMessages.Enabled = bStatus
                tabResearch.Enabled = bStatus

                ' The per-segment status indicators are hidden only on logout. On login they stay
                ' as they were until AssignMenuPermissions sets them.
                If Not bStatus Then
                    NCStatus.Visible = False
                    NDStatus.Visible = False
                    BCStatus.Visible = False
                    BDStatus.Visible = False

                    MMStatus.Visible = False
                    NMStatus.Visible = False
                    IMStatus.Visible = False
                    AMStatus.Visible = False
                    NUStatus.Visible = False
                    MUStatus.Visible = False
                    UCXStatus.Visible = False
                    NSELStatus.Visible = False
                    PMStatus.Visible = False
                    NCMEStatus.Visible = False
                End If

                ' The spread order-entry and spread order-book items end up enabled in both
                ' states, whatever the loops above set.
                mnuOE_SPDBuy.Enabled = True
                mnuOE_SPDSell.Enabled = True
                mnuReports_SpdOrderBook.Enabled = True
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the web-links menu from gBrokerRights each time it runs, and re-reads the grievance
    ''' setting from config.cfg in the startup folder on each call.
    ''' </summary>
    Public Sub UpdateWebLinksMenu()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdateWebLinksMenu(AddressOf UpdateWebLinksMenu))
            Else
                ' Each link is visible only when its URL string has a non-zero length. The Back
                ' Office item shows if either the client or the dealer back-office URL is set.
                mnuWeb_Broker.Visible = (gBrokerRights.BrokerWebSite.Length > 0)
                mnuWeb_Broker.Text = gBrokerRights.BrokerName
                mnuWeb_BrokerBkOff.Visible = (gBrokerRights.BackOffURL.Length > 0 OrElse gBrokerRights.BODealerURL.Length > 0)
                mnuWeb_BrokerBkOff.Text = gBrokerRights.ShortBrokerName & "'s Back Office"

                Dim ini As New clsPersistValues(System.Windows.Forms.Application.StartupPath & "\config.cfg")
                mnuWeb_Grievance.Visible = (ini.ReadValue("GrievanceLink") <> String.Empty)

                ' Concatenating BODealerURL with "" turns a Nothing value into an empty string
                ' before Length is read.
                mnuWeb_Sep1.Visible = (gBrokerRights.BrokerWebSite.Length > 0 OrElse gBrokerRights.BackOffURL.Length > 0 OrElse (gBrokerRights.BODealerURL & "").Length > 0)
                ' The payment items are Branch-only. For example, with PayinSite "x", PayoutSite
                ' empty and a Branch login, Pay Online, Payin and the second separator show while
                ' Payout stays hidden.
                mnuWeb_PayOnline.Visible = ((gBrokerRights.PayinSite.Length > 0 OrElse gBrokerRights.PayoutSite.Length > 0) AndAlso gblVar.ClientType = ClientLoginType.Branch)
                mnuFundsPayin.Visible = ((gBrokerRights.PayinSite.Length > 0) AndAlso gblVar.ClientType = ClientLoginType.Branch)
                mnuFundsPayout.Visible = ((gBrokerRights.PayoutSite.Length > 0) AndAlso gblVar.ClientType = ClientLoginType.Branch)
                mnuWeb_Sep2.Visible = ((gBrokerRights.PayinSite.Length > 0 OrElse gBrokerRights.PayoutSite.Length > 0) AndAlso gblVar.ClientType = ClientLoginType.Branch)

            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the user's market-depth and chart hot keys from gblPref onto the two menu items. An
    ''' invalid key combination makes ShortcutKeys throw, and the exception is only logged.
    ''' </summary>
    Public Sub UpdateChartMktDepthHotKeys()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdateChartMktDepthHotKeys(AddressOf UpdateChartMktDepthHotKeys))
            Else
                mnuMarket_MktDepth.ShortcutKeys = gblPref.MktDepthHotKey
                mnuMarket_Chart.ShortcutKeys = gblPref.ChartHotKey
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Has no InvokeRequired check, so it must run on the UI thread. It sets menu, toolbar,
    ''' margin-monitor and status-indicator visibility from the client type, the DART, ATS, algo and
    ''' advanced-terminal switches, and one Boolean per segment read from gblVar.Item(index,
    ''' segment).
    ''' </summary>
    Public Sub AssignMenuPermissions()
        Try
            ' Logs and Masters are SuperUser-only; Admin also shows for Proprietary logins.
            mnuLogs.Visible = (gblVar.ClientType = ClientLoginType.SuperUser)
            mnuAdmin.Visible = (gblVar.ClientType = ClientLoginType.SuperUser OrElse gblVar.ClientType = ClientLoginType.Proprietary)
            mnuMasters.Visible = (gblVar.ClientType = ClientLoginType.SuperUser)

            mnuMarket.Visible = (gblVar.ClientType <> ClientLoginType.BOD)
            mnuOrderEntry.Visible = (gblVar.ClientType <> ClientLoginType.BOD)

            ' The margin-monitor strip and its left panel show for Branch and SuperUser, and the
            ' right panel for Branch only, all three only outside DART mode.
            tstMgnMtr.Visible = ((gblVar.ClientType = ClientLoginType.Branch OrElse _
                gblVar.ClientType = ClientLoginType.SuperUser) AndAlso Not gblVar.isDART)
            pnlMgnMtrL.Visible = ((gblVar.ClientType = ClientLoginType.Branch OrElse _
                gblVar.ClientType = ClientLoginType.SuperUser) AndAlso Not gblVar.isDART)
            pnlMgnMtrR.Visible = ((gblVar.ClientType = ClientLoginType.Branch) AndAlso Not gblVar.isDART)


            ' Each flag below is a single gblVar.Item lookup, or an OrElse of lookups, keyed by a
            ' constant index and an exchange segment. The flags drive all of the remaining
            ' visibility settings.
            Dim bOMS As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_OPITONS_INDEX, ExchSegment.MCXComm) OrElse gblVar.Item(clsNeutrinoVariables.ONLINE_OPITONS_INDEX, ExchSegment.NCDEXComm)
            Dim bImpCur As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_IMPCURR_INDEX, ExchSegment.MCXComm)
            Dim bNBDerv As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_OPITONS_INDEX, ExchSegment.NCDEXComm) OrElse gblVar.Item(clsNeutrinoVariables.ONLINE_OPITONS_INDEX, ExchSegment.NSEFO)
            Dim bNSX As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_CASH_INDEX, ExchSegment.NSECash)

            Dim bNolEQ As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_NSEEQUITY_INDEX, ExchSegment.NSECash) _
            OrElse gblVar.Item(clsNeutrinoVariables.ONLINE_BSEEQUITY_INDEX, ExchSegment.BSECash)

            Dim bNolFO As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_NSEFUTURES_INDEX, ExchSegment.NSECash) _
            OrElse gblVar.Item(clsNeutrinoVariables.ONLINE_NSEOPTIONS_INDEX, ExchSegment.NSECash)

            Dim bBlnCur As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_BLNCURRENCY_INDEX, ExchSegment.MCXComm)
            Dim bNUCur As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_CAPFLOORCOLLAR_INDEX, ExchSegment.NSECash)
            Dim bMetal As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_METAL_INDEX, ExchSegment.MCXComm)
            Dim bMCXEq As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_EQUITY_INDEX, ExchSegment.MCXComm)
            Dim bNBUCo As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_UCOMMODITY_INDEX, ExchSegment.NCDEXComm)
            Dim bNUDerv As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_NSEFUTURES_INDEX, ExchSegment.NSECash)
            Dim bNBBFEq As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_EQUITY_INDEX, ExchSegment.NCDEXComm)

            Dim bNCOMDPROGLG As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_PROGLG_INDEX, ExchSegment.eNSECOMD)
            Dim bNCurDProgLG As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_PROGLG_INDEX, ExchSegment.NSECurr)


            Dim bCBT As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_CBT_INDEX, ExchSegment.eCBT)
            Dim bCME As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_CME_INDEX, ExchSegment.eCME)

            Dim bPM As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_PM_INDEX, ExchSegment.ePM)


            'U.S
            Dim bNCM As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_CMB_INDEX, ExchSegment.NSECash)
            Dim bNICE As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_NYBOT_INDEX, ExchSegment.eNYBT)
            Dim bNLIFFEC As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_LIFFEC_INDEX, ExchSegment.eLIFFC)
            Dim bNLIFFE As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_LIFFE_INDEX, ExchSegment.eLIFFE)
            Dim bNSGX As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_SGX_INDEX, ExchSegment.eSGX)
            Dim bNSAFEX As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_SAFEX_INDEX, ExchSegment.eSAFEX)
            Dim bNNSEIX As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_NSEIX_INDEX, ExchSegment.eNSEIX)
            Dim bNMCXSX As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_MCXSX_INDEX, ExchSegment.MCXSXCASH)
            'End U.s

            Dim bInternalIP As Boolean = gblVar.Item(clsNeutrinoVariables.ONLINE_BLNInTRNLIP_INDEX, ExchSegment.MCXComm)

            ' The workspace save/load, layout and separator items share one condition: any one of
            ' thirteen segment flags being True shows all four.
            mnuFile_SaveWS.Visible = bNBDerv OrElse bNolEQ OrElse bNBBFEq OrElse bNBUCo OrElse _
                                     bNSX OrElse bInternalIP OrElse bNUDerv OrElse bNolFO OrElse _
                                     bNCurDProgLG OrElse bNCOMDPROGLG OrElse bCBT OrElse bCME OrElse bPM
            mnuFile_LoadWS.Visible = bNBDerv OrElse bNolEQ OrElse bNBBFEq OrElse bNBUCo OrElse _
                                     bNSX OrElse bInternalIP OrElse bNUDerv OrElse bNolFO OrElse _
                                     bNCurDProgLG OrElse bNCOMDPROGLG OrElse bCBT OrElse bCME OrElse bPM
            mnuFile_LoadLayout.Visible = bNBDerv OrElse bNolEQ OrElse bNBBFEq OrElse bNBUCo OrElse _
                                         bNSX OrElse bInternalIP OrElse bNUDerv OrElse bNolFO OrElse _
                                         bNCurDProgLG OrElse bNCOMDPROGLG OrElse bCBT OrElse bCME OrElse bPM
            mnuFile_Sep3.Visible = bNBDerv OrElse bNolEQ OrElse bNBBFEq OrElse bNBUCo OrElse _
                                   bNSX OrElse bInternalIP OrElse bNUDerv OrElse bNolFO OrElse _
                                   bNCurDProgLG OrElse bNCOMDPROGLG OrElse bCBT OrElse bCME OrElse bPM


            mnuMarket_CurrMW.Visible = bImpCur AndAlso Not gblVar.isDART
            tsbMktActRep.Visible = Not gblVar.isDART
            mnuMarket_MktActRep.Visible = Not gblVar.isDART

            mnuMkt_PivotWatch.Visible = gblVar.AdvTerminal OrElse gBrokerRights.ShowPivotWatch
            mnuMkt_EventTracker.Visible = (gblVar.AdvTerminal AndAlso Not gBrokerRights.ShowEventsInTab)
            mnuSnapQuoteDeriv.Visible = (bNBDerv AndAlso Not gblVar.isDART)
            mnuSnapQuoteEquity.Visible = (bNolEQ AndAlso Not gblVar.isDART)
            tsbSnapQuote.Visible = bNolEQ

            mnuMarket_SnapQuote.Visible = (bNBDerv OrElse bNolEQ)
            mnuMarket_Indices.Visible = (bNBDerv OrElse bNolEQ OrElse bNBUCo)

            ' With none of the derivative, equity, commodity or NSX flags set, the indices strip
            ' loses its context menu altogether.
            If Not bNBDerv AndAlso Not bNolEQ AndAlso Not bNBUCo AndAlso Not bNSX Then tlsIndices.ContextMenuStrip = Nothing


            mnuOE_Buy.Visible = Not gblVar.isDART
            mnuOE_Sell.Visible = Not gblVar.isDART
            mnuOE_Sep2.Visible = Not gblVar.isDART
            ' Back-test, delivery entry, dealer report and the items below that are set to False
            ' are hidden for every login, whatever the flags.
            mnuMarket_BkTest.Visible = False
            mnuOE_DelvryEntry.Visible = False



            mnuMarket_Breadth.Visible = bNBDerv OrElse bNolEQ
            mnuMarket_Sep3.Visible = bNBDerv OrElse bNolEQ

            mnuMarket_OptionCalculator.Visible = bNBDerv
            mnuMktCloseStats.Visible = bNCOMDPROGLG

            mnuAlgo.Visible = gblVar.RunAlgo

            ' The report menu and the four report toolbar buttons show only in ATS mode or when
            ' the internal-IP flag is set.
            mnuReports.Visible = gblVar.ATSMode OrElse bInternalIP
            tsbOrderBook.Visible = gblVar.ATSMode OrElse bInternalIP
            tsbTradeBook.Visible = gblVar.ATSMode OrElse bInternalIP
            tsbNetPosition.Visible = gblVar.ATSMode OrElse bInternalIP
            tsbMargin.Visible = gblVar.ATSMode OrElse bInternalIP

            mnuReports_Holdings.Visible = (bNolEQ AndAlso Not gblVar.isDART)
            mnuReports_Exercise.Visible = (bNBDerv AndAlso Not gblVar.isDART)

            mnuReports_DealerReport.Visible = False

            ' Five client types may reload the client list; the item is shown and enabled together
            ' from this one flag.
            Dim mnubClntRep As Boolean = (gblVar.ClientType = ClientLoginType.Proprietary OrElse _
                gblVar.ClientType = ClientLoginType.SuperUser OrElse gblVar.ClientType = ClientLoginType.BasicReturns OrElse _
                gblVar.ClientType = ClientLoginType.BODSquare OrElse gblVar.ClientType = ClientLoginType.BOD)

            mnuFile_ReloadClients.Visible = mnubClntRep
            mnuFile_ReloadClients.Enabled = mnubClntRep

            ' The two margin-summary reports need a non-Branch login and the broker's ShowMgnSumm
            ' right together.
            mnuReports_MgnSumm.Visible = (gblVar.ClientType <> ClientLoginType.Branch AndAlso gBrokerRights.ShowMgnSumm)
            mnuReports_HAMgnSumm.Visible = (gblVar.ClientType <> ClientLoginType.Branch AndAlso gBrokerRights.ShowMgnSumm)

            ToolStripMenuItem4.Visible = False
            ToolStripMenuItem5.Visible = False
            mnuClRep_SqrOffRep.Visible = False

            mnuWeb_NSE.Visible = (bNolEQ OrElse bNSX AndAlso Not gblVar.isDART)
            mnuWeb_BSE.Visible = (bNBBFEq AndAlso Not gblVar.isDART)
            mnuWeb_SEBI.Visible = Not gblVar.isDART
            mnuWeb_ICEX.Visible = (bNBUCo AndAlso Not gblVar.isDART)

            mnuWeb_MCX.Visible = (bNCOMDPROGLG AndAlso Not gblVar.isDART)
            mnuWeb_NCDEX.Visible = (bNCurDProgLG AndAlso Not gblVar.isDART)
            mnuWeb_UCX.Visible = (bMetal AndAlso Not gblVar.isDART)
            mnuWeb_PM.Visible = (bPM AndAlso Not gblVar.isDART)
            mnuWeb_FMC.Visible = False
            mnuWeb_MCXMarginFile.Visible = (bNCOMDPROGLG AndAlso Not gblVar.isDART)
            mnuWeb_NCDEXMarginFile.Visible = (bNCurDProgLG AndAlso Not gblVar.isDART)

            ' DART mode hides the whole web-links and messages menus; the file-server item is
            ' hidden for everyone.
            mnuWebLinks.Visible = Not gblVar.isDART
            mnuFileServer.Visible = False
            mnuMessages.Visible = Not gblVar.isDART

            ' Restore All always starts disabled here, for every login.
            mnuWindows_RestoreAll.Enabled = False

            ' Outside DART mode each status indicator follows exactly one segment flag, for
            ' example NCStatus follows bNCOMDPROGLG and IMStatus follows bInternalIP. In DART mode
            ' all fourteen are hidden.
            If Not gblVar.isDART Then

                NCStatus.Visible = bNCOMDPROGLG
                NDStatus.Visible = bNolFO
                BCStatus.Visible = bNSX
                BDStatus.Visible = bNUCur
                MMStatus.Visible = bBlnCur
                NMStatus.Visible = bNBBFEq
                IMStatus.Visible = bInternalIP
                AMStatus.Visible = bNCurDproglg
                NUStatus.Visible = bPM
                MUStatus.Visible = bNBUCo
                UCXStatus.Visible = bMetal
                NSELStatus.Visible = bCBT
                PMStatus.visible = bNCM
                NCMEStatus.visible = bNLIFFEC
            Else
                NCStatus.Visible = False
                NDStatus.Visible = False
                BCStatus.Visible = False
                BDStatus.Visible = False

                MMStatus.Visible = False
                NMStatus.Visible = False
                IMStatus.Visible = False
                AMStatus.Visible = False
                NUStatus.Visible = False
                MUStatus.Visible = False
                UCXStatus.Visible = False
                NSELStatus.Visible = False
                PMStatus.Visible = False
                NCMEStatus.Visible = False
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


#End Region

End Class
