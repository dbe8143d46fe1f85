Imports System.Windows.Forms
Imports Neutrino
Imports Xunit

''' <summary>
''' These tests build forms directly after Program.CreateGlobals, without the shared session;
''' NewWatch is also used by the session tests below and in the other test files.
''' </summary>
Public Class MarketWatchTests

    ' A market watch in the main window with the scrips given, as File > New Market Watch and
    ' Add Scrip make it; called on the window thread.
    Friend Shared Function NewWatch(ByVal ParamArray auTokens() As UInteger) As frmMarketWatch
        Dim frmMW As New frmMarketWatch(0)
        ' Set before Show; the tests rely on Tokens then holding only the tokens added here, as
        ' the exact-array asserts on Tokens show.
        frmMW.RestoreTokens = False
        ' As an MDI child of the main window, the watch is found among g_objMDINeutrino's children
        ' and becomes the active child that the main menu's commands act on.
        frmMW.MdiParent = g_objMDINeutrino
        frmMW.Show()
        ' Each token goes in through its own AddScrip2MW call; the ticker test instead adds a
        ' batch through AddScrips2MW.
        For Each uToken As UInteger In auTokens
            frmMW.AddScrip2MW(uToken)
        Next
        Return frmMW
    End Function

    <Fact>
    Public Sub MarketWatch_AddTwoTokensRemoveOne_LeavesOneRowWithTheOther()
        ' Creates the program's globals that the forms read, so the form can be built without
        ' logging in.
        Program.CreateGlobals()
        Using frm As New frmMarketWatch(0)
            frm.RestoreTokens = False
            frm.Show()
            frm.AddScrip2MW(101UI)
            frm.AddScrip2MW(202UI)
            ' Adding a token already in the watch is refused.
            frm.AddScrip2MW(101UI)
            ' Two tokens after three adds shows the repeated 101 was not added a second time.
            Assert.Equal(2, frm.Tokens.Length)

            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgMarketWatch")
            ' Grid rows run below the fixed rows in Tokens order, so token 101 at index 0 with one
            ' fixed row lands on grid row 1.
            grid.Row = Array.IndexOf(frm.Tokens, 101UI) + grid.Rows.Fixed
            ' Remove Scrip acts on the grid's current row, which the line above set.
            MdiTests.Ctl(Of ToolStripMenuItem)(frm, "mnuScrip_RemoveScrip").PerformClick()

            ' Only 202 is left, and Tokens keeps no slot for the removed row.
            Assert.Equal(New UInteger() {202UI}, frm.Tokens)
        End Using
    End Sub

    <Fact>
    Public Sub TabsMW_ClosedWithTwoWatches_SavesBoth()
        Program.CreateGlobals()
        ' The tab window's save file sits in the user's folder under the program's start-up
        ' folder.
        Dim sFile As String = Application.StartupPath & "\" & gblVar.UserID & "\frmTabsMW.dat"
        ' Deleted first, so the file read below can only be the one this close wrote.
        If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
        Dim frmTabs As New frmTabsMW(New Drawing.Rectangle(0, 0, 0, 0))
        frmTabs.Show()
        ' Two watches, each with a single token, so the saved data can be counted per watch.
        frmTabs.OpenMarketWatch(New UInteger() {101UI}, "", False, "", 1)
        frmTabs.OpenMarketWatch(New UInteger() {202UI}, "", False, "", 2)
        ' Each watch's close removes its tab page while the pages are being saved.
        frmTabs.Close()
        Dim al As New ArrayList
        ' ReadBinaryFile fills the list from the saved file; its first element is a Hashtable with
        ' one entry per saved watch.
        Call New ClassLibrary.clsFileIO().ReadBinaryFile(sFile, al)
        ' A count of 2 shows the second watch was saved as well, even though closing the first
        ' one's tab removes pages during the save.
        Assert.Equal(2, CType(al(0), Hashtable).Count)
    End Sub

    ' A button hosted in a grid cell keeps its drawn caption when its text colour is set.
    <Fact>
    Public Sub HostedButton_ForeColorSet_DrawsItsCaptionAgain()
        Using flex As New C1.Win.C1FlexGrid.C1FlexGrid, btn As New Button
            flex.Rows.Count = 2 : flex.Cols.Count = 2
            ' HostedButton's constructor is non-public, so Activator builds it with the grid, the
            ' button, cell 1,1, the caption "Pause", True and 1.
            Dim oHosted As HostedButton = CType(Activator.CreateInstance(GetType(HostedButton), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, _
                New Object() {flex, btn, 1, 1, "Pause", True, 1}, Nothing), HostedButton)
            ' Setting ForeColor is what must draw the caption again into the button's Image.
            oHosted.ForeColor = Drawing.Color.Red
            Dim bmp As Drawing.Bitmap = CType(btn.Image, Drawing.Bitmap)
            ' Scans every pixel for one with alpha above zero; a caption drawn into a transparent
            ' bitmap leaves some, a blank image leaves none.
            Assert.True(Enumerable.Range(0, bmp.Width).Any(Function(x) Enumerable.Range(0, bmp.Height).Any(Function(y) bmp.GetPixel(x, y).A > 0)))
        End Using
    End Sub

    ' A hovered item of a dark-schemed context menu keeps its text colour from one paint to the next.
    <Fact>
    Public Sub MenuRenderer_DarkSchemeItemHovered_KeepsItsColourFromPaintToPaint()
        Using cms As New ContextMenuStrip, bmp As New Drawing.Bitmap(200, 30), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
            ' The renderer is given a dark background colour, which makes it colour the items'
            ' text itself.
            cms.Renderer = New clsMenuRenderer(Drawing.Color.FromArgb(30, 37, 43))
            Dim mnu As ToolStripMenuItem = CType(cms.Items.Add("Modify Order"), ToolStripMenuItem)
            ' Selecting the item makes it draw as hovered; the assert checks the selection took.
            mnu.Select()
            Assert.True(mnu.Selected)
            Dim iChanges As Integer
            ' Counts every ForeColorChanged the renderer causes while painting.
            AddHandler mnu.ForeColorChanged, Sub() iChanges += 1
            ' Two full paints of background and text; the count is reset before each, so only the
            ' second paint is judged: the first may set the colour, a repeat must leave it as it
            ' is.
            For i As Integer = 1 To 2
                iChanges = 0
                cms.Renderer.DrawMenuItemBackground(New ToolStripItemRenderEventArgs(g, mnu))
                cms.Renderer.DrawItemText(New ToolStripItemTextRenderEventArgs(g, mnu, mnu.Text, New Drawing.Rectangle(0, 0, 200, 30), mnu.ForeColor, mnu.Font, Drawing.ContentAlignment.MiddleLeft))
            Next
            ' Zero changes in the second paint means the hovered colour does not flip back and
            ' forth between paints.
            Assert.Equal(0, iChanges)
        End Using
    End Sub

    ' Every button or label of a dark-schemed toolstrip gets the light enabled text colour, not only the first.
    <Fact>
    Public Sub MenuRenderer_DarkSchemeLabels_EachGetsTheEnabledColour()
        Using tls As New ToolStrip, bmp As New Drawing.Bitmap(200, 30), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
            tls.Renderer = New clsMenuRenderer(Drawing.Color.FromArgb(30, 37, 43))
            Dim aItems() As ToolStripItem = {tls.Items.Add("NIFTY"), tls.Items.Add("SENSEX")}
            For Each itm As ToolStripItem In aItems
                ' Each item's text is drawn once with its own ForeColor, as the strip would paint
                ' them in turn.
                tls.Renderer.DrawItemText(New ToolStripItemTextRenderEventArgs(g, itm, itm.Text, New Drawing.Rectangle(0, 0, 200, 30), itm.ForeColor, itm.Font, Drawing.ContentAlignment.MiddleLeft))
            Next
            ' Not black shows a colour was applied to the first label.
            Assert.NotEqual(Drawing.Color.Black, aItems(0).ForeColor)
            ' The second label must end with the same colour as the first.
            Assert.Equal(aItems(0).ForeColor, aItems(1).ForeColor)
        End Using
    End Sub

    ' A scrip selection bar's segments: NSE cash, MCX, NCDEX, BSE F&O, BSE currency, ICEX; its NM type item picked in the segment given.
    Friend Shared Function PickNMType(ByVal frm As Form, ByVal eSeg As GalneVex.Custom.ExchSegment, ByVal iNMType As Integer) As ToolStripComboBox
        ' Shown first so the form's toolstrip combo boxes exist and their change handlers run.
        frm.Show()
        Dim tscSegment As ToolStripComboBox = MdiTests.Ctl(Of ToolStripComboBox)(frm, "tscSegment")
        ' The segment box is refilled with a fixed list, so an index always means the same
        ' segment: 0 NSECash, 1 MCXComm, 2 NCDEXComm, 3 BSEFO, 4 BSECurr, 5 ICEXComm.
        tscSegment.Items.Clear()
        For Each eSegment As GalneVex.Custom.ExchSegment In {GalneVex.Custom.ExchSegment.NSECash, GalneVex.Custom.ExchSegment.MCXComm, GalneVex.Custom.ExchSegment.NCDEXComm, GalneVex.Custom.ExchSegment.BSEFO, GalneVex.Custom.ExchSegment.BSECurr, GalneVex.Custom.ExchSegment.ICEXComm}
            ' Each item pairs the segment's enum value with its name, and the lookup below matches
            ' on that value.
            tscSegment.Items.Add(New ClassLibrary.clsValDescPair(CInt(eSegment), eSegment.ToString))
        Next
        ' Selecting the index fires the form's segment change; a segment not in the list gives -1,
        ' leaving nothing selected.
        tscSegment.SelectedIndex = tscSegment.Items.Cast(Of ClassLibrary.clsValDescPair).ToList.FindIndex(Function(p) CInt(p.Value) = eSeg)
        ' The NM type is picked only after the segment is set.
        MdiTests.Ctl(Of ToolStripComboBox)(frm, "tscNMInstType").SelectedIndex = iNMType
        Return tscSegment
    End Function

    ' Add scrip, contract specification, market depth, market movement, scrip level, security info, bulk order, arbitrage
    ' watch: back in a segment whose NM type box shows, with CALLS picked, and on to BSE F&O or ICEX, where the box is
    ' hidden, with COMDTY left picked, the expiry shows, as picking CALLS shows it and their futures have expiries.
    <Fact>
    Public Sub ScripSelWindows_CallsPickedOrComdtyLeftInTheHiddenBox_ShowTheExpiry()
        Program.CreateGlobals()
        ' Eight scrip selection forms, all driven by the same steps through controls of the same
        ' names.
        Dim aForms() As Form = {New frmAddScrip(New Drawing.Rectangle), New frmContractSpec(New Drawing.Rectangle), New frmMarketDepth(New Drawing.Rectangle), New frmMktMvmt(New Drawing.Rectangle), New frmScripLevel, New frmSecInfo(New Drawing.Rectangle), New frmBulkOrder, New frmArbWatch_old(New Drawing.Rectangle)}
        ' For each form, by position, a segment whose NM type box shows.
        Dim aNMSeg() As GalneVex.Custom.ExchSegment = {GalneVex.Custom.ExchSegment.MCXComm, GalneVex.Custom.ExchSegment.NCDEXComm, GalneVex.Custom.ExchSegment.BSEFO, GalneVex.Custom.ExchSegment.MCXComm, GalneVex.Custom.ExchSegment.NCDEXComm, GalneVex.Custom.ExchSegment.MCXComm, GalneVex.Custom.ExchSegment.MCXComm, GalneVex.Custom.ExchSegment.BSECurr}
        ' For each form, by position, the index of the segment with the box hidden: 3 is BSEFO and
        ' 5 is ICEXComm in the list PickNMType builds.
        Dim aNoNMSeg() As Integer = {3, 3, 5, 5, 5, 5, 5, 5}
        For i As Integer = 0 To aForms.Length - 1
            Dim tscSegment As ToolStripComboBox = PickNMType(aForms(i), aNMSeg(i), 1)
            ' The picked segment's index is kept so the form can leave it and come back.
            Dim iNMSeg As Integer = tscSegment.SelectedIndex
            ' Index 0, NSECash, is selected and then the saved segment again, so the expiry is
            ' judged after a return rather than a first pick.
            tscSegment.SelectedIndex = 0 : tscSegment.SelectedIndex = iNMSeg
            ' With NM type item 1 picked, the expiry box must be available; the message names the
            ' form that failed.
            Assert.True(MdiTests.Ctl(Of ToolStripComboBox)(aForms(i), "tscExpiry").Available, aForms(i).Name & " CALLS")
            ' Item 3 is picked and left picked while the segment changes next.
            MdiTests.Ctl(Of ToolStripComboBox)(aForms(i), "tscNMInstType").SelectedIndex = 3
            tscSegment.SelectedIndex = aNoNMSeg(i)
            Assert.True(MdiTests.Ctl(Of ToolStripComboBox)(aForms(i), "tscExpiry").Available, aForms(i).Name & " COMDTY")
            ' Forms made here are not in a Using block, so each is disposed once checked.
            aForms(i).Dispose()
        Next
    End Sub

    ' A quote window for BSE F&O shows the derivatives fields; a quote fills them.
    <Fact>
    Public Sub SnapQuote_BSEFOQuote_FillsTheShownDerivativesFields()
        Program.CreateGlobals()
        ' Built for BSEFO, the quote window shows its derivatives fields.
        Using frm As New frmSnapQuote(New Drawing.Rectangle, GalneVex.Custom.ExchSegment.BSEFO)
            frm.Show()
            frm.PopSnapQuote(New GalneVex.Custom.MktWatch With {.LastRate = 101.5})
            ' The last rate is shown with two decimals, so 101.5 reads as "101.50".
            Assert.Equal("101.50", MdiTests.Ctl(Of Control)(frm, "xtbLastRate1").Text)
        End Using
    End Sub

End Class

<Collection("Neutrino start")>
Public Class MarketWatchStockListTests

    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    ' The modal form of the type open now, or Nothing.
    Private Shared Function OpenDialog(Of T As Form)() As T
        ' Looks on the window thread for the first visible open form of type T; Nothing while none
        ' is shown.
        Return NeutrinoSession.OnUI(Function() Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible))
    End Function

    <Fact>
    Public Sub MarketWatch_LoadStockListIntoAWatchWithRows_AppendsTheList()
        m_oSession.LogIn()
        ' The stock list global must exist and hold the "<<NIFTY IT>>" key before the list can be
        ' loaded.
        NeutrinoSession.WaitFor(Function() g_objSL IsNot Nothing AndAlso g_objSL.GetValue("<<NIFTY IT>>") IsNot Nothing, "index groups as stock lists")
        Dim frm As frmMarketWatch = NeutrinoSession.OnUI(Function() MarketWatchTests.NewWatch(2885UI))
        Try
            ' Load StockList (Ctrl+L): the list <<NIFTY IT>>, then Append and OK.
            g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub() MdiTests.Ctl(Of ToolStripMenuItem)(frm, "mnuLoadStockList").PerformClick()))
            NeutrinoSession.WaitFor(Function() OpenDialog(Of CollectionMgmt.frmDialog)() IsNot Nothing, "stock list dialog")
            ' The dialog is fetched again after the wait, since the wait's predicate keeps
            ' nothing.
            Dim frmSL As CollectionMgmt.frmDialog = OpenDialog(Of CollectionMgmt.frmDialog)()
            ' Typing the key and clicking btnSave are posted as well, since they bring up the next
            ' modal question.
            g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub()
                                                               MdiTests.Ctl(Of Control)(frmSL, "xtbKey").Text = "<<NIFTY IT>>"
                                                               MdiTests.Ctl(Of Button)(frmSL, "btnSave").PerformClick()
                                                           End Sub))
            NeutrinoSession.WaitFor(Function() OpenDialog(Of frmAddStkList2Grid)() IsNot Nothing, "replace or append question")
            Dim frmQ As frmAddStkList2Grid = OpenDialog(Of frmAddStkList2Grid)()
            ' Append is chosen and confirmed in one posted call; Append keeps the watch's rows and
            ' adds the list after them.
            g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub()
                                                               MdiTests.Ctl(Of RadioButton)(frmQ, "optAppend").Checked = True
                                                               MdiTests.Ctl(Of Button)(frmQ, "btnOK").PerformClick()
                                                           End Sub))
            ' Waiting for the question to close ensures the tokens are read only after the list
            ' went in.
            NeutrinoSession.WaitFor(Function() OpenDialog(Of frmAddStkList2Grid)() Is Nothing, "question answered")

            ' RELIANCE stays, INFY and TCS (the stand-in's NIFTY IT) follow it.
            Assert.Equal(New UInteger() {2885UI, 1594UI, 11536UI}, NeutrinoSession.OnUI(Function() frm.Tokens))
        Finally
            ' Emptied first, so that closing asks nothing about the changed list.
            NeutrinoSession.OnUI(Function()
                                     ' Remove All and Close run in one call on the window thread,
                                     ' whether or not the assert passed.
                                     MdiTests.Ctl(Of ToolStripMenuItem)(frm, "mnuScrip_RemoveAllScrips").PerformClick()
                                     frm.Close()
                                     Return True
                                 End Function)
        End Try
    End Sub

End Class

<Collection("Neutrino start")>
Public Class CurrencyWatchTests

    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    ' Market > Currency Market Watch with USDINR picked in its tile: the spread is ask less bid, in pips.
    <Fact>
    Public Sub CurrencyWatch_ContractPicked_ShowsAskLessBidAsSpread()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScrips("U").Length > 0, "currency master")
        Dim cMW As CurrencyMW.CurrencyMW = NeutrinoSession.OnUI(Function()
                                                                   ' The menu command opens a new currency watch, taken
                                                                   ' as the last frmCurrMW among the main window's
                                                                   ' children.
                                                                   MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuMarket_CurrMW").PerformClick()
                                                                   Dim frm As frmCurrMW = g_objMDINeutrino.MdiChildren.OfType(Of frmCurrMW).Last
                                                                   Dim c As CurrencyMW.CurrencyMW = frm.Controls.OfType(Of CurrencyMW.CurrencyMW).First
                                                                   ' The tile's contract box is set to the first item
                                                                   ' whose description starts with "USDINR"; First
                                                                   ' throws if there is none.
                                                                   c.Contracts.SelectedItem = c.Contracts.Items.Cast(Of ClassLibrary.clsValDescPair).First(Function(p) p.Description.StartsWith("USDINR"))
                                                                   Return c
                                                               End Function)
        ' Waits for a two-sided quote with the ask above the bid, so the spread is positive.
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() cMW.BestBid > 0 AndAlso cMW.BestAsk > cMW.BestBid), "USDINR's best bid and ask")
        NeutrinoSession.OnUI(Function()
                                 ' lblSpread is a property, not a field, as VB makes of WithEvents
                                 ' controls, so it is read with GetProperty.
                                 Dim lblSpread As Label = CType(cMW.GetType.GetProperty("lblSpread", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(cMW, Nothing), Label)
                                 ' Spread in pips is the difference times 10000, rounded by CInt:
                                 ' ask 83.1225 and bid 83.1200 give 25, and CInt's rounding keeps
                                 ' a floating result like 24.9999 at 25.
                                 Assert.Equal(CInt((cMW.BestAsk - cMW.BestBid) * 10000).ToString, lblSpread.Text)
                                 Return True
                             End Function)
    End Sub

End Class

<Collection("Neutrino start")>
Public Class TickerTests

    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    <Fact>
    Public Sub Ticker_OpenedAgainAfterAListIsLoadedIntoAWatch_ShowsItOnTheCashLine()
        m_oSession.LogIn()
        ' Waits for token 1333's master row, which the ticker's line must name.
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(1333UI).Length > 0, "masters")
        Dim frmMW As frmMarketWatch = Nothing
        ' Market > Ticker; a watch given HDFCBANK (the lowest cash token) in one batch, as a stock list
        ' loads; then Market > Ticker again.
        Dim sCashLine As String = NeutrinoSession.OnUI(Function()
                                                           Dim mnuTicker As ToolStripMenuItem = MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuMarket_Ticker")
                                                           mnuTicker.PerformClick()
                                                           ' An empty watch, then one batch of one token
                                                           ' through AddScrips2MW, the way a loaded stock list
                                                           ' adds its tokens.
                                                           frmMW = MarketWatchTests.NewWatch()
                                                           frmMW.AddScrips2MW(New UInteger() {1333UI})
                                                           ' The second click reopens the ticker, whose cash
                                                           ' line must now include the watch's scrip.
                                                           mnuTicker.PerformClick()
                                                           ' The label's text is read inside the same call,
                                                           ' before the ticker is closed below.
                                                           Return MdiTests.Ctl(Of Label)(g_objFrmTicker, "lblCashTicker").Text
                                                       End Function)
        ' Cleanup runs before the assert, so a failed assert leaves no ticker or watch open.
        NeutrinoSession.OnUI(Function()
                                 g_objFrmTicker.Close()
                                 MdiTests.Ctl(Of ToolStripMenuItem)(frmMW, "mnuScrip_RemoveAllScrips").PerformClick()
                                 frmMW.Close()
                                 Return True
                             End Function)
        Assert.Contains("HDFCBANK", sCashLine)
    End Sub

End Class

<Collection("Neutrino start")>
Public Class MarketWatchKeyTests

    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    ' A key pressed in the grid, as the user presses it there.
    Private Shared Sub PressKey(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal eKeys As Keys)
        ' Control.OnKeyDown is protected, so it is called by reflection; the call goes to the
        ' grid's own override and its KeyDown handlers, with no focus or message loop needed.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New KeyEventArgs(eKeys)})
    End Sub

    <Fact>
    Public Sub MarketWatch_CtrlSpaceOnTheSymbolColumnThenCtrlAltD_SortsTheRowsBySymbol()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(11536UI).Length > 0, "masters")
        Dim auTokens() As UInteger = NeutrinoSession.OnUI(Function()
                                                              ' RELIANCE, TCS, INFY; the Symbol column picked with Ctrl+Space, then Ctrl+Alt+D.
                                                              Dim frm As frmMarketWatch = MarketWatchTests.NewWatch(2885UI, 11536UI, 1594UI)
                                                              Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgMarketWatch")
                                                              ' Sets the current column to Symbol, which the
                                                              ' Ctrl+Space that follows acts on.
                                                              grid.Col = grid.Cols("Symbol").Index
                                                              PressKey(grid, Keys.Control Or Keys.Space)
                                                              PressKey(grid, Keys.Control Or Keys.Alt Or Keys.D)
                                                              ' Tokens is read before Remove All empties the
                                                              ' watch.
                                                              Dim auSorted() As UInteger = frm.Tokens
                                                              ' Emptied first, so that closing asks nothing about the changed list.
                                                              MdiTests.Ctl(Of ToolStripMenuItem)(frm, "mnuScrip_RemoveAllScrips").PerformClick()
                                                              frm.Close()
                                                              Return auSorted
                                                          End Function)
        ' Rows sorted by symbol in ascending order: INFY, RELIANCE, TCS, as tokens 1594, 2885 and
        ' 11536.
        Assert.Equal(New UInteger() {1594UI, 2885UI, 11536UI}, auTokens)
    End Sub

    ' The watch's BSE scrip box lists the BSE cash scrips' codes after their names.
    <Fact>
    Public Sub MarketWatch_BSEScripBox_ListsTheBSECodes()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(500325UI).Length > 0, "BSE master")
        Dim aItems() As Object = NeutrinoSession.OnUI(Function()
                                                          Dim frm As frmMarketWatch = MarketWatchTests.NewWatch()
                                                          ' Fills the scrip selection toolbar, BSE scrip box
                                                          ' included, from the scrip master.
                                                          frm.PopulateScripSelToolBar()
                                                          ' The items are copied out before the watch closes.
                                                          Dim a() As Object = MdiTests.Ctl(Of ToolStripComboBox)(frm, "tscBSEScrips").Items.Cast(Of Object).ToArray
                                                          frm.Close()
                                                          Return a
                                                      End Function)
        Assert.Contains("RELIANCE", aItems)
        ' The scrip's name and its BSE code each appear as separate items in the box.
        Assert.Contains("500325", aItems)
    End Sub

End Class
