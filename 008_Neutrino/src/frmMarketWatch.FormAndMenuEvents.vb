#Region " Imports directives "
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports C1.Win.C1FlexGrid
#End Region

' The form, menu and toolbar events of the market watch.
Partial Public Class frmMarketWatch
    Inherits System.Windows.Forms.Form

#Region " Member Variables "
    ' Columns the watch fills, with their captions; those a saved layout leaves out are added.
    Private Shared ReadOnly m_aMWCols(,) As String = { _
        {cSEGMENT, "Exch"}, {cSYMBOL, "Symbol"}, {cSERIES, "Series"}, {cEXPIRY, "Expiry"}, {cINSTTYPE, "Inst"}, _
        {cSTRIKEPRICE, "Strike"}, {cINDICATOR, ""}, {cBUYQTY, "Bid Qty"}, {cBUYRATE, "Bid"}, {cSELLRATE, "Offer"}, _
        {cSELLQTY, "Offer Qty"}, {cLASTRATE, "LTP"}, {cLASTQTY, "LTQ"}, {cPERC, "% Chg"}, {cNETCHANGE, "Net Chg"}, _
        {cVOLUME, "Volume"}, {cTURNOVER, "Value"}, {cOPEN, "Open"}, {cHIGH, "High"}, {cLOW, "Low"}, {cPCLOSE, "Prev Close"}, _
        {cWAVGRT, "ATP"}, {cTOTBUYQTY, "Tot Bid Qty"}, {cTOTSELLQTY, "Tot Offer Qty"}, {cOPENINT, "OI"}, {cDELTAOI, "Chg in OI"}, _
        {cOIPERCHG, "OI % Chg"}, {cOIHIGH, "OI High"}, {cOILOW, "OI Low"}, {cUPPERCIR, "Upper Ckt"}, {cLOWERCIR, "Lower Ckt"}, _
        {cTIME, "Time"}, {cLTT, "LTT"}, {cTOKEN, "Token"}, {cCATEGORY, "Category"}, {cHAIRCUT, "Haircut"}, {cGROUP, "Group"}, _
        {cMKTTYPE, "Mkt Type"}, {cTENDERPERIOD, "Tender Period"}, {cISTP, "TP"}}
    ' Columns added hidden; the Columns menu shows them.
    Private Shared ReadOnly m_aMWHiddenCols() As String = {cTOKEN, cCATEGORY, cHAIRCUT, cGROUP, cMKTTYPE, cTENDERPERIOD, cISTP, cOIHIGH, cOILOW}
    ' Set while the rows are streamed to Excel (DDE to Excel).
    Private m_bDDE2XL As Boolean
#End Region

#Region " Form events "
    ''' <summary>
    ''' Each step runs in order inside one Try, so an exception in any step is logged and the steps
    ''' after it are skipped for this load; the ID, the menu state and the toolbar lists would then
    ''' be left unset.
    ''' </summary>
    Private Sub frmMarketWatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The renderer is built from gBrokerRights.ColorScheme, so the toolbar is drawn in the
            ' broker's colour scheme.
            tlsAddScrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            ' The boxes keep their size in a narrow watch (Mono would move them to an overflow
            ' button drawn as a thin line).
            tlsAddScrip.CanOverflow = False
            ' A new watch takes an ID no open watch has, so that each is saved under its own key.
            If m_iID = 0 Then m_iID = GetSettingsID()
            ChgMenuState()
            ' The toolbar lists are filled last; the segment it selects raises
            ' tscSegment_SelectedIndexChanged, which fills the boxes that depend on it. On a first
            ' load no segment is selected yet, so index 0 is taken.
            PopulateScripSelToolBar()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Raised by the grid settings once the saved column layout is applied (AddHandler in New).
    Private Sub AfterFormLoad()
        Try
            ' The columns are laid out from m_aMWCols, with those in m_aMWHiddenCols hidden,
            ' before any token is restored or scrip data updated, so the rows filled below already
            ' have their columns.
            SetUpWatchGrid(cfgMarketWatch, m_aMWCols, m_aMWHiddenCols) : ApplyAmtFormat()
            SetUpCurrStyles()
            ' A watch that restores its tokens from MWTokens.dat also saves them there on close.
            m_bSaveMWDef = m_bRestoreTokens
            ' When m_bRestoreTokens is False the watch starts empty; the option chain watch sets
            ' RestoreTokens to False before Show for this reason.
            If m_bRestoreTokens Then RestoreSavedTokens()
            UpdScripData()
            m_objFS.FormName = Me.Name
            ' The grid's Tag must be set: with no Tag, ToString throws, the error is logged, and
            ' the resets and caption update below do not run.
            m_objGS.GridName = cfgMarketWatch.Tag.ToString
            ' -1 means no column or row is marked for moving.
            m_iPrevCol = -1 : m_iPrevRow = -1
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The stock list is offered for saving first; separator columns are then stripped so that
    ''' SaveMWDefaults at the end stores a layout without them. e.Cancel is never set here, so
    ''' closing always goes ahead.
    ''' </summary>
    Private Sub frmMarketWatch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            SaveExistingStockList()
            ' Separator columns (Ctrl+Shift+Ins) are not kept in the saved layout.
            With cfgMarketWatch.Cols
                ' The loop runs backwards because Remove shifts later columns down one place.
                ' Going forwards with separators at 5 and 6, removing 5 moves 6 into 5 while i
                ' moves on to 6, so that separator would be skipped.
                For i As Integer = .Count - 1 To 0 Step -1
                    ' Both tests must hold: a column with the separator caption but a width other
                    ' than 3 is kept.
                    If .Item(i).Caption = cSeparator AndAlso .Item(i).Width = 3 Then .Remove(i)
                Next
            End With
            ' The lookup windows are closed only while they still exist; the IsDisposed test skips
            ' a window the user has already closed.
            If Not m_objFrmCashLkUp Is Nothing AndAlso Not m_objFrmCashLkUp.IsDisposed Then m_objFrmCashLkUp.Close()
            If Not m_objFrmFNOSel Is Nothing AndAlso Not m_objFrmFNOSel.IsDisposed Then m_objFrmFNOSel.Close()
            ' StopDDE2XL saves the workbook once more and quits Excel, so no Excel process is left
            ' running after the watch closes.
            If m_bDDE2XL Then StopDDE2XL()
            ' In this single-line If both statements depend on the test, so defaults are saved at
            ' most once per form even when FormClosing is raised again.
            If Not m_bDefSaved Then SaveMWDefaults() : m_bDefSaved = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both GotFocus and Activated record this watch as gblVar.ActvMWWnd, so whichever watch was
    ''' activated last is the one global code treats as active.
    ''' </summary>
    Private Sub frmMarketWatch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus, Me.Activated
        gblVar.ActvMWWnd = Me
    End Sub

    Private Sub frmMarketWatch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only the key and the Alt, Shift and Ctrl states are stored here, for other handlers
            ' to read; the key itself is not handled or suppressed.
            m_LastKey = e.KeyCode : m_bAltPressed = e.Alt : m_bShiftPressed = e.Shift : m_bCtrlPressed = e.Control
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMarketWatch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' "-" and "_", and "+" and "=", are the two characters of one key each, so the key is
        ' swallowed whether or not Shift is held.
        Try
            ' + and - are the Buy and Sell keys (MDINeutrino); they must not reach the grid's search.
            If e.KeyChar = "-"c OrElse e.KeyChar = "_"c OrElse e.KeyChar = "+"c OrElse e.KeyChar = "="c Then e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub picRAF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRAF.Click
        Try
            ' The tooltip is created on the first click and reused after that.
            If m_RAFToolTip Is Nothing Then m_RAFToolTip = New ToolTip
            ' The Tag text is shown just below the picture box (y offset equal to its height) and
            ' disappears after 3000 ms.
            m_RAFToolTip.Show(Conv2Str(picRAF.Tag), picRAF, 0, picRAF.Height, 3000)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Scrip lookups and stock lists "
    ''' <summary>
    ''' A single handler serves both lookup windows. The tokens go to AddScrips2MW with one
    ''' argument, whereas mnuCurrMonFut_Click and the option chain pass True as a second argument.
    ''' </summary>
    Private Sub m_objFrmCashLkUp_AddScrips(ByVal aTokens() As UInt32) Handles m_objFrmCashLkUp.AddScrips, m_objFrmFNOSel.AddScrips
        Try
            AddScrips2MW(aTokens)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub m_ofrmAdd2Grid_AddList(ByVal sListName As String, ByVal bReplace As Boolean) Handles m_ofrmAdd2Grid.AddList
        Try
            If bReplace Then
                ' The rows are replaced, so the current list is offered for saving first.
                SaveExistingStockList()
                ' Setting Rows.Count to Rows.Fixed drops every scrip row and keeps only the fixed
                ' header rows; mnuScrip_RemoveAllScrips_Click uses the same idiom.
                cfgMarketWatch.Rows.Count = cfgMarketWatch.Rows.Fixed
                m_sStockListName = sListName
            End If
            LoadStockList()
            ' A replaced list matches the one stored; appended scrips change the current list.
            m_bDirty = Not bReplace
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This re-enables the grid and the toolbar that mnuLoadStockList_Click disabled before showing
    ''' the dialog, however the dialog was closed.
    ''' </summary>
    Private Sub m_ofrmAdd2Grid_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_ofrmAdd2Grid.FormClosed
        Try
            cfgMarketWatch.Enabled = True : tlsAddScrip.Enabled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuSaveStockList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveStockList.Click
        Try
            ' g_objSL is created on first use from the stock list file and the default list, and
            ' is then shared by the save and load menus.
            If g_objSL Is Nothing Then g_objSL = New CollectionMgmt.clsSL(m_sStkListFile, m_sDefStkList)
            g_objSL.DialogTitle = "StockList"
            g_objSL.ColumnName = "Stock List Name"
            ' SaveList receives every token in the watch together with the current list name,
            ' which the dialog may keep or change.
            g_objSL.SaveList(AllTokens, m_sStockListName)
            ' An empty key means the dialog was cancelled.
            If g_objSL.SelectedKey <> String.Empty Then
                g_objSL.Save2File()
                ' The watch takes the name the user chose, which may differ from the one passed to
                ' SaveList. The list is only written to file after a name has been chosen.
                m_sStockListName = g_objSL.SelectedKey
                m_bDirty = False : UpdateCaption()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The loaded list goes straight into an empty watch; a watch that already holds scrips asks
    ''' first through frmAddStkList2Grid.
    ''' </summary>
    Private Sub mnuLoadStockList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadStockList.Click
        Try
            If g_objSL Is Nothing Then g_objSL = New CollectionMgmt.clsSL(m_sStkListFile, m_sDefStkList)
            g_objSL.DialogTitle = "StockList"
            g_objSL.ColumnName = "Stock List Name"
            g_objSL.LoadList()
            ' An empty key means the dialog was cancelled, and the watch is left as it was.
            If g_objSL.SelectedKey = String.Empty Then Exit Sub
            ' Rows.Count equal to Rows.Fixed means the watch has no scrip rows.
            If cfgMarketWatch.Rows.Count = cfgMarketWatch.Rows.Fixed Then
                ' An empty watch takes the list as it is.
                m_sStockListName = g_objSL.SelectedKey
                LoadStockList()
                m_bDirty = False : UpdateCaption()
            Else
                ' Otherwise ask whether to replace the scrips or append the list.
                cfgMarketWatch.Enabled = False : tlsAddScrip.Enabled = False
                ' A new dialog is built for every load. While ShowDialog is modal, the dialog's
                ' AddList event runs m_ofrmAdd2Grid_AddList, which does the actual replacing or
                ' appending.
                m_ofrmAdd2Grid = New frmAddStkList2Grid
                m_ofrmAdd2Grid.ListName = g_objSL.SelectedKey
                ' Under Mono the dialog closes before OK's Click raises AddList, so the question is
                ' dropped only once the dialog has returned.
                m_ofrmAdd2Grid.ShowDialog()
                m_ofrmAdd2Grid = Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_Lookup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_Lookup.Click
        Try
            ' The lookup window is reused while it exists and is not disposed, so repeated clicks
            ' bring the same window forward rather than opening another.
            If m_objFrmCashLkUp Is Nothing OrElse m_objFrmCashLkUp.IsDisposed Then m_objFrmCashLkUp = New frmCashLookup(New Rectangle)
            With m_objFrmCashLkUp
                .MdiParent = g_objMDINeutrino : .ShowInTaskbar = False : .Show() : .BringToFront()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_AddFNO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_AddFNO.Click
        Try
            ' The F&O selector is reused in the same way as the cash lookup; its AddScrips event
            ' is handled by m_objFrmCashLkUp_AddScrips.
            If m_objFrmFNOSel Is Nothing OrElse m_objFrmFNOSel.IsDisposed Then m_objFrmFNOSel = New frmFNOSelect(New Rectangle)
            With m_objFrmFNOSel
                .MdiParent = g_objMDINeutrino : .ShowInTaskbar = False : .Show() : .BringToFront()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuCurrMonFut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCurrMonFut.Click
        Dim alTokens As New ArrayList, iToken As UInt32
        Try
            ' The current-expiry future of every F&O underlying.
            For Each sSymbol As String In g_objScripMaster.GetUnderlyings(ExchSegment.NSEFO)
                ' Underlyings with no current-expiry future return token 0 and are skipped.
                iToken = g_objScripMaster.GetCurrExpToken(sSymbol)
                If iToken <> 0 Then alTokens.Add(iToken)
            Next
            ' The ArrayList holds boxed UInt32 values; ToArray with GetType(UInt32) gives a typed
            ' array that CType can turn into UInt32(). Nothing is added when no underlying had a
            ' future.
            If alTokens.Count > 0 Then AddScrips2MW(CType(alTokens.ToArray(GetType(UInt32)), UInt32()), True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Row actions "
    ' The quote of a row: the MktWatch kept in its UserData, or a blank one of its token.
    Private Function GetRowMW(ByVal iRow As Integer) As MktWatch
        ' When UserData holds no MktWatch, or one whose Token is 0, the token is read from the
        ' row's token cell. For example, a row with empty UserData and token cell 500 gives a
        ' fresh MktWatch with Token 500 and no quote fields set.
        Dim stMW As New MktWatch
        With cfgMarketWatch.Rows(iRow)
            If TypeOf .UserData Is MktWatch Then stMW = CType(.UserData, MktWatch)
            If stMW.Token = 0 Then stMW.Token = Conv2UInt(.Item(cTOKEN))
        End With
        Return stMW
    End Function

    ' True when the selected row is a scrip (not a header or separator row).
    Private Function IsScripRow(ByVal iRow As Integer) As Boolean
        With cfgMarketWatch
            ' The range tests reject fixed rows and a Row of -1 (nothing selected) before the row
            ' is indexed. Rows captioned Chr(160) are excluded as well.
            Return iRow >= .Rows.Fixed AndAlso iRow < .Rows.Count AndAlso .Rows(iRow).Caption <> Chr(160)
        End With
    End Function

    Private Sub mnuBuySell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBuy.Click, mnuSell.Click
        Try
            If IsScripRow(cfgMarketWatch.Row) Then
                ' One handler serves both menus; the order type is chosen by whether the sender is
                ' mnuBuy.
                If sender Is mnuBuy Then OpenOrderForm(Me, eOrderType.Buy, New Rectangle, False) Else OpenOrderForm(Me, eOrderType.Sell, New Rectangle, False)
            Else
                MsgBox("Please Select a Scrip, to place the Order")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuContractInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContractInfo.Click, mnuScripInfo.Click
        Dim stMW As MktWatch
        Try
            If Not IsScripRow(cfgMarketWatch.Row) Then Exit Sub
            ' The row's MktWatch supplies both the token and the quote passed to the info window.
            stMW = GetRowMW(cfgMarketWatch.Row)
            ' Cash scrips have security info, derivatives a contract spec (as the menu text says).
            Select Case g_objScripMaster.GetSegment(stMW.Token)
                ' Only these three segments open security info; every other segment that
                ' GetSegment returns opens the contract spec.
                Case ExchSegment.NSECash, ExchSegment.BSECash, ExchSegment.NSECurr
                    mdlCommon1.OpenSecurityInfo(stMW.Token, stMW)
                Case Else
                    mdlCommon1.OpenContractSpec(stMW.Token, stMW)
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_FutureChain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_FutureChain.Click
        Try
            ' The chain is checked against the top row of the selection (Selection.r1) rather than
            ' the cursor row.
            If IsScripRow(cfgMarketWatch.Selection.r1) Then OpenDerivChain()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_OptionChain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_OptionChain.Click
        Dim aTokens() As UInt32, objRow As C1.Win.C1FlexGrid.Row
        Try
            If Not IsScripRow(cfgMarketWatch.Selection.r1) Then Exit Sub
            objRow = cfgMarketWatch.Rows(cfgMarketWatch.Selection.r1)
            aTokens = g_objScripMaster.GetOptionChain(Conv2UInt(objRow(cTOKEN)), -1.0F, "")
            ' An empty array means no options were found for the row's token, so no window is
            ' opened.
            If aTokens.Length = 0 Then
                MsgBox(Conv2Str(objRow(cSYMBOL)) & " is not available in FNO segment. Or scripmaster is improper")
                Exit Sub
            End If
            ' A new watch of the options, as OpenDerivChain does for the futures.
            Dim objNewMW As New frmMarketWatch(0)
            With objNewMW
                ' This is set before Show, ahead of the new form's Load, so the chain watch does
                ' not restore saved tokens.
                .RestoreTokens = False
                .MdiParent = g_objMDINeutrino
                .ShowInTaskbar = False
                .Show()
                .BringToFront()
                ' The chain scrips are added after Show, once the form has loaded.
                .AddScrips2MW(aTokens, True)
                .CloseOnEscapeKey = True
                .FutureChain = True
                ' The scrip selection toolbar is hidden so the watch shows only the chain;
                ' pnlToolbar is left as it is, so mnuShowHideSSTL_Click still toggles from the
                ' panel's own visibility.
                .tlsAddScrip.Visible = False
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_GetPriceInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_GetPriceInfo.Click
        Try
            ' Asks for the row's broadcast data by its token.
            If IsScripRow(cfgMarketWatch.Row) Then RequestBCastData(Conv2UInt(cfgMarketWatch(cfgMarketWatch.Row, cTOKEN)))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_RemoveScrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_RemoveScrip.Click
        Try
            With cfgMarketWatch
                ' Only the range is tested here, not IsScripRow, so a row captioned Chr(160) can
                ' also be removed.
                If .Row >= .Rows.Fixed AndAlso .Row < .Rows.Count Then
                    ' Once a row is removed the watch no longer matches the stored list, so it is
                    ' marked dirty and the caption is updated.
                    .Rows.Remove(.Row) : m_bDirty = True : UpdateCaption()
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_RemoveAllScrips_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_RemoveAllScrips.Click
        Try
            ' An emptied watch belongs to no list any more.
            cfgMarketWatch.Rows.Count = cfgMarketWatch.Rows.Fixed : m_bDirty = False : m_sStockListName = ""
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuUndoSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUndoSort.Click
        ' Undo works only after a sort has recorded the earlier order in m_aScripOrder; until then
        ' the menu does nothing.
        If Not m_aScripOrder Is Nothing Then UndoPrevSort()
    End Sub

    Private Sub mnuShowHideSSTL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowHideSSTL.Click
        Dim bShow As Boolean
        Try
            ' As Shift+N in the grid.
            bShow = Not pnlToolbar.Visible
            pnlToolbar.Visible = bShow : tlsAddScrip.Visible = bShow
            picLogo.Visible = bShow : picSpace.Visible = bShow : picRAF.Visible = bShow
            ' The menu text names the next action: after hiding, it reads "Show Scrip Selection
            ' Toolbar".
            mnuShowHideSSTL.Text = If(bShow, "Hide", "Show") & " Scrip Selection Toolbar"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuTickList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTickList.Click
        Dim iRow As Integer
        Try
            iRow = cfgMarketWatch.Selection.r1
            ' The tick list is opened for the top row of the selection, with its token and symbol.
            If IsScripRow(iRow) Then OpenTickList(Conv2UInt(cfgMarketWatch(iRow, cTOKEN)), Conv2Str(cfgMarketWatch(iRow, cSYMBOL)))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuTickQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTickQuery.Click
        Try
            ' Asks the server again for the row's ticks; the tick list shows them when they come.
            If IsScripRow(cfgMarketWatch.Row) Then RequestTickData(Conv2UInt(cfgMarketWatch(cfgMarketWatch.Row, cTOKEN)), 0, 0)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMarketAlert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarketAlert.Click, mnuMarketAlert_Simple.Click, mnuMarketAlert_Order.Click
        Try
            ' All three alert menus open the same alert for the row's token; which menu was
            ' clicked is not passed on.
            If IsScripRow(cfgMarketWatch.Row) Then OpenMktAlert(Conv2UInt(cfgMarketWatch(cfgMarketWatch.Row, cTOKEN)))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " DDE to Excel "
    Private Sub mnuDDE2XL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDDE2XL.Click
        Try
            ' Both statements depend on the test: a second click stops the export and leaves the
            ' handler.
            If m_bDDE2XL Then StopDDE2XL() : Exit Sub
            ' Excel is started through interop with a new workbook, and its active sheet receives
            ' the rows.
            m_xlApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            m_xlWB = m_xlApp.Workbooks.Add()
            m_xlSheet = CType(m_xlWB.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)
            ' The file name is built only once and then reused. For a form named frmMarketWatch
            ' with ID 7, ToString("000") gives frmMarketWatch007_DDE.csv under
            ' StartupPath\UserID\; an ID of 1234 is not cut and gives 1234.
            If m_sDDEFileName = "" Then m_sDDEFileName = Application.StartupPath & "\" & gblVar.UserID & "\" & Me.Name & m_iID.ToString("000") & "_DDE.csv"
            ' Row 1 holds the captions of the visible columns; each scrip row follows in grid order.
            Dim iXLCol As Integer = 0
            For Each oCol As C1.Win.C1FlexGrid.Column In cfgMarketWatch.Cols
                ' iXLCol counts only the visible, non-fixed columns, so Excel column 1 holds the
                ' first visible scrollable grid column.
                If oCol.Visible AndAlso oCol.Index >= cfgMarketWatch.Cols.Fixed Then iXLCol += 1 : m_xlSheet.Cells(1, iXLCol) = oCol.Caption
            Next
            ' The flag is set before the loop because PopRow2XL exits while m_bDDE2XL is False.
            m_bDDE2XL = True : mnuDDE2XL.Checked = True
            For iRow As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1
                PopRow2XL(cfgMarketWatch.Rows(iRow))
            Next
            ' The workbook is saved under m_sDDEFileName once the initial rows are written.
            m_xlWB.SaveAs(m_sDDEFileName)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Writes a grid row into its line of the sheet while DDE to Excel is on.
    Private Sub PopRow2XL(ByVal gr As C1.Win.C1FlexGrid.Row)
        Dim iXLCol As Integer = 0
        Try
            If Not m_bDDE2XL OrElse m_xlSheet Is Nothing Then Exit Sub
            ' The first scrip row goes to Excel row 2, under the captions. For example, with one
            ' fixed row, grid row 5 goes to Excel row 5 - 1 + 2 = 6.
            Dim iXLRow As Integer = gr.Index - cfgMarketWatch.Rows.Fixed + 2
            For Each oCol As C1.Win.C1FlexGrid.Column In cfgMarketWatch.Cols
                ' Columns are counted exactly as for the header, so cells line up with the
                ' captions only while the same columns are visible as when the header was written.
                If oCol.Visible AndAlso oCol.Index >= cfgMarketWatch.Cols.Fixed Then iXLCol += 1 : m_xlSheet.Cells(iXLRow, iXLCol) = gr(oCol.Index)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub StopDDE2XL()
        Try
            ' The flag is cleared first, so PopRow2XL stops writing before the workbook is closed.
            m_bDDE2XL = False : mnuDDE2XL.Checked = False
            ' Both the save and the close depend on the workbook existing; the save keeps the last
            ' values written.
            If Not m_xlWB Is Nothing Then m_xlWB.SaveAs(m_sDDEFileName) : m_xlWB.Close()
            If Not m_xlApp Is Nothing Then m_xlApp.Quit()
            ' The references are dropped so a later start builds a new Excel instance.
            m_xlSheet = Nothing : m_xlWB = Nothing : m_xlApp = Nothing
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Scrip selection toolbar "
    Private Delegate Sub dgPopScripSelToolBar()
    ''' <summary>
    ''' It is Public and may be called off the UI thread; in that case it re-runs itself on the
    ''' form's thread through Invoke and returns.
    ''' </summary>
    Public Sub PopulateScripSelToolBar()
        Dim iPrevSegSelIndex As Integer
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar))
                Return
            End If
            tscNMInstType.Items.Clear()
            tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType())
            ' The cash and ICEX lists are refilled only when those segments are allowed; otherwise
            ' their boxes keep the items they had.
            If gblVar.AllowNSECash Then
                tscNSEScrips.Items.Clear()
                tscNSEScrips.Items.AddRange(g_objScripMaster.GetNSEScrips())
            End If
            If gblVar.AllowBSECash Then
                tscBSEScrips.Items.Clear()
                tscBSEScrips.Items.AddRange(g_objScripMaster.GetBSEScrips())
            End If
            If gblVar.AllowICEX Then
                tscICEXUnderlying.Items.Clear()
                tscICEXUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(ExchSegment.ICEXComm))
            End If
            tscInstType.Items.Clear()
            ' Selecting index 0 chooses Futures and raises tscUnderlying_SelectedIndexChanged,
            ' which exits while no underlying is chosen.
            tscInstType.Items.AddRange(New String() {"Futures", "Calls", "Puts"}) : tscInstType.SelectedIndex = 0
            ' The segment keeps its place when the list is rebuilt; the first is taken otherwise.
            ' Selecting it fills the boxes that follow (tscSegment_SelectedIndexChanged).
            iPrevSegSelIndex = tscSegment.SelectedIndex
            tscSegment.Items.Clear()
            tscSegment.Items.AddRange(GetAllSegmentsAllowed())
            ' For example, a previous index of 3 after the list shrinks to 2 segments falls back
            ' to 0. Clearing the items resets the index to -1, so setting it again raises the
            ' change event even when the same index returns.
            If iPrevSegSelIndex = -1 OrElse iPrevSegSelIndex >= tscSegment.Items.Count Then iPrevSegSelIndex = 0
            If tscSegment.Items.Count > 0 Then tscSegment.SelectedIndex = iPrevSegSelIndex
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' The segment chosen in the toolbar; None when there is none.
    Private Function SelSegment() As ExchSegment
        If tscSegment.SelectedItem Is Nothing Then Return ExchSegment.None
        ' The items are clsValDescPair, and their Value is the ExchSegment.
        Return CType(CType(tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)
    End Function

    ' The segments whose underlyings depend on the commodity instrument type box.
    Private Function IsNMSegment(ByVal objExSeg As ExchSegment) As Boolean
        Return objExSeg = ExchSegment.MCXComm OrElse objExSeg = ExchSegment.BSECurr OrElse _
               objExSeg = ExchSegment.NCDEXComm OrElse objExSeg = ExchSegment.NCDExCDS
    End Function

    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged
        Dim objExSeg As ExchSegment, bDeriv As Boolean, sInstType As String
        Try
            objExSeg = SelSegment()
            If objExSeg = ExchSegment.None Then Exit Sub
            ' Every segment except the two cash ones counts as a derivative here, including
            ' ICEXComm and NSECurr.
            bDeriv = Not (objExSeg = ExchSegment.NSECash OrElse objExSeg = ExchSegment.BSECash)

            tscNSEScrips.Visible = objExSeg = ExchSegment.NSECash
            tscSeries.Visible = objExSeg = ExchSegment.NSECash
            tscBSEScrips.Visible = objExSeg = ExchSegment.BSECash
            tscICEXUnderlying.Visible = objExSeg = ExchSegment.ICEXComm
            tscNMInstType.Visible = IsNMSegment(objExSeg)
            ' For example, NSEFO shows underlying, instrument type and expiry, while ICEXComm
            ' shows its own underlying box and expiry instead of tscUnderlying.
            tscUnderlying.Visible = bDeriv AndAlso objExSeg <> ExchSegment.ICEXComm
            tscInstType.Visible = objExSeg = ExchSegment.NSEFO OrElse objExSeg = ExchSegment.BSEFO OrElse objExSeg = ExchSegment.NSECurr
            tscExpiry.Visible = bDeriv

            If IsNMSegment(objExSeg) Then
                ' The underlyings follow the instrument type box.
                tscUnderlying.Items.Clear() : tscUnderlying.Text = ""
                ' In this single-line If/Else: with no type chosen and items present, selecting
                ' index 0 raises tscNMInstType_SelectedIndexChanged; otherwise the handler is
                ' called directly to refill the underlyings for the current type. With no items at
                ' all, that handler exits at once.
                If tscNMInstType.SelectedIndex = -1 AndAlso tscNMInstType.Items.Count > 0 Then tscNMInstType.SelectedIndex = 0 Else tscNMInstType_SelectedIndexChanged(sender, e)
            ElseIf tscUnderlying.Visible Then
                tscUnderlying.Items.Clear() : tscUnderlying.Text = ""
                tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(objExSeg))
                If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            End If

            sInstType = tscInstType.Text.ToUpper
            ' When the commodity type box is shown, its value overrides tscInstType's text.
            If tscNMInstType.Visible AndAlso Not tscNMInstType.SelectedItem Is Nothing Then sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString.ToUpper
            tscStrikePrice.Visible = (tscInstType.Visible OrElse tscNMInstType.Visible) AndAlso IsOptionType(sInstType)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function IsOptionType(ByVal sInstType As String) As Boolean
        ' The text is upper-cased first, so "Calls" matches; "Futures" and an empty string return
        ' False.
        Select Case sInstType.ToUpper
            Case "CALLS", "PUTS", "SPREAD", "CA", "PA"
                Return True
        End Select
        Return False
    End Function

    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNMInstType.SelectedIndexChanged
        Dim sInstType As String
        Try
            ' Nothing is filled until both a type and a segment are chosen.
            If tscNMInstType.SelectedItem Is Nothing OrElse SelSegment() = ExchSegment.None Then Exit Sub
            sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString.ToUpper()
            tscUnderlying.Items.Clear() : tscUnderlying.Text = ""
            ' The underlyings are those of the chosen segment that have the chosen type.
            tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(SelSegment(), sInstType))
            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            ' Type "ST" (the commodity itself) has no expiry.
            tscExpiry.Visible = (sInstType <> "ST")
            tscStrikePrice.Visible = IsOptionType(sInstType)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNSEScrips.SelectedIndexChanged
        Try
            tscSeries.Items.Clear()
            ' The series are those of the symbol in tscNSEScrips, looked up with exchange code
            ' "N".
            tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", tscNSEScrips.Text))
            ' EQ when the symbol has it, else its first series.
            tscSeries.Text = "EQ"
            ' Setting Text to "EQ" selects that item when it is in the list; otherwise the index
            ' stays -1 and the first series is taken.
            If tscSeries.SelectedIndex = -1 AndAlso tscSeries.Items.Count > 0 Then tscSeries.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for both the underlying box and the instrument type box, and refills the expiries from
    ''' the segment, underlying and type.
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged
        Dim sUnderlying As String, objEx As ExchSegment, sInstType As String, sExpiries() As String
        Try
            sUnderlying = tscUnderlying.Text.Trim
            objEx = SelSegment()
            If sUnderlying = "" OrElse objEx = ExchSegment.None Then Exit Sub
            ' tscInstType's text is used unless the segment is a commodity segment with a type
            ' chosen.
            sInstType = tscInstType.Text.Trim()
            If IsNMSegment(objEx) AndAlso Not tscNMInstType.SelectedItem Is Nothing Then sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString()
            ' Currency segments without an instrument type list their futures.
            If sInstType = "" AndAlso (objEx = ExchSegment.ICE OrElse objEx = ExchSegment.MCXCurr OrElse objEx = ExchSegment.NSECurr) Then sInstType = "CurrFut"
            ' For example, NSEFO with an empty type box lists futures expiries.
            If sInstType = "" Then sInstType = "Futures"
            sExpiries = g_objScripMaster.GetExpiries(objEx, sUnderlying, sInstType)
            tscExpiry.Items.Clear() : tscExpiry.Text = ""
            ' The selection is set only when there are expiries; setting it raises
            ' tscExpiry_SelectedIndexChanged.
            If sExpiries.Length > 0 Then tscExpiry.Items.AddRange(sExpiries) : tscExpiry.SelectedIndex = 0
            tscStrikePrice.Visible = IsOptionType(sInstType)
            ' For option types the strike list is refilled for the current expiry.
            If tscStrikePrice.Visible Then tscExpiry_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscExpiry.SelectedIndexChanged
        Dim sInstType As String, sStrikePrices() As String
        Try
            sInstType = String.Empty
            If tscInstType.Visible Then sInstType = tscInstType.Text.Trim.ToUpper
            ' When both boxes are visible, the commodity type box wins.
            If tscNMInstType.Visible AndAlso Not tscNMInstType.SelectedItem Is Nothing Then sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString.ToUpper
            ' With no expiry (a segment without this instrument) there are no strikes to list.
            If IsOptionType(sInstType) AndAlso tscExpiry.Text.Trim <> "" Then
                If tscUnderlying.Text.Trim = "" Then Exit Sub
                ' Strikes are looked up by segment, underlying, type and expiry.
                sStrikePrices = g_objScripMaster.GetStrikePrices(SelSegment(), tscUnderlying.Text.Trim, sInstType, tscExpiry.Text.Trim)
                If sStrikePrices.Length > 0 Then
                    tscStrikePrice.Items.Clear()
                    tscStrikePrice.Items.AddRange(sStrikePrices) : tscStrikePrice.SelectedIndex = 0
                End If
            Else
                ' For non-option types, or when there is no expiry, the strike box is emptied.
                tscStrikePrice.Items.Clear() : tscStrikePrice.Text = ""
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Dim sExpiries() As String
        Try
            If tscICEXUnderlying.Text.Trim = "" Then Exit Sub
            ' ICEX expiries are looked up by underlying alone.
            sExpiries = g_objScripMaster.GetICEXExpiries(tscICEXUnderlying.Text.Trim)
            If sExpiries.Length > 0 Then
                tscExpiry.Items.Clear()
                tscExpiry.Items.AddRange(sExpiries) : tscExpiry.SelectedIndex = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' The last box of a scrip picked from its list with the mouse adds the scrip, as Enter does.
    Private Sub tscLast_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscBSEScrips.SelectedIndexChanged, tscSeries.SelectedIndexChanged, tscStrikePrice.SelectedIndexChanged
        Try
            ' DroppedDown is True only while the list is open, so selections set by code in the
            ' fill handlers, or made by browsing with the arrow keys, do not add a scrip.
            If CType(sender, ToolStripComboBox).DroppedDown Then AddSelScrip(sender)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tsc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscSegment.KeyDown, tscBSEScrips.KeyDown, _
        tscNSEScrips.KeyDown, tscSeries.KeyDown, tscUnderlying.KeyDown, tscInstType.KeyDown, tscNMInstType.KeyDown, _
        tscExpiry.KeyDown, tscStrikePrice.KeyDown, tscICEXUnderlying.KeyDown
        Try
            ' Enter in any toolbar box adds the scrip the boxes name; SuppressKeyPress keeps the
            ' same Enter from reaching tsc_KeyPress.
            If e.KeyCode = Keys.Enter Then
                AddSelScrip(sender) : e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Escape Then
                ' Escape leaves the toolbar and returns focus to the grid.
                cfgMarketWatch.Focus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Enter where no KeyDown comes for it (Mono's auto-complete boxes); after the KeyDown above
    ' the key press is suppressed, so the scrip is not added twice.
    Private Sub tsc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tscBSEScrips.KeyPress, _
        tscNSEScrips.KeyPress, tscSeries.KeyPress, tscUnderlying.KeyPress, tscInstType.KeyPress, tscNMInstType.KeyPress, _
        tscExpiry.KeyPress, tscStrikePrice.KeyPress, tscICEXUnderlying.KeyPress
        Try
            ' ChrW(Keys.Enter) is the carriage-return character, 13.
            If e.KeyChar = ChrW(Keys.Enter) Then AddSelScrip(sender) : e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Adds the scrip the toolbar boxes name. No symbol chosen gives token 0, and nothing is added;
    ' a scrip already in the watch is only selected (AddScrip2MW).
    Private Sub AddSelScrip(ByVal sender As Object)
        Dim iToken As UInt32, objEx As ExchSegment
        ' Each segment reads only its own boxes; derivative segments also need an underlying, so a
        ' blank one leaves the token at 0.
        objEx = SelSegment()
        If objEx = ExchSegment.BSECash Then
            ' A number is the BSE scrip code itself.
            If IsNumeric(tscBSEScrips.Text) Then iToken = Conv2UInt(tscBSEScrips.Text) Else iToken = g_objScripMaster.GetToken("B", tscBSEScrips.Text, "")
        ElseIf objEx = ExchSegment.NSECash Then
            ' NSE cash scrips are found by symbol and series.
            iToken = g_objScripMaster.GetToken("N", tscNSEScrips.Text, tscSeries.Text)
        ElseIf objEx = ExchSegment.ICEXComm Then
            ' ICEX scrips are found by underlying and expiry.
            iToken = g_objScripMaster.GetToken(ExchSegment.ICEXComm, tscICEXUnderlying.Text, tscExpiry.Text)
        ElseIf objEx <> ExchSegment.None AndAlso tscUnderlying.Text.Trim <> "" Then
            ' The instrument type comes from whichever type box is visible, and an empty type
            ' falls back to Futures.
            Dim sInstType As String = If(tscNMInstType.Visible, tscNMInstType.Text, tscInstType.Text)
            If sInstType = "" Then sInstType = "Futures"
            ' The strike is passed only while the strike box is shown; futures lookups receive an
            ' empty strike.
            iToken = g_objScripMaster.GetToken(objEx, tscUnderlying.Text, sInstType, tscExpiry.Text, If(tscStrikePrice.Visible, tscStrikePrice.Text, ""))
        End If
        If iToken <> 0 Then AddScrip2MW(iToken)
    End Sub
#End Region

End Class
