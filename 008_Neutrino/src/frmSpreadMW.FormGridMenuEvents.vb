#Region " Imports "
Imports C1.Win.C1FlexGrid
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports Microsoft.Office.Interop
#End Region

' The form, grid, menu and toolbar events of the spread market watch.
Partial Public Class frmSpreadMW
    Inherits System.Windows.Forms.Form

#Region " Declarations "
    ' The last rates of the two legs and their difference, from the legs' own quotes.
    Private Const cNRMONLTP As String = "NrMonLTP"
    Private Const cFRMONLTP As String = "FrMonLTP"
    ''' <summary>
    ''' Column key of the far-minus-near difference; UpdLegRates writes it only once both leg rates
    ''' in the row are nonzero.
    ''' </summary>
    Private Const cLEGSPREAD As String = "LegSpread"

    ' Columns the watch fills, with their captions; those a saved layout leaves out are added.
    Private Shared ReadOnly m_aSpdCols(,) As String = { _
        {cSEGMENT, "Exch"}, {cSPDSYMBOL, "Spread"}, {cNRMONEXPIRY, "Near Expiry"}, {cFRMONEXPIRY, "Far Expiry"}, {cINDICATOR, ""}, _
        {cBUYQTY, "Bid Qty"}, {cBUYRATE, "Bid"}, {cSELLRATE, "Offer"}, {cSELLQTY, "Offer Qty"}, {cLASTRATE, "LTP"}, _
        {cNRMONLTP, "Near LTP"}, {cFRMONLTP, "Far LTP"}, {cLEGSPREAD, "Far - Near"}, {cLASTQTY, "LTQ"}, {cPERC, "% Chg"}, _
        {cNetChg, "Net Chg"}, {cVOLUME, "Volume"}, {cOPEN, "Open"}, {cHIGH, "High"}, {cLOW, "Low"}, {cPCLOSE, "Prev Close"}, _
        {cTOTBUYQTY, "Tot Bid Qty"}, {cTOTSELLQTY, "Tot Offer Qty"}, {cNEAROI, "Near OI"}, {cFAROI, "Far OI"}, _
        {cUPPERCIR, "Upper Ckt"}, {cLOWERCIR, "Lower Ckt"}, {cTIME, "Time"}, {cNRMONTOKEN, "Near Token"}, {cFRMONTOKEN, "Far Token"}}
    ''' <summary>
    ''' The two token columns stay out of sight but carry each row's leg tokens. GetRowSpdMW,
    ''' UpdLegRates and the tick list, tick query and alert menus read the legs from them.
    ''' </summary>
    Private Shared ReadOnly m_aSpdHiddenCols() As String = {cNRMONTOKEN, cFRMONTOKEN}

    ''' <summary>
    ''' Created on the first Save or Load StockList click and then reused by both, always over
    ''' SpdStockList.dat in the user's folder under the startup path.
    ''' </summary>
    Private m_objSpdSL As CollectionMgmt.clsSL
    ''' <summary>
    ''' True from the moment mnuDDE2XL starts the Excel export until StopDDE2XL runs. PopRow2XL
    ''' writes nothing while it is False.
    ''' </summary>
    Private m_bDDE2XL As Boolean
    ''' <summary>
    ''' Set by Ctrl+X on a data row and used up by Ctrl+V. Any key other than cursor, Control or
    ''' Shift clears it. While it is True, a mouse press does not start a row drag.
    ''' </summary>
    Private m_bRowCut4Move As Boolean
#End Region

#Region " Form events "
    ''' <summary>
    ''' Populating the toolbar selects a segment. That selection cascades through FillBox into the
    ''' underlying, near expiry and far expiry boxes. No spread is added at load, because the far
    ''' box adds only when its list is dropped down.
    ''' </summary>
    Private Sub frmSpreadMW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            tlsAddScrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            ChgMenuState()
            PopulateScripSelToolBar()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Raised by the grid settings once the saved column layout is applied (AddHandler in New).
    Private Sub AfterFormLoad()
        Try
            ' The grid gets its columns before any saved spreads are restored into it.
            SetUpWatchGrid(cfgMarketWatch, m_aSpdCols, m_aSpdHiddenCols)
            SetUpCurrStyles()
            ' A watch that restores its spreads from SpdMWTokens.dat also saves them there on close.
            m_bSaveMWDef = m_bRestoreTokens
            If m_bRestoreTokens Then RestoreSavedTokens()
            m_objFS.FormName = Me.Name
            m_objGS.GridName = cfgMarketWatch.Tag.ToString
            ' -1 means no column or row is marked for a move. MouseUp tests m_iPrevRow against -1,
            ' and the keyboard paths test for values above 0.
            m_iPrevCol = -1 : m_iPrevRow = -1
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing saves the stock list and stops a running Excel export, which saves its CSV and quits
    ''' Excel. m_bDefSaved lets SaveMWDefaults run once even if FormClosing is raised again.
    ''' </summary>
    Private Sub frmSpreadMW_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            SaveExistingStockList()
            If m_bDDE2XL Then StopDDE2XL()
            If Not m_bDefSaved Then SaveMWDefaults() : m_bDefSaved = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Focus on either the form or its grid makes this window the global active market watch.
    ''' </summary>
    Private Sub frmSpreadMW_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus, cfgMarketWatch.GotFocus
        gblVar.ActvMWWnd = Me
    End Sub

    Private Sub frmSpreadMW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' The last key and its modifiers are kept for other handlers. OpenSpdDepth clears the
            ' modifier flags after opening depth.
            m_LastKey = e.KeyCode : m_bAltPressed = e.Alt : m_bShiftPressed = e.Shift : m_bCtrlPressed = e.Control
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSpreadMW_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' "_" and "=" share keys with "-" and "+", so the shifted and unshifted presses are both
        ' swallowed.
        Try
            ' + and - are the spread Buy and Sell keys; they must not reach the grid's search.
            If e.KeyChar = "-"c OrElse e.KeyChar = "_"c OrElse e.KeyChar = "+"c OrElse e.KeyChar = "="c Then e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Grid events "
    ''' <summary>
    ''' Adding or deleting any row marks the watch unsaved, and the caption is refreshed to show it.
    ''' </summary>
    Private Sub cfgMarketWatch_AfterAddDelRow(ByVal sender As Object, ByVal e As RowColEventArgs) Handles cfgMarketWatch.AfterAddRow, cfgMarketWatch.AfterDeleteRow
        Try
            m_bDirty = True
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_AfterResizeRow(ByVal sender As Object, ByVal e As RowColEventArgs) Handles cfgMarketWatch.AfterResizeRow
        Try
            ' Thin separator rows (BlankLine style, see InsertSeparator) keep their height.
            For Each objRow As Row In cfgMarketWatch.Rows
                ' Every row is checked after any resize. A separator, known by its Chr(160)
                ' caption and BlankLine style, is forced back to 3 pixels high.
                If objRow.Caption = Chr(160) AndAlso Not objRow.Style Is Nothing AndAlso objRow.Style.Name = "BlankLine" Then objRow.Height = 3
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_BeforeSort(ByVal sender As Object, ByVal e As SortColEventArgs) Handles cfgMarketWatch.BeforeSort
        Try
            ' The order before the sort, for Undo Sort.
            m_aScripOrder = AllTokens
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_BeforeDragColumn(ByVal sender As Object, ByVal e As DragRowColEventArgs) Handles cfgMarketWatch.BeforeDragColumn
        Try
            cfgMarketWatch.Cursor = Cursors.Arrow
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_BeforeResizeRow(ByVal sender As Object, ByVal e As RowColEventArgs) Handles cfgMarketWatch.BeforeResizeRow
        Try
            ' Separator rows are not resized.
            If e.Row >= cfgMarketWatch.Rows.Fixed AndAlso cfgMarketWatch.Rows(e.Row).Caption = Chr(160) Then e.Cancel = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.Click
        Try
            With cfgMarketWatch
                ' Click has no coordinates in its EventArgs, so the current mouse position is
                ' hit-tested instead. Presses on header rows or columns do nothing, and
                ' OpenSpdDepth decides by preference whether a single click opens depth.
                Dim objHit As HitTestInfo = .HitTest(.PointToClient(MousePosition))
                If objHit.Row >= .Rows.Fixed AndAlso objHit.Column >= .Cols.Fixed Then OpenSpdDepth(OpenWindowOption.Click, objHit.Row)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.DoubleClick
        Try
            With cfgMarketWatch
                Dim objHit As HitTestInfo = .HitTest(.PointToClient(MousePosition))
                ' Same hit test as Click. Only the double-click preference lets this open depth.
                If objHit.Row >= .Rows.Fixed AndAlso objHit.Column >= .Cols.Fixed Then OpenSpdDepth(OpenWindowOption.DoubleClick, objHit.Row)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgMarketWatch.KeyDown
        Dim bShow As Boolean
        Try
            ' Menu shortcuts are tried first, matched on the full KeyData including modifiers.
            ' After that the ElseIf chain runs, and the first matching branch wins. Ctrl+Enter
            ' therefore inserts a separator and never reaches the plain Enter branch that opens
            ' depth.
            m_LastKey = e.KeyCode : m_bAltPressed = e.Alt : m_bShiftPressed = e.Shift : m_bCtrlPressed = e.Control
            ' The context menu's shortcut keys (Mono registers none of them for a menu that is not open).
            For Each oItem As ToolStripMenuItem In mnuMarketWatch.Items.OfType(Of ToolStripMenuItem)()
                ' The first enabled item whose shortcut matches is clicked, and the key gets no
                ' further handling here.
                If oItem.ShortcutKeys = e.KeyData AndAlso oItem.Enabled Then oItem.PerformClick() : Exit Sub
            Next
            With cfgMarketWatch
                If e.Control AndAlso e.KeyCode = Keys.X Then
                    m_iPrevRow = .Row
                    ' Exit Sub skips the check at the end, which would otherwise clear the cut
                    ' flag at once because X is not a cursor key.
                    If m_iPrevRow >= .Rows.Fixed Then .Rows(m_iPrevRow).Selected = True : m_bRowCut4Move = True : Exit Sub
                ElseIf e.Control AndAlso e.KeyCode = Keys.V AndAlso m_bRowCut4Move Then
                    m_bRowCut4Move = False : m_bBeginRowMove = False
                    ' The cut row moves to the current row. For example, cut row 5, press Up three
                    ' times (cursor keys keep the cut pending), then Ctrl+V moves it to row 2.
                    ' m_bBeginRowMove is cleared as well, so a later MouseUp does not move a row.
                    .Rows(m_iPrevRow).Move(.Row)
                ElseIf e.KeyCode >= Keys.A AndAlso e.KeyCode <= Keys.Z AndAlso Not e.Control AndAlso Not e.Alt Then
                    ' Typing searches the spread names.
                    If .Cols.IndexOf(cSPDSYMBOL) <> -1 Then .Col = .Cols.IndexOf(cSPDSYMBOL)
                ElseIf e.Control AndAlso e.KeyCode = Keys.Space Then
                    m_iPrevCol = .Col
                    ' Ctrl+Space marks the current column for Ctrl+Left and Ctrl+Right moves.
                    ' Column 0 is never marked, and m_iPrevCol follows the column so it can be
                    ' deselected later.
                    If m_iPrevCol > 0 Then .Cols(m_iPrevCol).Selected = True : m_bBeginColMove = True
                ElseIf e.Shift AndAlso e.KeyCode = Keys.Space Then
                    m_iPrevRow = .Row
                    ' Shift+Space marks the current row for Ctrl+Up and Ctrl+Down moves, which
                    ' follow below.
                    If m_iPrevRow > 0 Then .Rows(m_iPrevRow).Selected = True : m_bBeginRowMove = True
                ElseIf e.Control AndAlso e.KeyCode = Keys.Left AndAlso m_bBeginColMove Then
                    .Cols(.Col).Move(.Col - 1) : m_iPrevCol -= 1 : e.Handled = True
                ElseIf e.Control AndAlso e.KeyCode = Keys.Right AndAlso m_bBeginColMove Then
                    .Cols(.Col).Move(.Col + 1) : m_iPrevCol += 1 : e.Handled = True
                ElseIf e.Control AndAlso e.KeyCode = Keys.Up AndAlso m_bBeginRowMove Then
                    ' Up stops at the first data row and Down at the last row. The key is marked
                    ' handled either way, so the grid does not also move the cursor.
                    If .Row > .Rows.Fixed Then .Rows(.Row).Move(.Row - 1) : m_iPrevRow -= 1
                    e.Handled = True
                ElseIf e.Control AndAlso e.KeyCode = Keys.Down AndAlso m_bBeginRowMove Then
                    If .Row < .Rows.Count - 1 Then .Rows(.Row).Move(.Row + 1) : m_iPrevRow += 1
                    e.Handled = True
                ElseIf e.Shift AndAlso e.KeyCode = Keys.Insert Then
                    ' Shift+Insert and Ctrl+Enter both insert a separator at the current row and
                    ' differ only in the flag passed to InsertSeparator.
                    InsertSeparator(.Row, False)
                ElseIf e.Control AndAlso e.KeyCode = Keys.Enter Then
                    InsertSeparator(.Row, True)
                ElseIf e.KeyCode = Keys.Enter OrElse e.KeyCode = gblPref.MktDepthHotKey Then
                    ' Action 0 matches neither the Click nor the DoubleClick test in OpenSpdDepth,
                    ' so Enter or the depth hot key opens depth whatever the mouse preference.
                    ' SuppressKeyPress keeps the key from going on as a KeyPress.
                    OpenSpdDepth(0, .Row) : e.SuppressKeyPress = True
                ElseIf e.KeyCode = Keys.Home Then
                    ' Home goes to the first data row below the headers, and End goes to the last
                    ' row.
                    .Row = .Rows.Fixed : e.Handled = True
                ElseIf e.KeyCode = Keys.End Then
                    .Row = .Rows.Count - 1 : e.Handled = True
                ElseIf e.Shift AndAlso e.KeyCode = Keys.N Then
                    ' Shift+N shows or hides the scrip selection toolbar.
                    bShow = Not pnlToolbar.Visible
                    ShowToolbar(bShow) : e.Handled = True
                ElseIf Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                    ' Any unmodified key not handled above ends a pending row or column move. The
                    ' marked row and column are deselected if their indexes are still inside the
                    ' grid.
                    m_bBeginRowMove = False : m_bBeginColMove = False
                    If m_iPrevCol > 0 AndAlso m_iPrevCol < .Cols.Count Then .Cols(m_iPrevCol).Selected = False
                    If m_iPrevRow > 0 AndAlso m_iPrevRow < .Rows.Count Then .Rows(m_iPrevRow).Selected = False
                End If
            End With
            ' A pending Ctrl+X survives only moves of the cursor.
            If Not (e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.PageUp OrElse e.KeyCode = Keys.PageDown OrElse _
                    e.KeyCode = Keys.Home OrElse e.KeyCode = Keys.End OrElse e.KeyCode = Keys.ControlKey OrElse e.KeyCode = Keys.ShiftKey) Then m_bRowCut4Move = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgMarketWatch.MouseDown
        Dim objHit As HitTestInfo
        Try
            With cfgMarketWatch
                ' A row left selected by an earlier keyboard mark is deselected first.
                If m_iPrevRow > 0 AndAlso m_iPrevRow < .Rows.Count Then .Rows(m_iPrevRow).Selected = False
                objHit = .HitTest(e.X, e.Y)
                ' A press on a data cell starts dragging its row; one on the row header does not.
                If Not m_bBeginRowMove AndAlso Not m_bRowCut4Move AndAlso objHit.Row >= .Rows.Fixed Then
                    ' A press in a fixed column is on the row header; MouseUp then drops no row. A
                    ' press on a data cell records its row as the drag source. No new drag starts
                    ' while a keyboard move or a cut is pending.
                    m_bRowSelector = objHit.Column < .Cols.Fixed
                    If Not m_bRowSelector Then m_bBeginRowMove = True : m_iPrevRow = objHit.Row
                End If
                ' The right-clicked row becomes current, so the menu acts on it.
                If e.Button = MouseButtons.Right AndAlso objHit.Row >= .Rows.Fixed Then .Row = objHit.Row : .Col = Math.Max(objHit.Column, .Cols.Fixed)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgMarketWatch.MouseUp
        Dim objHit As HitTestInfo
        Try
            ' A drop happens only for a drag that MouseDown started, and never while a cut is
            ' pending.
            If m_bBeginRowMove AndAlso Not m_bRowCut4Move Then
                m_bBeginRowMove = False
                If Not m_bRowSelector AndAlso m_iPrevRow <> -1 Then
                    With cfgMarketWatch
                        objHit = .HitTest(e.X, e.Y)
                        ' The dragged row is dropped on the data row under the mouse.
                        If objHit.Row >= .Rows.Fixed AndAlso objHit.Row <> m_iPrevRow Then .Rows(m_iPrevRow).Move(objHit.Row)
                        m_iPrevRow = -1
                    End With
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.MouseHoverCell
        Try
            With cfgMarketWatch
                ' Cell labels are turned on only while the mouse is over a data row and off over
                ' the headers.
                .ShowCellLabels = (.HitTest(.PointToClient(MousePosition)).Row >= .Rows.Fixed)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.RowColChange
        Try
            Me.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Rows "
    ' True when the row is a spread (not a header or separator row).
    Private Function IsSpreadRow(ByVal iRow As Integer) As Boolean
        With cfgMarketWatch
            ' Any index outside the data rows, including -1, gives False. Callers such as
            ' OpenSpdDepth and the Buy/Sell menu rely on this to refuse headers and separators.
            Return iRow >= .Rows.Fixed AndAlso iRow < .Rows.Count AndAlso .Rows(iRow).Caption <> Chr(160)
        End With
    End Function

    ' The spread quote of a row: the SpdMW kept in its UserData, or a blank one of its legs.
    Private Function GetRowSpdMW(ByVal iRow As Integer) As SpdMW
        Dim stMW As New SpdMW
        With cfgMarketWatch.Rows(iRow)
            ' A row's UserData is used only when it holds a SpdMW.
            If TypeOf .UserData Is SpdMW Then stMW = CType(.UserData, SpdMW)
            ' When no SpdMW with a nonzero near token is stored, the legs come from the hidden
            ' token columns and the segment from the scrip master's lookup of the near token.
            If stMW.Token1 = 0 Then
                stMW.Token1 = Conv2UInt(.Item(cNRMONTOKEN)) : stMW.Token2 = Conv2UInt(.Item(cFRMONTOKEN))
                stMW.Segment = g_objScripMaster.GetSegment(stMW.Token1)
            End If
        End With
        Return stMW
    End Function

    ' Spread depth for the row; a mouse click opens it as the preferences say (0 = always).
    Private Sub OpenSpdDepth(ByVal MouseAction As OpenWindowOption, ByVal iRow As Integer)
        Try
            If Not IsSpreadRow(iRow) Then Exit Sub
            ' A Click opens depth only under the single-click preference, and a DoubleClick only
            ' under the double-click one. Any other action value passes both checks.
            If MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenMktDepthOn <> eOpenOn.SingleClick Then Exit Sub
            If MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenMktDepthOn <> eOpenOn.DoubleClick Then Exit Sub
            OpenSpdMD(GetRowSpdMW(iRow), New Rectangle)
            m_bAltPressed = False : m_bCtrlPressed = False : m_bShiftPressed = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Asks for the quotes of both legs of each "near,far" spread (separators are skipped).
    Private Sub RequestLegsBCast(ByVal sTokens() As String)
        Dim alTokens As New ArrayList
        Try
            For Each sTok As String In sTokens
                ' Each entry must split into exactly two parts. Separator entries and any other
                ' shape are skipped. For example, {"101,202", "", "303,404"} becomes the request
                ' [101, 202, 303, 404], with near and far kept in pairs.
                Dim s() As String = sTok.Split(","c)
                If s.Length = 2 Then alTokens.Add(Conv2UInt(s(0))) : alTokens.Add(Conv2UInt(s(1)))
            Next
            ' No request is sent when no entry had two parts.
            If alTokens.Count > 0 Then RequestBCastData(CType(alTokens.ToArray(GetType(UInt32)), UInt32()))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Shows a leg's last rate in every row it belongs to, and the spread far minus near once both
    ' legs are known, at two decimals (four for currency) as the watch's other rates. True when a
    ' row took it.
    Private Function UpdLegRates(ByVal stMW As MktWatch) As Boolean
        Dim bFound As Boolean
        With cfgMarketWatch
            ' If the layout lacks any of the three leg columns, nothing is written and the result
            ' is False.
            If .Cols.IndexOf(cNRMONLTP) = -1 OrElse .Cols.IndexOf(cFRMONLTP) = -1 OrElse .Cols.IndexOf(cLEGSPREAD) = -1 Then Return False
            For iRow As Integer = .Rows.Fixed To .Rows.Count - 1
                Dim gr As Row = .Rows(iRow)
                If gr.Caption = Chr(160) Then Continue For
                ' A token can be the near leg of one row and the far leg of another. Every
                ' matching row and side takes the rate.
                If Conv2UInt(gr(cNRMONTOKEN)) = stMW.Token Then gr(cNRMONLTP) = stMW.LastRate : bFound = True
                If Conv2UInt(gr(cFRMONTOKEN)) = stMW.Token Then gr(cFRMONLTP) = stMW.LastRate : bFound = True
                ' The difference is recomputed for every row each time, not only for matched ones.
                ' The format follows the segment of the leg that ticked. For example, near 100.5
                ' and far 102.25 give "1.75"; in NSECurr, 74.12 and 74.35 give "0.2300". A row
                ' with either rate at zero keeps its old difference.
                If Conv2Sng(gr(cNRMONLTP)) <> 0 AndAlso Conv2Sng(gr(cFRMONLTP)) <> 0 Then gr(cLEGSPREAD) = Format(Conv2Sng(gr(cFRMONLTP)) - Conv2Sng(gr(cNRMONLTP)), If(stMW.Segment = ExchSegment.NONMAG OrElse stMW.Segment = ExchSegment.NSECurr, "#0.0000", "#0.00"))
            Next
        End With
        Return bFound
    End Function

    Private Sub UndoPrevSort()
        Dim iPosn As Integer
        Try
            If m_aScripOrder Is Nothing Then Exit Sub
            ' Each saved row goes back to its place, from the top down.
            For i As Integer = 0 To m_aScripOrder.Length - 1
                ' The token's current row is looked up and moved to its pre-sort place. For
                ' example, with one fixed row, saved order [A,B,C] and current order [C,A,B]: A
                ' moves to row 1, giving [A,C,B]; B moves to row 2, giving [A,B,C]; C is already
                ' in place. Tokens no longer in the grid return -1 and are skipped.
                iPosn = RowPosnInMW(m_aScripOrder(i))
                If iPosn <> -1 Then cfgMarketWatch.Rows(iPosn).Move(i + cfgMarketWatch.Rows.Fixed)
            Next
            ' Clearing the saved order makes a second Undo Sort do nothing until the next sort.
            m_aScripOrder = Nothing
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowToolbar(ByVal bShow As Boolean)
        ' All toolbar parts show or hide together. The menu text is kept in step so it always
        ' names the next action; Shift+N and the menu both come here.
        pnlToolbar.Visible = bShow : tlsAddScrip.Visible = bShow
        picLogo.Visible = bShow : picSpace.Visible = bShow : picRAF.Visible = bShow
        mnuShowHideSSTL.Text = If(bShow, "Hide", "Show") & " Scrip Selection Toolbar"
    End Sub
#End Region

#Region " Menu "
    Private Sub mnuBuySell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBuy.Click, mnuSell.Click
        Try
            If Not IsSpreadRow(cfgMarketWatch.Row) Then MsgBox("Please Select a Spread, to place the Order") : Exit Sub
            ' The clicked menu item picks the order type: mnuBuy opens a BSP order and the other
            ' item an SSP order, for the form passed in.
            If sender Is mnuBuy Then OpenSPDOrderForm(Me, eSpdOrdType.BSP, New Rectangle) Else OpenSPDOrderForm(Me, eSpdOrdType.SSP, New Rectangle)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuSaveStockList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveStockList.Click
        Try
            If m_objSpdSL Is Nothing Then m_objSpdSL = New CollectionMgmt.clsSL(Application.StartupPath & "\" & gblVar.UserID & "\SpdStockList.dat", m_sDefStkList)
            m_objSpdSL.DialogTitle = "Save StockList"
            m_objSpdSL.ColumnName = "Stock List Name"
            ' SaveList receives every token in grid order together with the current list name.
            m_objSpdSL.SaveList(AllTokens, m_sStockListName)
            ' An empty SelectedKey leaves the file, the name and the dirty flag untouched.
            ' Otherwise the file is written, the chosen name becomes the watch's name, and the
            ' watch counts as saved.
            If m_objSpdSL.SelectedKey <> String.Empty Then
                m_objSpdSL.Save2File()
                m_sStockListName = m_objSpdSL.SelectedKey
                m_bDirty = False : UpdateCaption()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuLoadStockList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadStockList.Click
        Try
            If m_objSpdSL Is Nothing Then m_objSpdSL = New CollectionMgmt.clsSL(Application.StartupPath & "\" & gblVar.UserID & "\SpdStockList.dat", m_sDefStkList)
            m_objSpdSL.DialogTitle = "Load StockList"
            m_objSpdSL.ColumnName = "Stock List Name"
            m_objSpdSL.LoadList()
            ' The handler stops unless a key was chosen and its stored value is a String array of
            ' spread tokens.
            If m_objSpdSL.SelectedKey = String.Empty OrElse Not TypeOf m_objSpdSL.GetValue(m_objSpdSL.SelectedKey) Is String() Then Exit Sub
            ' The list's spreads are added to those already shown.
            Dim bWasEmpty As Boolean = cfgMarketWatch.Rows.Count = cfgMarketWatch.Rows.Fixed
            AddScrips2MW(CType(m_objSpdSL.GetValue(m_objSpdSL.SelectedKey), String()), True, False)
            ' The loaded list's name becomes the watch's, and the watch counts as saved, only when
            ' the grid had no data rows before the load. When a list is merged into existing rows,
            ' the current name stays.
            If bWasEmpty Then m_sStockListName = m_objSpdSL.SelectedKey : m_bDirty = False
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_RemoveScrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_RemoveScrip.Click
        Try
            With cfgMarketWatch
                ' The bounds check makes the command do nothing when there is no current data row.
                If .Row >= .Rows.Fixed AndAlso .Row < .Rows.Count Then .Rows.Remove(.Row) : m_bDirty = True : UpdateCaption()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_RemoveAllScrips_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_RemoveAllScrips.Click
        Try
            ' Cutting the row count back to the fixed rows drops every spread and separator and
            ' keeps the headers. The empty watch has no name and nothing unsaved.
            cfgMarketWatch.Rows.Count = cfgMarketWatch.Rows.Fixed : m_bDirty = False : m_sStockListName = ""
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuUndoSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUndoSort.Click
        UndoPrevSort()
    End Sub

    Private Sub mnuShowHideSSTL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowHideSSTL.Click
        Try
            ShowToolbar(Not pnlToolbar.Visible)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' The tick list and market alert act on the near-month leg of the row.
    Private Sub mnuTickList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTickList.Click
        Dim iToken As UInt32
        Try
            If Not IsSpreadRow(cfgMarketWatch.Row) Then Exit Sub
            ' The token is read from the row's hidden near column. The symbol for the tick list
            ' comes from the scrip master for that token.
            iToken = Conv2UInt(cfgMarketWatch(cfgMarketWatch.Row, cNRMONTOKEN))
            OpenTickList(iToken, g_objScripMaster.GetSymbol(iToken))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuTickQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTickQuery.Click
        Try
            If IsSpreadRow(cfgMarketWatch.Row) Then RequestTickData(Conv2UInt(cfgMarketWatch(cfgMarketWatch.Row, cNRMONTOKEN)), 0, 0)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMarketAlert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarketAlert.Click, mnuMarketAlert_Simple.Click, mnuMarketAlert_Order.Click
        Try
            If IsSpreadRow(cfgMarketWatch.Row) Then OpenMktAlert(Conv2UInt(cfgMarketWatch(cfgMarketWatch.Row, cNRMONTOKEN)))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuDDE2XL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDDE2XL.Click
        Dim iXLCol As Integer
        Try
            ' The same menu item toggles the export; a second click stops it.
            If m_bDDE2XL Then StopDDE2XL() : Exit Sub
            m_xlApp = New Excel.ApplicationClass
            m_xlWB = m_xlApp.Workbooks.Add()
            m_xlSheet = CType(m_xlWB.ActiveSheet, Excel.Worksheet)
            ' The CSV name is built only once per form, from the user folder, the form's Name and
            ' m_iID padded to three digits. For example, frmSpreadMW with m_iID 2 gives
            ' "frmSpreadMW002_DDE.csv".
            If m_sDDEFileName = "" Then m_sDDEFileName = Application.StartupPath & "\" & gblVar.UserID & "\" & Me.Name & m_iID.ToString("000") & "_DDE.csv"
            ' Row 1 holds the captions of the visible columns; each spread row follows in grid order.
            For Each oCol As Column In cfgMarketWatch.Cols
                ' Only visible data columns are counted, in grid order. PopRow2XL counts them the
                ' same way, so each value lands under its caption.
                If oCol.Visible AndAlso oCol.Index >= cfgMarketWatch.Cols.Fixed Then iXLCol += 1 : m_xlSheet.Cells(1, iXLCol) = oCol.Caption
            Next
            ' The flag must be set before the rows are written, because PopRow2XL writes nothing
            ' while it is False.
            m_bDDE2XL = True : mnuDDE2XL.Checked = True
            For iRow As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1
                PopRow2XL(cfgMarketWatch.Rows(iRow))
            Next
            m_xlWB.SaveAs(m_sDDEFileName)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Writes a grid row into its line of the sheet while DDE to Excel is on.
    Private Sub PopRow2XL(ByVal gr As Row)
        Dim iXLCol As Integer
        Try
            If Not m_bDDE2XL OrElse m_xlSheet Is Nothing Then Exit Sub
            For Each oCol As Column In cfgMarketWatch.Cols
                ' Sheet row = grid row − fixed rows + 2, leaving row 1 for the captions. For
                ' example, with one fixed row, grid row 1 goes to sheet row 2. Separator rows are
                ' written as well, since the caption is not checked.
                If oCol.Visible AndAlso oCol.Index >= cfgMarketWatch.Cols.Fixed Then iXLCol += 1 : m_xlSheet.Cells(gr.Index - cfgMarketWatch.Rows.Fixed + 2, iXLCol) = gr(oCol.Index)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub StopDDE2XL()
        Try
            ' The flag is cleared first so PopRow2XL stops writing. The workbook is then saved
            ' under the same CSV name and closed, and Excel is quit. FormClosing calls this too.
            m_bDDE2XL = False : mnuDDE2XL.Checked = False
            If Not m_xlWB Is Nothing Then m_xlWB.SaveAs(m_sDDEFileName) : m_xlWB.Close()
            If Not m_xlApp Is Nothing Then m_xlApp.Quit()
            m_xlSheet = Nothing : m_xlWB = Nothing : m_xlApp = Nothing
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Scrip selection toolbar "
    Private Delegate Sub dgPopScripSelToolBar()
    Public Sub PopulateScripSelToolBar()
        Dim iPrev As Integer
        Try
            ' A call from another thread is re-run through Invoke on the form's thread, and this
            ' call then returns.
            If Me.InvokeRequired Then Me.Invoke(New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar)) : Return
            ' The segment keeps its place when the list is rebuilt; choosing it fills the rest.
            iPrev = tscSegment.SelectedIndex
            ' Clearing the items resets SelectedIndex to -1, so setting it again below always
            ' raises SelectedIndexChanged and refills the boxes that depend on it.
            tscSegment.Items.Clear()
            ' Spreads are of futures: only the futures segments are offered.
            tscSegment.Items.AddRange(GetAllFutureSegmentsAllowed())
            ' An earlier choice that no longer fits the new list falls back to the first segment.
            ' For example, a previous index of 3 with only 2 segments gives 0.
            If iPrev = -1 OrElse iPrev >= tscSegment.Items.Count Then iPrev = 0
            If tscSegment.Items.Count > 0 Then tscSegment.SelectedIndex = iPrev
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function SelSegment() As ExchSegment
        If tscSegment.SelectedItem Is Nothing Then Return ExchSegment.None
        ' Each segment item is a clsValDescPair whose Value holds the ExchSegment.
        Return CType(CType(tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)
    End Function

    ' Fills a box and shows it; the first entry is selected.
    Private Sub FillBox(ByVal tsc As ToolStripComboBox, ByVal aItems() As String)
        ' Clearing Text drops any stale typed entry, and a Nothing list just leaves the box empty.
        tsc.Items.Clear() : tsc.Text = ""
        If Not aItems Is Nothing Then tsc.Items.AddRange(aItems)
        tsc.Visible = True
        ' Selecting the first entry raises that box's SelectedIndexChanged, which fills the next
        ' box. An empty list selects nothing, so the cascade stops at this box.
        If tsc.Items.Count > 0 Then tsc.SelectedIndex = 0
    End Sub

    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged
        Try
            If SelSegment() = ExchSegment.None Then Exit Sub
            ' A segment the spread master has no table for has no underlyings.
            FillBox(tscUnderlying, If(g_objSpreadMaster(SelSegment()) Is Nothing, Nothing, g_objSpreadMaster.GetUnderlyings(SelSegment())))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged
        Try
            If tscUnderlying.Text.Trim = "" Then Exit Sub
            ' The near expiries of the typed or chosen underlying in the selected segment.
            FillBox(tscNrMonExpiry, g_objSpreadMaster.GetNrMonExpiries(SelSegment(), tscUnderlying.Text.Trim))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscNrMonExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNrMonExpiry.SelectedIndexChanged
        Dim aFar() As String
        Try
            If tscNrMonExpiry.Text.Trim = "" Then Exit Sub
            ' The far months that pair with this near month; all of the underlying's otherwise.
            aFar = g_objSpreadMaster.GetFrMonExpiries(SelSegment(), tscUnderlying.Text.Trim, tscNrMonExpiry.Text.Trim)
            ' With no far months paired to this near month, every far month of the underlying is
            ' offered.
            If aFar.Length = 0 Then aFar = g_objSpreadMaster.GetFrMonExpiries(SelSegment(), tscUnderlying.Text.Trim)
            FillBox(tscFrMonExpiry, aFar)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' A far month picked from its list with the mouse adds the spread, as Enter does.
    Private Sub tscFrMonExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscFrMonExpiry.SelectedIndexChanged
        Try
            ' FillBox's own selection happens with the list closed, so refilling the boxes never
            ' adds a spread by itself. Arrow keys on a closed list add nothing either.
            If tscFrMonExpiry.DroppedDown Then AddSelSpread()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tsc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscSegment.KeyDown, tscUnderlying.KeyDown, tscNrMonExpiry.KeyDown, tscFrMonExpiry.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' Enter in any of the four boxes adds the spread the boxes currently describe.
                ' SuppressKeyPress keeps the Enter from going on as a KeyPress.
                AddSelSpread() : e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Escape Then
                ' Escape leaves the toolbar and returns focus to the grid.
                cfgMarketWatch.Focus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Adds the spread of the chosen underlying between the near and far expiries; a pair the
    ' spread master lacks adds nothing.
    Private Sub AddSelSpread()
        ' All four choices must be non-blank, and the segment must have a table in the spread
        ' master.
        Dim eSeg As ExchSegment = SelSegment()
        Dim sNear As String = tscNrMonExpiry.Text.Trim, sFar As String = tscFrMonExpiry.Text.Trim
        If eSeg = ExchSegment.None OrElse tscUnderlying.Text.Trim = "" OrElse sNear = "" OrElse sFar = "" Then Exit Sub
        If g_objSpreadMaster(eSeg) Is Nothing Then Exit Sub
        ' A quote in the underlying name is doubled for the Select filter, so O'X becomes 'O''X'.
        For Each dr As DataRow In g_objSpreadMaster(eSeg).Select("name='" & tscUnderlying.Text.Trim.Replace("'", "''") & "'")
            ' The stored expiries are seconds since 1980. Each is formatted as upper-case ddMMMyy
            ' and compared with the box text, ignoring case.
            If SecondsFrom1980ToDt(Conv2Int(dr("NrMonExpiry"))).ToString("ddMMMyy").ToUpper = sNear.ToUpper AndAlso _
               SecondsFrom1980ToDt(Conv2Int(dr("FrMonExpiry"))).ToString("ddMMMyy").ToUpper = sFar.ToUpper Then
                ' Only the first row matching both expiries is added, and the search stops there.
                AddScrip2MW(eSeg, Conv2UInt(dr("NrMonToken")), Conv2UInt(dr("FrMonToken")))
                Exit Sub
            End If
        Next
    End Sub
#End Region

End Class
