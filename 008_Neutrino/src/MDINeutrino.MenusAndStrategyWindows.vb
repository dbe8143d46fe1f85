' Opens and reuses the main window's child and owned windows, builds the research tabs and menus
' from broker rights and default data, and saves and restores splitter positions in config.cfg.
' Each window opener keeps one shared instance in a global field and makes a new one only when
' that field is Nothing or disposed; it then reapplies the same settings and calls ShowForm, and
' the algo windows are filled afterwards. CreateMenus and CreateMDIForm move themselves onto the
' UI thread before touching controls. Every method catches its own exceptions and passes them to
' ErrorLog, so a failure stops only the remaining steps of that method.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Shows the unlock window as an owned top-level window rather than an MDI child. Unlike the
    ''' other openers, it returns at once if the window is already visible, so a repeated request
    ''' does not reposition it or call Add2HT again.
    ''' </summary>
    Private Sub ShowLockWin(ByVal sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            If Not g_objFrmUnlock Is Nothing AndAlso g_objFrmUnlock.Visible Then Exit Sub
            ' The caller's rect is used only when a new instance is built; a reused instance keeps
            ' its earlier bounds.
            If g_objFrmUnlock Is Nothing OrElse g_objFrmUnlock.IsDisposed Then g_objFrmUnlock = New frmUnlock(rect)
            Add2HT("g_objFrmUnlock", sender)
            With g_objFrmUnlock
                .Owner = Me
                ' WinForms hides owned windows while their owner is minimized, so the main window
                ' is restored to maximized first to make the unlock window visible.
                If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Maximized
                .BringToFront()
                .StartPosition = FormStartPosition.Manual
                .ShowInTaskbar = True
                .Name = "g_objFrmUnlock"
            End With 'g_objFrmUnlock
            ShowForm(g_objFrmUnlock, True)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides menu items that are not offered in this build of the main window.
    ''' </summary>
    Private Sub HideMenuItems()
        Try
            Me.mnuMarket_ArbWatch.Visible = False ' Make the ArbWatch menuitem invisible
            Me.mnuOE_StopLossBuy.Visible = False
            Me.mnuOE_StopLossSell.Visible = False
            Me.mnuMarket_Group.Visible = False
            Me.mnuMarket_HistoricalChart.Visible = False
            ' A hidden ToolStripMenuItem that is still enabled can fire through its shortcut keys,
            ' so this item is also disabled and its shortcut is cleared to block it completely.
            Me.mnuMarket_HistoricalChart.Enabled = False
            Me.mnuMarket_HistoricalChart.ShortcutKeys = System.Windows.Forms.Keys.None
            Me.mnuMessages_MarketNews.Visible = False
            Me.mnuMessages_EquityCalls.Visible = False
            Me.mnuMessages_mnuFoCall.Visible = False
            Me.mnuTool_UploadOrder.Visible = False
            Me.mnuTool_RightBroadcast.Visible = False
            Me.mnuTool_AddNewScrip.Visible = False
            Me.mnuTool_ClientMapView.Visible = False
            Me.mnuHelp_TTHelp.Visible = False
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the keyboard help as a single reused MDI child. It uses the same pattern as ShowVerDet
    ''' and the algo openers below: call Add2HT with the field name, create the form if needed,
    ''' reapply its settings, then call ShowForm.
    ''' </summary>
    Private Sub ShowKeysHelpWindow(ByVal Sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            Add2HT("g_objhelpKeys", Sender)
            If g_objhelpKeys Is Nothing OrElse g_objhelpKeys.IsDisposed Then g_objhelpKeys = New frmHelp(rect)
            With g_objhelpKeys
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objhelpKeys"
            End With
            ShowForm(g_objhelpKeys, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowVerDet(ByVal Sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            Add2HT("g_objVerDet", Sender)
            If g_objVerDet Is Nothing OrElse g_objVerDet.IsDisposed Then g_objVerDet = New frmVerDet(rect)
            With g_objVerDet
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objVerDet"
            End With
            ShowForm(g_objVerDet, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Adds one research tab per WWO_LNK* row in the default data, each tab hosting a browser. Rows
    ''' that supply colour and image are matched to a link by the part of its name after WWO_LNK_.
    ''' </summary>
    Public Sub CreateMenus()
        Try
            ' Can be called from a worker thread; the call is marshalled to the UI thread and the
            ' original call returns without doing the work itself.
            If Me.InvokeRequired Then
                Me.Invoke(New dgCreateMenus(AddressOf CreateMenus))
                Exit Sub
            End If
            Dim ds As New DataSet
            ' With default data, broker rights links are merged into its first table. Without it,
            ' the rights table becomes the only table of a new DataSet. With neither, the empty
            ' DataSet fails the check below and nothing is added.
            If Not m_objDefaultData Is Nothing Then
                ds = m_objDefaultData.DataValues
                If Not IsNothing(g_BrokerRightslnks) Then ds.Tables(0).Merge(g_BrokerRightslnks)
            ElseIf Not IsNothing(g_BrokerRightslnks) Then
                ds.Tables.Add(g_BrokerRightslnks)
            End If
            If Not IsNothing(ds) AndAlso Not ds.Tables.Count <= 0 AndAlso Not IsNothing(ds.Tables(0)) AndAlso Not ds.Tables(0).Rows.Count <= 0 Then
                Dim dt As DataTable = ds.Tables(0)
                Dim dr As DataRow()
                ' In DataTable expressions LIKE treats only % and * as wildcards, so the
                ' underscore here matches a literal underscore.
                dr = dt.Select("ItemName like 'WWO_LNK%'")
                If Not IsNothing(dr) AndAlso dr.Length > 0 Then
                    Dim ncount As Integer
                    For ncount = 0 To dr.Length - 1
                        ' A tab is keyed by the row's ItemName, so calling this method again skips
                        ' links that already have a tab instead of adding duplicates.
                        If tabResearch.TabPages.Item(dr(ncount)("ItemName").ToString) Is Nothing Then

                            Dim tpn As TabPage = New Windows.Forms.TabPage
                            With tpn
                                .Name = dr(ncount)("ItemName").ToString
                                ' For example, ItemName WWO_LNK_Market_News becomes " Market
                                ' News": first WWO_LNK is removed, giving _Market_News, then every
                                ' underscore becomes a space, which also leaves a leading space.
                                .Text = Replace(Replace(dr(ncount)("ItemName").ToString, "WWO_LNK", ""), "_", " ")
                                Dim tp_color As DataRow()
                                ' For WWO_LNK_Market_News this looks up WWO_COLO_Market_News; the
                                ' first match's value is stored in Tag with the prefix N_.
                                tp_color = dt.Select("ItemName like 'WWO_COLO_" & Replace(dr(ncount)("ItemName").ToString, "WWO_LNK_", "") & "'")
                                If Not IsNothing(tp_color) AndAlso tp_color.Length > 0 Then .Tag = "N_" & tp_color(0)("value").ToString

                                Dim tp_back As DataRow()
                                tp_back = dt.Select("ItemName like 'WWO_IMG_" & Replace(dr(ncount)("ItemName").ToString, "WWO_LNK_", "") & "'")
                                If Not IsNothing(tp_back) AndAlso tp_back.Length > 0 Then
                                    ' The image path is relative to the application folder. A
                                    ' missing file leaves the tab without a background and raises
                                    ' no error.
                                    If File.Exists(Application.StartupPath & "\" & tp_back(0)("value").ToString) Then
                                        .BackgroundImage = Image.FromFile(Application.StartupPath & "\" & tp_back(0)("value").ToString)
                                    End If
                                End If
                                Dim browser As New WebBrowser

                                With browser
                                    Dim url As String = dr(ncount)("Value").ToString()
                                    ' The login id placeholder is replaced both in its literal
                                    ' form and in its HTML-escaped form, so either spelling in the
                                    ' stored URL is filled in before navigation.
                                    url = Replace(url, "<<LOGINID>>", gblVar.UserID)
                                    url = Replace(url, "&lt;&lt;LOGINID&gt;&gt;", gblVar.UserID)
                                    .Dock = DockStyle.Fill
                                    .Navigate(url)
                                End With
                                .Controls.Add(browser)
                            End With
                            tabResearch.TabPages.Add(tpn)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the three splitter positions that SaveSplitterPosn wrote, reading them by the same
    ''' keys.
    ''' </summary>
    Private Sub InitSplitterPosn()
        Try
            Dim Spt1Posn As Integer
            Dim Spt2Posn As Integer
            Dim Spt3Posn As Integer

            Dim oPer As New ClassLibrary.clsPersistValues("config.cfg")
            Spt1Posn = ClassLibrary.mdlCommon.Conv2Int(oPer.ReadValue("spt1Loc"))
            Spt2Posn = ClassLibrary.mdlCommon.Conv2Int(oPer.ReadValue("spt2Loc"))
            Spt3Posn = ClassLibrary.mdlCommon.Conv2Int(oPer.ReadValue("spt3Loc"))
            ' The positions are applied in order. If SplitterDistance rejects an out-of-range
            ' value, SplitContainer throws and the catch logs it, while Splitter1 and Splitter2
            ' keep the values already set.
            Splitter1.SplitPosition = Spt1Posn
            Splitter2.SplitPosition = Spt2Posn
            Me.SplitContainer1.SplitterDistance = Spt3Posn
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current splitter positions under the keys InitSplitterPosn reads.
    ''' </summary>
    Private Sub SaveSplitterPosn()
        Try
            Dim oPer As New ClassLibrary.clsPersistValues("config.cfg")
            ' Nothing is written or saved unless the store reports that its data was loaded.
            If oPer.isDataLoaded Then
                oPer.WriteValue("spt1Loc", Me.Splitter1.SplitPosition.ToString)
                oPer.WriteValue("spt2Loc", Me.Splitter2.SplitPosition.ToString)
                oPer.WriteValue("spt3Loc", Me.SplitContainer1.SplitterDistance.ToString)
                oPer.SaveToFile(True)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the reused SW2 algo window and fills its grid from SWDet. The Arb, TS, MM, SS and CMM
    ''' openers below follow the same steps for their own forms.
    ''' </summary>
    Private Sub OpenSW2(ByVal SWDet() As SWDetails, ByVal Sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            Add2HT("g_ofrmSW2", Sender)
            If g_ofrmSW2 Is Nothing OrElse g_ofrmSW2.IsDisposed Then g_ofrmSW2 = New frmSW2(rect)
            With g_ofrmSW2
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmSW2"
            End With
            ShowForm(g_ofrmSW2, False)
            ' The grid is filled only after ShowForm. An empty array leaves any existing contents
            ' alone; a Nothing array throws on Length, and the error is logged after the window is
            ' already shown.
            If SWDet.Length > 0 Then g_ofrmSW2.PopulateGrid(SWDet, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenArb(ByVal ArbDet() As ArbDetails, ByVal Sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            Add2HT("g_ofrmArb", Sender)
            If g_ofrmArb Is Nothing OrElse g_ofrmArb.IsDisposed Then g_ofrmArb = New frmArbWatch(rect)
            With g_ofrmArb
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmArb"
            End With
            ShowForm(g_ofrmArb, False)
            If ArbDet.Length > 0 Then g_ofrmArb.PopulateGrid(ArbDet, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike OpenSW2 and OpenArb, a new TS window is built from a zero rectangle, so the caller's
    ''' rect has no effect on it.
    ''' </summary>
    Private Sub OpenTS(ByVal TSDet() As TSDetails, ByVal Sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            Add2HT("g_ofrmTS", Sender)
            If g_ofrmTS Is Nothing OrElse g_ofrmTS.IsDisposed Then
                Dim rect1 As New Rectangle(0, 0, 0, 0)
                g_ofrmTS = New frmTSW(rect1)
            End If
            With g_ofrmTS
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmTS"
            End With
            ShowForm(g_ofrmTS, False)
            If TSDet.Length > 0 Then g_ofrmTS.PopulateGrid(TSDet, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenMM(ByVal MMDet() As MMDetails, ByVal Sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            Add2HT("g_ofrmMMW", Sender)
            If g_ofrmMMW Is Nothing OrElse g_ofrmMMW.IsDisposed Then
                Dim rect1 As New Rectangle(0, 0, 0, 0)
                g_ofrmMMW = New frmMMW(rect1)
            End If
            With g_ofrmMMW
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmMMW"
            End With
            ShowForm(g_ofrmMMW, False)
            If MMDet.Length > 0 Then g_ofrmMMW.PopulateGrid(MMDet, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenSS(ByVal SSDet() As SSDetails, ByVal Sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            Add2HT("g_ofrmSSW", Sender)
            If g_ofrmSSW Is Nothing OrElse g_ofrmSSW.IsDisposed Then
                Dim rect1 As New Rectangle(0, 0, 0, 0)
                g_ofrmSSW = New frmSSW(rect1)
            End If
            With g_ofrmSSW
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmSSW"
            End With
            ShowForm(g_ofrmSSW, False)
            If SSDet.Length > 0 Then g_ofrmSSW.PopulateGrid(SSDet, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenCMM(ByVal CMMDet() As CMMDetails, ByVal Sender As Object, ByVal rect As System.Drawing.Rectangle)
        Try
            Add2HT("g_ofrmCMM", Sender)
            If g_ofrmCMM Is Nothing OrElse g_ofrmCMM.IsDisposed Then
                Dim rect1 As New Rectangle(0, 0, 0, 0)
                g_ofrmCMM = New frmCMM(rect1)
            End If
            With g_ofrmCMM
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmCMM"
            End With
            ShowForm(g_ofrmCMM, False)
            If CMMDet.Length > 0 Then g_ofrmCMM.PopulateGrid(CMMDet, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the MdiClient control that hosts the MDI children, or Nothing when the form has
    ''' none. Returning a Control as MdiClient compiles only because Option Strict is Off.
    ''' </summary>
    Public Function GetMDIClient() As MdiClient
        Try
            For Each ctrl As Control In Me.Controls
                If TypeOf (ctrl) Is MdiClient Then
                    Return ctrl
                End If
            Next
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets up the main window's layout, menus and toolbars from the broker rights and the
    ''' market-making flag. Like CreateMenus, it re-enters itself on the UI thread when called from
    ''' another thread.
    ''' </summary>
    Public Sub CreateMDIForm()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgCreateMDIForm(AddressOf CreateMDIForm))
                Exit Sub
            End If

            With Me
                Me.Splitter2.Visible = gBrokerRights.RtSplitterVisible
                Me.tabResearch.Visible = gBrokerRights.RtSplitterVisible
                Me.Splitter1.Visible = gBrokerRights.BottHorizSplitterVisible
                Me.tabMessages.Visible = gBrokerRights.BottHorizSplitterVisible
                Me.SplitContainer1.Visible = gBrokerRights.BottHorizSplitterVisible

                .mnuMarket_SpreadMW.Visible = gBrokerRights.AllowSpread
                .mnuOE_SPDBuy.Visible = gBrokerRights.AllowSpread
                .mnuOE_SPDSell.Visible = gBrokerRights.AllowSpread
                .mnuOE_Sep2.Visible = gBrokerRights.AllowSpread
                ' Allow Spreads in Reports
                .mnuReports_SpdOrderBook.Visible = gBrokerRights.AllowSpread
                ' When the bottom vertical splitter is enabled, tabResearch is moved into the
                ' lower panel of SplitContainer1 and made visible. This overrides the visibility
                ' set from RtSplitterVisible above.
                If gBrokerRights.BottVertSplitterVisible Then
                    .SplitContainer1.Panel2Collapsed = False
                    .SplitContainer1.Panel2.Controls.Add(Me.tabResearch)
                    .tabResearch.Visible = True
                    .tabResearch.Dock = DockStyle.Fill
                    .tabResearch.Alignment = TabAlignment.Bottom
                Else
                    .SplitContainer1.Panel2Collapsed = True
                End If
                If gBrokerRights.ShowEventsInTab Then
                    If g_ofrmEventTracker Is Nothing OrElse g_ofrmEventTracker.IsDisposed Then
                        Dim rect1 As New Rectangle(0, 0, 0, 0)
                        g_ofrmEventTracker = New frmEventTracker(rect1)
                    End If

                    ' An existing tab for the event tracker is found by matching its text, so
                    ' calling this again reuses that tab and does not add a second one.
                    Dim tpn As TabPage = Nothing
                    For I As Integer = 0 To .tabResearch.TabPages.Count - 1
                        If tabResearch.TabPages(I).Text = g_ofrmEventTracker.Text Then
                            tpn = tabResearch.TabPages(I)
                            Exit For
                        End If
                    Next

                    ' The form is shown at zero opacity so its handle is created without a visible
                    ' flash. TopLevel is cleared last because WinForms refuses to add a top-level
                    ' form to another control's Controls.
                    With g_ofrmEventTracker
                        .FormBorderStyle = FormBorderStyle.None
                        .DispInTab = True
                        .Opacity = 0
                        .Visible = False
                        .Show()
                        .Visible = True
                        .Opacity = 1
                        .TopLevel = False
                    End With

                    If tpn Is Nothing Then
                        tabResearch.TabPages.Add(g_ofrmEventTracker.Text)
                        ' TabPages.Add with a string appends the page, so the last index is the
                        ' page just created.
                        tpn = tabResearch.TabPages(tabResearch.TabPages.Count - 1)
                    End If

                    tpn.Controls.Add(g_ofrmEventTracker)
                    ' The embedded form is looked up among the tab's controls by its Name and
                    ' docked to fill the tab.
                    tpn.Controls(g_ofrmEventTracker.Name).Dock = DockStyle.Fill
                    tabResearch.SelectTab(tpn)

                End If
                .tlsIndices.Visible = gBrokerRights.SeparateIndicesToolBar
                If Not gBrokerRights.SeparateIndicesToolBar Then .mnsNeutrino.ContextMenuStrip = Me.cmsToolStrip
                .mnuTool_IndicesTB.Visible = gBrokerRights.SeparateIndicesToolBar
                ' Margin Summary Report
                .mnuReports_MgnSumm.Visible = gBrokerRights.ShowMgnSumm
                .mnuReports_HAMgnSumm.Visible = gBrokerRights.ShowMgnSumm

                'Handle the Client reports separator
                With Me.ToolStripSeparator4
                    ' The separator is shown only when at least one of the five client report
                    ' items next to it is visible, so a menu with no such items shows no
                    ' separator.
                    .Visible = (Me.mnuClRep_Archives.Visible OrElse Me.ToolStripMenuItem3.Visible OrElse _
                    Me.ToolStripMenuItem4.Visible OrElse Me.ToolStripMenuItem5.Visible OrElse _
                    Me.mnuClRep_SqrOffRep.Visible)
                End With

                wbPgResearch.ScriptErrorsSuppressed = True
                wbPgNews.ScriptErrorsSuppressed = True
                ' Cleanup of unused tabs
                If gBrokerRights.ResearchURL = "" Then
                    tabResearch.TabPages.Remove(tpgResearch)
                Else
                    wbPgResearch.Navigate(gBrokerRights.ResearchURL)
                End If
                If gBrokerRights.NewsURL = "" Then
                    tabResearch.TabPages.Remove(tpgNews)
                Else
                    wbPgNews.Navigate(gBrokerRights.NewsURL)
                End If
                ' Mono keeps the selected index when the selected page goes, and leaves the page now
                ' at that index hidden.
                If Not tabResearch.SelectedTab Is Nothing Then tabResearch.SelectedTab.Show()
                ' The toolbar gets the scheme renderer only when it is visible. The indices
                ' toolbar always uses a fixed dark colour.
                .mnsNeutrino.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
                If gBrokerRights.ICONTabVisible Then
                    .tlsNeutrino.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
                End If
                .tlsIndices.Renderer = New clsMenuRenderer(Color.FromArgb(30, 37, 43))
                .tlsNeutrino.Visible = gBrokerRights.ICONTabVisible
                If .tlsNeutrino.Visible Then .tlsNeutrino.Dock = gBrokerRights.DockICONTabAt
                .mnuTool_IconTB.Visible = gBrokerRights.ICONTabVisible
                ' In market-making mode the general algo items and their separators are hidden and
                ' only the CMM item is shown; otherwise the reverse. The MM item and Sep4 stay
                ' hidden in both modes.
                .mnuAlgo_Defn.Visible = Not gblVar.MktMkg
                .mnuRunAlgo.Visible = Not gblVar.MktMkg
                .mnuViewAlgos.Visible = Not gblVar.MktMkg
                .mnuAlgo_Arb.Visible = Not gblVar.MktMkg
                .mnuAlgo_TS.Visible = Not gblVar.MktMkg
                .mnuAlgo_Sep3.Visible = Not gblVar.MktMkg
                .mnuAlgo_Sep2.Visible = Not gblVar.MktMkg
                .mnuAlgo_Sep1.Visible = Not gblVar.MktMkg
                .mnuAlgo_MM.Visible = False
                .mnuAlgo_SW2.Visible = Not gblVar.MktMkg
                .mnuAlgo_SS.Visible = Not gblVar.MktMkg
                .mnuAlgo_CMM.Visible = gblVar.MktMkg
                .mnuAlgo_Sep4.Visible = False
                ' These run last, after the visibility of every item above has been set.
                ShowCaption()
                UpdateWebLinksMenu()
                SetTrustedMachineMenuStatus()
            End With
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

End Class
