' Hosts market watch and spread market watch forms as borderless child forms, each inside its own
' page of one tab control, and keeps the set per user between sessions. The constructor prepares
' form settings and colours, and once those settings have loaded the form, a dock/undock helper is
' attached to the tab control. Each open call builds the watch hidden, shows it so it can take its
' tokens, then moves it into a new tab page; a closed market watch removes its own page through
' OnMWClosed. On a user close, the details of each page holding a watch are saved to a per-user
' .dat file keyed by form name plus a three-digit settings ID. Load reads that file back when
' RestoreLastMW is set and reopens each watch with the ID taken from the key's last three
' characters.
Imports System.Drawing.Point
Imports FormSettings
Imports ClientServer
Imports ClassLibrary


Public Class frmTabsMW

#Region "Declarations..."
    ''' <summary>
    ''' Set by tabForms_MouseDown to the page whose tab header was under the pointer, and used by
    ''' mnuClose; a click that misses every header leaves the previous page in place.
    ''' </summary>
    Private m_tpgRtClk As TabPage 'Tab page on which right click was made
    ''' <summary>
    ''' Stays Nothing until AfterFormLoad runs, so double-click undocking depends on the settings
    ''' object having raised that event.
    ''' </summary>
    Private m_objTDUForms As clsTabDockUndock 'Tab Dock Undock object
    ''' <summary>
    ''' Must be set before the form loads, because frmTabsMW_Load returns at once when it is False.
    ''' </summary>
    Private m_bRestoreLastMW As Boolean
#End Region

#Region "ctor ..."
    Public Sub New(ByVal rect As Drawing.Rectangle)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim ofrmSetting As clsFormSettings
        ofrmSetting = New clsFormSettings

        With ofrmSetting
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            ' Location counts as empty only when the rectangle has neither location nor size, so a
            ' rectangle at (0,0) with size 800x600 keeps (0,0) as a real position.
            .LocationIsEmpty = rect.Location.IsEmpty AndAlso rect.Size.IsEmpty
            ' Turns the requested outer size into a client size by subtracting the border and
            ' caption. For example, if Size is 300x300 and ClientSize is 284x262, the difference
            ' is 16x38, so a rect of 800x600 gives a client size of 784x562.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            .SizeIsEmpty = rect.Size.IsEmpty
            ' The settings object raises AfterFormLoad, which is where the dock/undock helper is
            ' created.
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With

        ' A black colour scheme switches the form to dark grey with light steel blue text.
        If gBrokerRights.ColorScheme.ToArgb.Equals(Color.Black.ToArgb) Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

    End Sub
#End Region

#Region "Properties..."
    Public Property RestoreLastMW() As Boolean
        Get
            Return m_bRestoreLastMW
        End Get
        Set(ByVal value As Boolean)
            m_bRestoreLastMW = value
        End Set
    End Property

#End Region

#Region "Form Level Events..."


    Private Sub frmTabsMW_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Only a close made by the user saves the layout; any other close reason writes
            ' nothing.
            If e.CloseReason = CloseReason.UserClosing Then
                Dim hshMW As Hashtable
                hshMW = New Hashtable
                ' A copy is walked: each watch's Close removes its page (OnMWClosed), and Mono's
                ' page collection skips the next page when one is removed during the walk.
                For Each tp As TabPage In New ArrayList(tabForms.TabPages)
                    If tp.Controls.Count > 0 AndAlso TypeOf tp.Controls.Item(0) Is frmMarketWatch Then
                        Dim frm As frmMarketWatch = CType(tp.Controls.Item(0), frmMarketWatch)
                        Dim m_MWDetails As MWDetails = New MWDetails

                        m_MWDetails.StockListName = frm.StockListName
                        m_MWDetails.Tokens = frm.AllTokens
                        m_MWDetails.Dirty = frm.Dirty
                        m_MWDetails.DDEFileName = frm.DDEFileName

                        ' The key is the form name plus the settings ID padded to three digits, so
                        ' ID 7 ends in "007" for Load to parse back. A duplicate key makes Add
                        ' throw, which lands in the Catch, and no file is written.
                        hshMW.Add(frm.Name & frm.SettingsID.ToString("000"), m_MWDetails)
                        frm.Close()
                    ElseIf tp.Controls.Count > 0 AndAlso TypeOf tp.Controls.Item(0) Is frmSpreadMW Then
                        Dim frm As frmSpreadMW = CType(tp.Controls.Item(0), frmSpreadMW)
                        Dim m_SpdMWDetails As SpMWDetails = New SpMWDetails

                        m_SpdMWDetails.StockListName = frm.StockListName
                        m_SpdMWDetails.Tokens = frm.AllTokens
                        m_SpdMWDetails.Dirty = frm.Dirty
                        m_SpdMWDetails.DDEFileName = frm.DDEFileName

                        hshMW.Add(frm.Name & frm.SettingsID.ToString("000"), m_SpdMWDetails)
                        frm.Close()
                    End If
                Next
                Dim arrListOne As ArrayList
                arrListOne = New ArrayList
                ' The table is wrapped in a list because Load reads element 0 of the deserialized
                ' list as the Hashtable.
                arrListOne.Add(hshMW)
                Dim strMWSaveFile As String
                ' This path matches the one Load reads: the startup folder, then the user ID, then
                ' the form name with .dat.
                strMWSaveFile = Application.StartupPath & "\" & gblVar.UserID & "\" & Me.Name & ".dat"
                Dim objFileIO As clsFileIO
                objFileIO = New clsFileIO
                objFileIO.Serialize2File(arrListOne, strMWSaveFile)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmTabsMW_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim objMWDetails As MWDetails
        Dim objSpdMWDetails As SpMWDetails

        Try
            ' Nothing is restored unless the caller asked for it through RestoreLastMW.
            If Me.m_bRestoreLastMW = False Then Exit Sub

            Dim strFile As String
            strFile = Application.StartupPath & "\" & gblVar.UserID & "\" & Me.Name & ".dat"

            If System.IO.File.Exists(strFile) Then
                Dim objFileIO As ClassLibrary.clsFileIO
                objFileIO = New ClassLibrary.clsFileIO
                Dim objList As ArrayList
                objList = New ArrayList
                ' Fills objList in place with the deserialized contents of the file.
                objFileIO.ReadBinaryFile(strFile, objList)

                If Not objList Is Nothing AndAlso objList.Count > 0 Then
                    Dim hshMW As Hashtable
                    hshMW = CType(objList(0), Hashtable)
                    For Each objListItem As DictionaryEntry In hshMW

                        Dim strTemp, sMWID As String
                        strTemp = objListItem.Key.ToString.ToUpper
                        ' The last three characters of the saved key hold the settings ID; for
                        ' example, a key ending "012" gives "012", which Conv2Int turns into 12.
                        sMWID = strTemp.Substring(strTemp.Length - 3)

                        If TypeOf objListItem.Value Is MWDetails Then
                            objMWDetails = CType(objListItem.Value, MWDetails)
                            ' A suffix that is not numeric falls back to ID 0.
                            If IsNumeric(sMWID) Then
                                Me.OpenMarketWatch(objMWDetails.Tokens, objMWDetails.StockListName, objMWDetails.Dirty, objMWDetails.DDEFileName, Conv2Int(sMWID))
                            Else
                                Me.OpenMarketWatch(objMWDetails.Tokens, objMWDetails.StockListName, objMWDetails.Dirty, objMWDetails.DDEFileName, 0)
                            End If
                        ElseIf TypeOf objListItem.Value Is SpMWDetails Then
                            objSpdMWDetails = CType(objListItem.Value, SpMWDetails)
                            If IsNumeric(sMWID) Then
                                Me.OpenSpdMW(objSpdMWDetails.Tokens, objSpdMWDetails.StockListName, objSpdMWDetails.Dirty, objSpdMWDetails.DDEFileName, Conv2Int(sMWID))
                            Else
                                Me.OpenSpdMW(objSpdMWDetails.Tokens, objSpdMWDetails.StockListName, objSpdMWDetails.Dirty, objSpdMWDetails.DDEFileName, 0)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub AfterFormLoad()
        Try
            ' Built only after the settings have loaded the form, so that the helper works on the
            ' tab control as it then stands.
            Me.m_objTDUForms = New clsTabDockUndock(Me.tabForms)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmTabsMW_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            'If restored from minimize then no window state action needed other wise restore window state
            'and occupy mdi window fully so that mw is visible but hidden behind tools form
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
                ' Fills the MDI client area less 4 pixels each way; a client of 1200x800 gives
                ' bounds of 1196x796 at 0,0.
                Me.Bounds = New Rectangle(0, 0, g_objMDINeutrino.GetMDIClient.Width - 4, g_objMDINeutrino.GetMDIClient.Height - 4)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Control level events..."

    Private Sub tabForms_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabForms.GotFocus

        Try
            ' Hands the focus to the first FlexGrid found in a watch on a page that can take
            ' focus. Hidden, unselected pages fail CanFocus, and the search stops at the first
            ' grid.
            For Each ctrl As Control In Me.tabForms.Controls
                If TypeOf ctrl Is TabPage Then
                    If Not ctrl.CanFocus Then Continue For
                    For Each cTab As Control In ctrl.Controls
                        If TypeOf cTab Is frmMarketWatch OrElse TypeOf cTab Is frmSpreadMW Then
                            For Each cGrid As Control In cTab.Controls
                                If TypeOf cGrid Is C1.Win.C1FlexGrid.C1FlexGrid Then
                                    cGrid.Focus()
                                    Exit Sub
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub tabForms_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabForms.MouseDoubleClick
        Try
            ' A left double-click undocks the currently selected page through the helper.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Me.m_objTDUForms.Undock(Me.tabForms.SelectedTab)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tabForms_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabForms.MouseDown
        Dim iTabCovered As Integer
        Try
            ' Hit-tests each tab header rectangle against the mouse position to find which page
            ' was clicked, including a right click that opens the menu.
            For iTabCovered = 0 To (tabForms.TabPages.Count - 1)
                If tabForms.GetTabRect(iTabCovered).Contains(e.X, e.Y) = True Then
                    m_tpgRtClk = tabForms.TabPages.Item(iTabCovered)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Try
            ' Closes the hosted form first, since its FormClosed handler may already take the page
            ' away; the first control is assumed to be a Form.
            If m_tpgRtClk.Controls.Count > 0 Then
                Dim frm As Form = CType(m_tpgRtClk.Controls.Item(0), Form)
                frm.Close()
            End If
            tabForms.TabPages.Remove(m_tpgRtClk)
            ' Mono keeps the selected index when the selected page goes, and leaves the page now
            ' at that index hidden.
            If Not tabForms.SelectedTab Is Nothing Then tabForms.SelectedTab.Show()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnMWClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Try
            Dim frm As Form = CType(sender, Form)
            ' Only a form whose parent is a tab page has a page to remove; any other form is left
            ' alone.
            If TypeOf frm.Parent Is TabPage Then
                Dim tp As TabPage = CType(frm.Parent, TabPage)
                ' The form (holding the focus) leaves the page first: Mono moves the focus to the
                ' tab control while its selected index still points past the removed page, throws,
                ' and keeps that stale index.
                tp.Controls.Remove(frm)
                tabForms.TabPages.Remove(tp)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


#Region "Public methods & events..."

    ''' <summary>
    ''' These delegates match the open methods' signatures so they can be marshalled with Invoke,
    ''' including the optional flag.
    ''' </summary>
    Private Delegate Sub dgOpenMW(ByVal aTokens() As UInt32, ByVal sStockListName As String, ByVal bWasDirty As Boolean, _
                                    ByVal sDDEFileName As String, ByVal iID As Int32, ByVal bRestoreTokens As Boolean)
    Private Delegate Sub dgOpenSpdMW(ByVal aTokens() As String, ByVal sStockListName As String, ByVal bWasDirty As Boolean, _
                                    ByVal sDDEFileName As String, ByVal iID As Int32, ByVal bRestoreTokens As Boolean)

    Public Sub OpenMarketWatch(ByVal aTokens() As UInt32, ByVal sStockListName As String, ByVal bWasDirty As Boolean, ByVal sDDEFileName As String, ByVal iID As Int32, Optional ByVal bRestoreTokens As Boolean = False)
        Try
            If InvokeRequired Then
                ' When called from another thread, the same method is re-run on the UI thread with
                ' the same arguments.
                Invoke(New dgOpenMW(AddressOf Me.OpenMarketWatch), New Object() {aTokens, sStockListName, bWasDirty, sDDEFileName, iID, bRestoreTokens})
            Else
                Dim frmMW As frmMarketWatch
                frmMW = New frmMarketWatch(iID)
                With frmMW
                    ' The form stays fully transparent and hidden while it is still top-level, so
                    ' the interim window is not seen.
                    .Opacity = 0
                    .Visible = False
                    .RestoreTokens = bRestoreTokens
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    If sStockListName <> String.Empty Then
                        .StockListName = sStockListName
                    End If

                    .DDEFileName = sDDEFileName

                    ' Show runs first, and the tokens are added while the form is still top-level.
                    Call .Show()
                    If aTokens Is Nothing = False Then
                        .AddScrips2MW(aTokens, True, bWasDirty)
                    End If

                    ' A top-level form cannot be placed in another control's collection, so
                    ' TopLevel is cleared before the form goes into a page.
                    .TopLevel = False
                    ' Adds a page captioned with the form's text; it is then fetched as the last
                    ' page, since Add appends.
                    tabForms.TabPages.Add(.Text)

                    .Visible = True
                    .Opacity = 1
                End With

                AddHandler frmMW.FormClosed, AddressOf OnMWClosed

                Dim tpg As TabPage
                tpg = tabForms.TabPages.Item(tabForms.TabPages.Count - 1)
                tpg.Controls.Add(frmMW)
                frmMW.ApplyGridSettings()
                ' The page is named after the settings ID.
                tpg.Name = iID.ToString
                tabForms.TabStop = True
                ' Finds the form in the page by its name, then docks it to fill the page.
                tpg.Controls.Item(frmMW.Name).Dock = DockStyle.Fill
                tabForms.SelectTab(tpg)
                Me.Text = "Market Watches"

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenSpdMW(ByVal aTokens() As String, ByVal sStockListName As String, ByVal bWasDirty As Boolean, ByVal sDDEFileName As String, ByVal iID As Int32, Optional ByVal bRestoreTokens As Boolean = False)
        Try
            If InvokeRequired Then
                Invoke(New dgOpenSpdMW(AddressOf Me.OpenSpdMW), New Object() {aTokens, sStockListName, bWasDirty, sDDEFileName, iID, bRestoreTokens})
            Else
                Dim frmSpd As frmSpreadMW
                ' Follows the same steps as OpenMarketWatch, with string tokens and a spread watch
                ' form.
                frmSpd = New frmSpreadMW(iID)
                With frmSpd
                    .Opacity = 0
                    .Visible = False

                    .RestoreTokens = bRestoreTokens
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    If sStockListName <> String.Empty Then
                        .StockListName = sStockListName
                    End If
                    .DDEFileName = sDDEFileName
                    Call .Show()
                    If aTokens Is Nothing = False Then
                        .AddScrips2MW(aTokens, True, bWasDirty)
                    End If
                    .TopLevel = False
                    tabForms.TabPages.Add(.Text)
                    .Visible = True
                    .Opacity = 1
                End With

                Dim tpg As TabPage
                tpg = tabForms.TabPages.Item(tabForms.TabPages.Count - 1)
                tpg.Controls.Add(frmSpd)
                frmSpd.ApplyGridSettings()
                ' Like market watch pages, the page is named after the ID passed in.
                tpg.Name = iID.ToString
                tabForms.TabStop = True
                tpg.Controls.Item(frmSpd.Name).Dock = DockStyle.Fill
                tabForms.SelectTab(tpg)
                Me.Text = "Market Watches"

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


End Class
