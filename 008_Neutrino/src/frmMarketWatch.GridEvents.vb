' Handles mouse and keyboard input on the market watch grid: clicks open a chart window for the
' hit row, keys drive navigation, adding related scrips, separator insertion and hotkey windows,
' and a press-and-release moves rows. KeyDown, MouseDown and MouseUp share form-level state
' (modifier flags, m_iPrevRow, m_iPrevCol and the m_bBeginRowMove, m_bBeginColMove and
' m_bRowCut4Move flags), so a move begun in one event finishes in a later one. MouseMove builds a
' position and margin tooltip from g_objNetPosn, and UndoPrevSort restores rows from the saved
' order in m_aScripOrder.
Option Strict On
Option Explicit On

Imports ClassLibrary.mdlCommon
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports Microsoft.Office.Interop.Excel
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Columns
Imports TechStudies.mdlStruct

Partial Public Class frmMarketWatch
    Inherits System.Windows.Forms.Form

    'Common variables for MarketWatch

    Private Sub cfgMarketWatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.Click
        Dim objHit As HitTestInfo
        Try
            With cfgMarketWatch
                ' Click carries no coordinates, so the current screen mouse position is converted
                ' to client coordinates for the hit test.
                objHit = .HitTest(.PointToClient(MousePosition))
                ' Rows and columns below the Fixed counts are headers; with one fixed row, a click
                ' on row 0 opens nothing.
                If objHit.Row >= .Rows.Fixed AndAlso objHit.Column >= .Cols.Fixed Then OpenMD_Chart(OpenWindowOption.Click, objHit.Row)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub cfgMarketWatch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.DoubleClick
        Dim objHit As HitTestInfo
        Try
            ' DoubleClick reads client coordinates straight from the args; if they are not
            ' MouseEventArgs the cast throws and the catch only logs it.
            Dim mouseArgs As MouseEventArgs = CType(e, MouseEventArgs)
            With cfgMarketWatch
                objHit = .HitTest(mouseArgs.X, mouseArgs.Y)
                If objHit.Row >= .Rows.Fixed AndAlso objHit.Column >= .Cols.Fixed Then OpenMD_Chart(OpenWindowOption.DoubleClick, objHit.Row)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub cfgMarketWatch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgMarketWatch.KeyDown
        'This function used for navigation purposes
        Dim objRow As Row, strInstType As String, ulToken As UInteger
        Dim ulCash As UInteger, aulToken() As UInteger
        Dim bShow As Boolean
        Try
            m_LastKey = e.KeyCode
            m_bAltPressed = e.Alt
            ' The later checks in this handler read the modifiers from these fields, not from e.
            m_bShiftPressed = e.Shift : m_bCtrlPressed = e.Control
            ' The context menu's shortcut keys (Mono registers none of them for a menu that is not open).
            For Each oItem As ToolStripMenuItem In mnuMarketWatch.Items.OfType(Of ToolStripMenuItem)()
                ' A matching menu shortcut is run and the handler returns, so the same key is not
                ' also processed by the grid logic below.
                If oItem.ShortcutKeys = e.KeyData AndAlso oItem.Enabled Then oItem.PerformClick() : Exit Sub
            Next

            With cfgMarketWatch
                If m_bCtrlPressed Then
                    If e.KeyCode = Keys.C Then
                        .ShowCursor = False
                    ElseIf e.KeyCode = Keys.X Then
                        ' Ctrl+X remembers the current row and arms m_bRowCut4Move; a later Ctrl+V
                        ' moves that row to the then-current row, e.g. cut row 5, select row 2,
                        ' paste, and row 5 becomes row 2.
                        m_iPrevRow = .Row
                        If m_iPrevRow > 0 Then .Rows(m_iPrevRow).Selected = True : m_bRowCut4Move = True : Exit Sub
                    ElseIf e.KeyCode = Keys.V AndAlso m_bRowCut4Move Then
                        m_bRowCut4Move = False : m_bBeginRowMove = False
                        .Rows(m_iPrevRow).Move(.Row)
                    ElseIf e.KeyCode = Keys.D1 OrElse e.KeyCode = Keys.NumPad1 Then
                        objRow = .Rows(.Row)
                        strInstType = Conv2Str(objRow(cINSTTYPE))
                        ' Ctrl+1 adds the current-expiry token for the row's symbol when the type
                        ' is empty, "CE" or "PE", and the cash token for the row's token when it
                        ' is "FUT"; other types add nothing.
                        If strInstType = String.Empty OrElse strInstType = "CE" OrElse strInstType = "PE" Then
                            ulToken = g_objScripMaster.GetCurrExpToken(Conv2Str(objRow(cSYMBOL)))
                            AddScrip2MW(ulToken)
                        ElseIf strInstType = "FUT" Then
                            ulCash = g_objScripMaster.GetCashToken(Conv2UInt(objRow(cTOKEN)))
                            AddScrip2MW(ulCash)
                        End If
                    ElseIf e.KeyCode = Keys.D2 OrElse e.KeyCode = Keys.NumPad2 Then
                        objRow = .Rows(.Row)
                        aulToken = g_objScripMaster.GetFutureChain(Conv2UInt(objRow(cTOKEN)))
                        AddScrips2MW(aulToken, False, False)
                    ElseIf e.KeyCode = Keys.D3 OrElse e.KeyCode = Keys.NumPad3 Then
                        objRow = .Rows(.Row)
                        strInstType = Conv2Str(objRow(cINSTTYPE))
                        ' Ctrl+3 and Ctrl+4 only act on empty or "FUT" rows, passing the row's
                        ' last rate and "CE" or "PE" to GetOptionChain.
                        If strInstType = String.Empty OrElse strInstType = "FUT" Then
                            aulToken = g_objScripMaster.GetOptionChain(Conv2UInt(objRow(cTOKEN)), Conv2Sng(objRow(cLASTRATE)), "CE")
                            AddScrips2MW(aulToken, False, False)
                        End If
                    ElseIf e.KeyCode = Keys.D4 OrElse e.KeyCode = Keys.NumPad4 Then
                        objRow = .Rows(.Row)
                        strInstType = Conv2Str(objRow(cINSTTYPE))
                        If strInstType = String.Empty OrElse strInstType = "FUT" Then
                            aulToken = g_objScripMaster.GetOptionChain(Conv2UInt(objRow(cTOKEN)), Conv2Sng(objRow(cLASTRATE)), "PE")
                            AddScrips2MW(aulToken, False, False)
                        End If
                    End If
                End If

                ' Any letter jumps to the symbol column so typing lands there, except the
                ' Ctrl+Alt+D sort chord during a column move, which must reach its own branch
                ' below.
                If (e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z) AndAlso Not (e.Control And e.Alt And e.KeyCode = Keys.D And m_bBeginColMove) Then
                    Dim iSymbolCol As Integer = .Cols(cSYMBOL).Index
                    ' force column selection
                    If .Col <> iSymbolCol Then .Col = iSymbolCol
                ElseIf e.KeyCode = Keys.Escape Then
                ElseIf e.Control And e.KeyCode = Keys.Space Then
                    ' Ctrl+Space starts a column move and Shift+Space a row move; Ctrl+arrows then
                    ' shift the marked column or row.
                    m_iPrevCol = .Col
                    If m_iPrevCol > 0 Then .Cols(m_iPrevCol).Selected = True : m_bBeginColMove = True
                ElseIf e.Shift And e.KeyCode = Keys.Space Then
                    m_iPrevRow = .Row
                    If m_iPrevRow > 0 Then .Rows(m_iPrevRow).Selected = True : m_bBeginRowMove = True
                ElseIf e.Control And e.KeyCode = Keys.Left And m_bBeginColMove Then 'move column to left
                    ' The remembered index follows the moved column, e.g. column 4 goes to 3 and
                    ' m_iPrevCol becomes 3; Handled stops the grid's own arrow navigation.
                    .Cols(.Col).Move(.Col - 1) : m_iPrevCol -= 1
                    e.Handled = True
                ElseIf e.Control And e.KeyCode = Keys.Right And m_bBeginColMove Then 'move column to right
                    .Cols(.Col).Move(.Col + 1) : m_iPrevCol += 1
                    e.Handled = True
                ElseIf e.Control And e.KeyCode = Keys.Up And m_bBeginRowMove Then 'move row up
                    ' The upward move is blocked at the first data row so a row never enters the
                    ' fixed header rows.
                    If .Row > .Rows.Fixed Then .Rows(.Row).Move(.Row - 1) : m_iPrevRow -= 1
                    e.Handled = True
                ElseIf e.Control And e.KeyCode = Keys.Down And m_bBeginRowMove Then 'move row down
                    .Rows(.Row).Move(.Row + 1) : m_iPrevRow += 1
                    e.Handled = True
                ElseIf e.Control And e.Alt And e.KeyCode = Keys.D And m_bBeginColMove Then
                    .Sort(SortFlags.UseColSort, m_iPrevCol)
                ElseIf m_bShiftPressed AndAlso m_bCtrlPressed AndAlso e.KeyCode = Keys.Insert Then
                    ' Ctrl+Shift+Insert must be tested before Shift+Insert; it inserts a 3-pixel
                    ' captioned column sharing one "BlankLine" style, created on first use and
                    ' reused afterwards.
                    Dim colSeparator As Column = .Cols.Insert(.Col)
                    colSeparator.Width = 3
                    colSeparator.Caption = cSeparator
                    Dim colStyle As CellStyle = .Styles.Item("BlankLine")
                    If colStyle Is Nothing Then colStyle = .Styles.Add("BlankLine")
                    colStyle.BackColor = Color.Silver
                    colSeparator.Style = colStyle

                ElseIf m_bShiftPressed AndAlso e.KeyCode = Keys.Insert Then
                    InsertSeparator(.Row, False)
                ElseIf m_bCtrlPressed = False AndAlso e.KeyCode = Keys.Enter Then
                    ' Both statements after Then are conditional, so the keypress is suppressed
                    ' only when the future chain item is actually run.
                    If m_FutureChain = False Then mnuScrip_FutureChain.PerformClick() : e.SuppressKeyPress = True

                ElseIf m_bCtrlPressed AndAlso e.KeyCode = Keys.Enter Then
                    InsertSeparator(.Row, True)
                ElseIf e.KeyCode = gblPref.ChartHotKey Then
                    OpenChart(.Row, eChartPeriod.Daily)
                ElseIf e.KeyCode = gblPref.MktDepthHotKey Then   'Market depth window
                    OpenMarketDepth(.Row)
                ElseIf e.Shift AndAlso e.KeyCode = Keys.F8 Then  'Contract specification
                    OpenContractSpec(.Row)
                ElseIf e.KeyCode = Keys.Home Then 'scroll to top
                    ' With 20 rows and one fixed row, Home selects row 1 and End selects row 19.
                    .Row = .Rows.Fixed : e.Handled = True
                ElseIf e.KeyCode = Keys.End Then 'scroll to bottom
                    .Row = .Rows.Count - 1 : e.Handled = True
                ElseIf e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                    m_bBeginRowMove = False : m_bBeginColMove = False

                    If m_iPrevCol > 0 Then .Cols(m_iPrevCol).Selected = False
                    If m_iPrevRow > 0 Then .Rows(m_iPrevRow).Selected = False
                End If

            End With

            If e.Shift And e.KeyCode = Keys.N Then
                ' The toolbar panel and its companion controls all take the same value, the
                ' inverse of the panel's current visibility.
                bShow = Not pnlToolbar.Visible
                pnlToolbar.Visible = bShow
                tlsAddScrip.Visible = bShow
                picLogo.Visible = bShow
                picSpace.Visible = bShow
                picRAF.Visible = bShow
                e.Handled = True

            ElseIf e.Control And e.KeyCode = Keys.S Then
                tscSegment.Focus()
            End If

            ' A pending cut survives plain navigation keys and lone Ctrl or Shift presses, so the
            ' user can reach the target row and press Ctrl+V; any other key cancels it.
            If Not ((e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.PageUp OrElse e.KeyCode = Keys.PageDown OrElse _
                        e.KeyCode = Keys.Home OrElse e.KeyCode = Keys.End) AndAlso m_bCtrlPressed = False AndAlso m_bShiftPressed = False) Then
                If e.KeyCode <> Keys.ControlKey AndAlso e.KeyCode <> Keys.ShiftKey Then m_bRowCut4Move = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketWatch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.GotFocus
        ' Marks this form as the active market watch window in global state.
        gblVar.ActvMWWnd = Me
    End Sub
    Private Sub cfgMarketWatch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgMarketWatch.MouseDown
        Dim objHitLeft As HitTestInfo, objHitRight As HitTestInfo
        Try
            ' Clears the highlight left by an earlier move before a new press is evaluated.
            If m_iPrevRow <> -1 Then cfgMarketWatch.Rows(m_iPrevRow).Selected = False

            ' Pressing a data cell starts a drag that MouseUp completes; pressing a fixed column
            ' sets m_bRowSelector so MouseUp moves nothing. Neither happens during a keyboard move
            ' or pending cut.
            If Not m_bBeginRowMove AndAlso Not m_bRowCut4Move Then
                With cfgMarketWatch
                    objHitLeft = .HitTest(e.X, e.Y)
                    If objHitLeft.Row >= .Rows.Fixed Then
                        If objHitLeft.Column >= .Cols.Fixed Then
                            m_bBeginRowMove = True : m_iPrevRow = objHitLeft.Row
                            .Select(m_iPrevRow, objHitLeft.Column)
                            m_bRowSelector = False
                        Else
                            m_bRowSelector = True
                        End If
                    End If
                End With
            End If

            ' A right click makes the hit cell current, so context menu items act on the clicked
            ' row.
            If e.Button = MouseButtons.Right Then
                objHitRight = cfgMarketWatch.HitTest(e.X, e.Y)
                cfgMarketWatch.Row = objHitRight.Row
                cfgMarketWatch.Col = objHitRight.Column
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cfgMarketWatch_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgMarketWatch.MouseMove
        Dim objRow As Row, ulToken As UInteger, objIPL As MWToolTip, strToolTipMsg As String
        Try
            If cfgMarketWatch.MouseRow >= cfgMarketWatch.Rows.Fixed Then
                objRow = cfgMarketWatch.Rows(cfgMarketWatch.MouseRow)
                ulToken = Conv2UInt(objRow(cTOKEN))
                ' A row with no token exits here, skipping the clear below, so the previous
                ' tooltip stays shown.
                If ulToken = 0 Then Exit Sub
                objIPL = g_objNetPosn.GetPosnAndPL(ulToken)
                ' A returned Token of 0 means no position for this scrip, so control falls through
                ' and the tooltip is cleared.
                If objIPL.Token <> 0 Then
                    strToolTipMsg = objIPL.ToString
                    If strToolTipMsg <> String.Empty Then strToolTipMsg = String.Concat(strToolTipMsg, vbNewLine)
                    ' The margin gets thousands separators and two decimals, e.g. 1234567.5 shows
                    ' as "1,234,567.50".
                    strToolTipMsg = String.Concat(strToolTipMsg, "Margin available : Rs.", gblVar.MgnAvlbl.ToString("#,##0.00"))

                    ' Tag caches the last text, so SetToolTip runs only when the text changes, not
                    ' on every mouse move.
                    If Conv2Str(ToolTip1.Tag) <> strToolTipMsg Then
                        ToolTip1.Tag = strToolTipMsg
                        ToolTip1.SetToolTip(cfgMarketWatch, strToolTipMsg)
                    End If
                    Exit Sub
                End If
            End If
            ToolTip1.SetToolTip(cfgMarketWatch, String.Empty) : ToolTip1.Tag = String.Empty
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub cfgMarketWatch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgMarketWatch.MouseUp
        Dim objHit As HitTestInfo
        Try
            ' Finishes a mouse drag, e.g. pressed on row 3 and released on row 7 moves row 3 to 7;
            ' releasing outside data rows leaves it in place, and m_iPrevRow is reset either way.
            If m_bBeginRowMove AndAlso Not m_bRowCut4Move Then
                m_bBeginRowMove = False
                If m_bRowSelector = False AndAlso m_iPrevRow <> -1 Then
                    With cfgMarketWatch
                        objHit = .HitTest(e.X, e.Y)
                        If objHit.Row <> -1 AndAlso objHit.Row >= .Rows.Fixed Then .Rows(m_iPrevRow).Move(objHit.Row)
                        m_iPrevRow = -1

                    End With
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub cfgMarketWatch_MouseHoverCell(ByVal Sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.MouseHoverCell
        Dim objHit As HitTestInfo
        Try
            With cfgMarketWatch
                objHit = .HitTest(.PointToClient(MousePosition))
                ' Cell labels are shown only over data rows, never over headers.
                .ShowCellLabels = (objHit.Row >= .Rows.Fixed)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cfgMarketWatch_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMarketWatch.RowColChange
        Try
            ' Each row or column change hands focus back to the form.
            Me.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Each saved entry is found by its current row and moved to index iCnt plus the fixed-row
    ''' count, top down; with one fixed row, the first entry returns to row 1.
    ''' </summary>
    Private Sub UndoPrevSort()
        Dim iOffset As Integer, iCnt As Integer, iPosn As Integer

        Try
            iOffset = cfgMarketWatch.Rows.Fixed
            For iCnt = 0 To UBound(m_aScripOrder)
                iPosn = RowPosnInMW(m_aScripOrder(iCnt))
                cfgMarketWatch.Rows(iPosn).Move(iCnt + iOffset)
            Next
            ' Emptying the array makes a repeat call do nothing, since UBound of the empty array
            ' is -1 and the loop runs zero times.
            ReDim m_aScripOrder(-1)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

End Class
