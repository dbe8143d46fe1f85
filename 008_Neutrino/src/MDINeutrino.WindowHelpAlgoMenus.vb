Imports System.IO
Imports ClassLibrary

Partial Public Class MDINeutrino

    ''' <summary>
    ''' The single messages window, reused by the All Messages menu and created again only once it
    ''' is missing or disposed.
    ''' </summary>
    Private g_frmMsgs As frmMessages
    ' Each child's bounds before Minimize All: Mono restores a minimized MDI child to its icon's bounds.
    Private m_dictNormalBounds As New Dictionary(Of Form, Rectangle)

#Region "Windows"
    Private Sub mnuWindows_TileVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindows_TileVertical.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub mnuWindows_TileHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindows_TileHorizontal.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    ''' <summary>
    ''' MdiChildren gives an array of the children, so closing them inside the loop does not disturb
    ''' it. If one child's Close throws, the loop ends there and any later children stay open.
    ''' </summary>
    Private Sub mnuWindows_CloseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindows_CloseAll.Click
        Try
            For Each frm As Form In MdiChildren
                frm.Close()
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuWindows_MinimizeAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindows_MinimizeAll.Click
        Try
            ' Bounds saved by an earlier Minimize All are dropped, so only children that are
            ' normal-sized at this moment get a rectangle back.
            m_dictNormalBounds.Clear()
            For Each frm As Form In MdiChildren
                ' A watch closed by hiding stays hidden.
                If Not frm.Visible Then Continue For
                ' A maximized child gets no entry, so Restore All only sets it to Normal and
                ' leaves its bounds as they are.
                If frm.WindowState = FormWindowState.Normal Then m_dictNormalBounds(frm) = frm.Bounds
                frm.WindowState = FormWindowState.Minimized
            Next
            ' Restore All stays enabled until its own handler runs and disables it again.
            mnuWindows_RestoreAll.Enabled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuWindows_RestoreAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindows_RestoreAll.Click
        Try
            For Each frm As Form In MdiChildren
                ' Children that were already restored, maximized or never minimized are left
                ' alone.
                If frm.WindowState <> FormWindowState.Minimized Then Continue For
                ' Mono leaves a minimized tool window unshown: shown again while its state and bounds change, it recurses without end.
                frm.Hide()
                frm.WindowState = FormWindowState.Normal
                ' The bounds are set after the state becomes Normal, so they replace the icon
                ' bounds that Mono restores to. A child minimized by hand has no entry and keeps
                ' whatever bounds Normal gives it.
                If m_dictNormalBounds.ContainsKey(frm) Then frm.Bounds = m_dictNormalBounds(frm)
                frm.Show()
            Next
            ' Clearing the dictionary lets go of the Form references, including those of children
            ' closed in the meantime.
            m_dictNormalBounds.Clear()
            mnuWindows_RestoreAll.Enabled = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Help"
    Private Sub mnuHelp_Keys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_Keys.Click
        ShowKeysHelpWindow(sender, New Rectangle())
    End Sub

    Private Sub VersionDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionDetailsToolStripMenuItem.Click
        ShowVerDet(sender, New Rectangle())
    End Sub

    Private Sub mnuHelp_AboutUs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_AboutUs.Click
        Try
            Dim sAbout As String = If(g_sAppName <> "", g_sAppName, Application.ProductName) & vbCrLf & _
                                   "Version " & Application.ProductVersion
            If gBrokerRights.BrokerName <> "" Then sAbout &= vbCrLf & gBrokerRights.BrokerName
            MessageBox.Show(Me, sAbout, "About " & If(g_sAppName <> "", g_sAppName, Application.ProductName), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "ATS"
    Private Sub mnuAlgo_Defn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlgo_Defn.Click
        Try
            Dim frm As New frmAlgoDefn
            ' ShowDialog is modal, so the main window is blocked until the definition form closes.
            frm.ShowDialog()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuRunAlgo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunAlgo.Click
        Try
            Dim frm As New frmRunAlgo
            ' This form is shown modeless, so each click opens another run window.
            frm.Show()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuViewAlgos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewAlgos.Click
        OpenViewAlgo(sender, New Rectangle())
    End Sub

    Private Sub mnuAlgo_SW2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlgo_SW2.Click
        ' These menu items pass an empty details array and an empty Rectangle. The SWDetails,
        ' ArbDetails and similar values that GetDet2Save stores for the open windows are not used
        ' here.
        OpenSW2(New SWDetails() {}, sender, New Rectangle())
    End Sub

    Private Sub mnuAlgo_Arb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlgo_Arb.Click
        OpenArb(New ArbDetails() {}, sender, New Rectangle())
    End Sub

    Private Sub mnuAlgo_TS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlgo_TS.Click
        OpenTS(New TSDetails() {}, sender, New Rectangle())
    End Sub

    Private Sub mnuAlgo_SS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlgo_SS.Click
        OpenSS(New SSDetails() {}, sender, New Rectangle())
    End Sub

    Private Sub mnuAlgo_MM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlgo_MM.Click
        OpenMM(New MMDetails() {}, sender, New Rectangle())
    End Sub

    Private Sub mnuAlgo_CMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlgo_CMM.Click
        OpenCMM(New CMMDetails() {}, sender, New Rectangle())
    End Sub
#End Region

#Region "Messages, indices and status lights"
    ''' <summary>Every confirmation message of the session, newest first, in frmMessages.</summary>
    Private Sub mnuAllMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllMsgs.Click
        Try
            ' The file goes into a folder named after today's date (yyMMdd) under logs and is
            ' overwritten on every click. CreateDirectory does nothing when the folder already
            ' exists.
            Dim sFile As String = Application.StartupPath & "\logs\" & Now.ToString("yyMMdd") & "\AllMsgs.txt"
            Directory.CreateDirectory(Path.GetDirectoryName(sFile))
            Dim lst As New List(Of String)
            ' Inserting each message at the front reverses the stored order, so the last message
            ' held in g_objConfMsgsDisp becomes the first line of the file.
            For Each s As String In g_objConfMsgsDisp
                lst.Insert(0, s)
            Next
            File.WriteAllLines(sFile, lst.ToArray())
            If g_frmMsgs Is Nothing OrElse g_frmMsgs.IsDisposed Then g_frmMsgs = New frmMessages
            With g_frmMsgs
                .FileName = sFile
                .MdiParent = Me
                .Name = "g_frmMsgs"
            End With
            ' The file is written and FileName is set before the window is shown. FillTextBox runs
            ' last, so it reads the current snapshot.
            ShowForm(g_frmMsgs, False)
            g_frmMsgs.FillTextBox()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmnuIndicesSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuIndicesSettings.Click
        Try
            ' The settings form must be opened by the click first. Only then does g_objFrmPref
            ' hold the form whose Indices tab is selected.
            mnuTool_Settings.PerformClick()
            g_objFrmPref.TabControl1.SelectedTab = g_objFrmPref.tpgIndices
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>A double-click on a red light connects to that server again.</summary>
    Private Sub mnuStatus_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCStatus.DoubleClick, mnuBCStatus.DoubleClick
        Try
            ' The light's Tag must be a MyTag. Any other Tag makes the cast throw, and the
            ' exception is logged.
            Dim t As clsMDIMenu.MyTag = CType(sender, ToolStripItem).Tag
            ' A light that is already connected ignores the double-click.
            If t.Connected Then Exit Sub
            ' As the automatic reconnect does: only the connection is renewed and the open scrips subscribed again.
            If sender Is mnuRCStatus Then
                gblVar.ReConnectRC = True
                Connect2RC()
            Else
                gblVar.ReConnectBC = True
                Connect2BC()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Mono raises no DoubleClick on a menu item: a second Click on the light within the double-click time is one.
    Private m_objStatusClicked As Object
    Private m_dtStatusClick As DateTime
    ''' <summary>
    ''' With a double-click time of 500 ms, a second click on the same light 300 ms after the first
    ''' counts as a double-click. At 600 ms, or on the other light, the click becomes a new first
    ''' click instead.
    ''' </summary>
    Private Sub mnuStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCStatus.Click, mnuBCStatus.Click
        Try
            If sender Is m_objStatusClicked AndAlso (Now - m_dtStatusClick).TotalMilliseconds <= SystemInformation.DoubleClickTime Then
                ' The stored sender is reset, so a third quick click starts a new pair rather than
                ' firing another reconnect.
                m_objStatusClicked = Nothing
                mnuStatus_DoubleClick(sender, e)
            Else
                m_objStatusClicked = sender
                m_dtStatusClick = Now
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Mono raises an item's MouseHover only where the strip shows item tool tips; MouseEnter serves there.
    Private Sub mnuStatus_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCStatus.MouseHover, mnuBCStatus.MouseHover, mnuRCStatus.MouseEnter, mnuBCStatus.MouseEnter
        Try
            Dim itm As ToolStripItem = CType(sender, ToolStripItem)
            Dim t As clsMDIMenu.MyTag = itm.Tag
            ' The text shows the light's current connection flag, for example " Broadcast Server
            ' disconnected".
            lblToolTip.Text = If(sender Is mnuRCStatus, " Interactive Server ", " Broadcast Server ") & If(t.Connected, "connected", "disconnected")
            ' The width is set before the location, so the Math.Min below uses the new width. For
            ' example, with a client width of 1000, a panel width of 180 and a light at X 950, the
            ' panel's X is 820.
            pnlToolTip.Width = lblToolTip.Width
            pnlToolTip.Visible = True
            ' The lights sit at the right edge: the panel is kept inside the window.
            pnlToolTip.Location = New Point(Math.Min(itm.Bounds.X, ClientSize.Width - pnlToolTip.Width), itm.Bounds.Y + itm.Bounds.Height + 20)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuStatus_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCStatus.MouseLeave, mnuBCStatus.MouseLeave
        pnlMgnMtrL_MouseLeave(sender, e)
    End Sub
#End Region

End Class
