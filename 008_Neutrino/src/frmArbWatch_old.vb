' Hosts a market-watch grid whose rows hold instrument tokens and separator rows, plus a toolbar
' where the user picks a segment, scrip, underlying, instrument type, expiry and strike, then
' presses Enter to add that token. Tokens enter the grid through AddScrip2AW or AddScrips2AW,
' which move to the UI thread through Invoke, skip tokens already present, turn IDs at or above
' the separator thresholds back into separator rows and then request broadcast data. A separator
' row is recognised by its Chr(160) caption and the Separator value in its UserData, so AllTokens
' and the pre-sort snapshot record separator IDs alongside real tokens. The stock-list name and a
' dirty flag drive the window caption and the save prompts. Named lists are saved through g_objSL,
' while the grid's rows, grid settings and form settings are written on close to a per-user
' ArbTokens.dat. They are restored after grid settings finish loading.
Imports C1.Win.C1FlexGrid
Imports ClassLibrary
Imports GalneVex

Public Class frmArbWatch_old

#Region "Structures"

    ''' <summary>
    ''' Visual style of a separator row. Neutrino rows are 3 pixels high and use the silver
    ''' BlankLine style, while ODIN rows keep normal height and no style. Neutrino is the zero
    ''' value, so a default Separator counts as Neutrino.
    ''' </summary>
    Private Enum eSepStyle
        Neutrino
        ODIN
    End Enum

    ''' <summary>
    ''' Stored in a separator row's UserData. SepID is what the row contributes to saved token
    ''' lists, which lets AddScrips2AW rebuild the separator when the list is loaded again.
    ''' </summary>
    Private Structure Separator
        Public SepID As UInt32
        Public SepStyle As eSepStyle
    End Structure

#End Region

#Region "Declarations"

    ''' <summary>
    ''' Next ID for a Neutrino separator. InsertSeparator takes the current value and advances it by
    ''' one, so two inserts from a fresh form get 999999000 and 999999001.
    ''' </summary>
    Private m_RowSepID As UInt32 = 999999000UI
    ''' <summary>
    ''' Next ID for an ODIN-style separator. AddScrips2AW reads any token at or above this start
    ''' value back as an ODIN separator.
    ''' </summary>
    Private m_RowSepID_ODIN As UInt32 = 999999500UI
    ''' <summary>
    ''' Per-user list file, handed to the stock-list manager when this form is the one that first
    ''' creates g_objSL.
    ''' </summary>
    Private m_sStkListFile As String = Application.StartupPath & "\" & gblVar.UserID & "\StockList.dat"
    ''' <summary>
    ''' Persists form placement and size. The constructor seeds it and SaveArbDefaults writes it.
    ''' </summary>
    Private m_objFS As New FormSettings.clsFormSettings
    ''' <summary>
    ''' Owns the grid layout, column lookup by name (GetColIndex), the up, down and equal cell
    ''' styles and a Dirty flag. Its AfterFormLoad event starts this form's grid setup.
    ''' </summary>
    Private m_objGridSettings As New GridSettings.clsGridSettings
    ''' <summary>
    ''' Modifier state of the last key press, recorded by both KeyDown handlers and cleared by
    ''' OpenMD_Chart after a click has been handled.
    ''' </summary>
    Private m_bAltPressed As Boolean, m_bCtrlPressed As Boolean, m_bShiftPressed As Boolean
    Private m_LastKey As Keys
    ''' <summary>
    ''' Row and column picked for a keyboard or mouse move. The value -1 means none; it is set after
    ''' load and after a mouse drag ends.
    ''' </summary>
    Private m_iPrevCol As Integer, m_iPrevRow As Integer
    ''' <summary>
    ''' Move modes. Ctrl+Space starts a column move and Shift+Space a row move. m_bRowSelector
    ''' records that a mouse press landed on the fixed row-header column, which is what lets MouseUp
    ''' drag the row.
    ''' </summary>
    Private m_bBeginColMove As Boolean, m_bBeginRowMove As Boolean, m_bRowSelector As Boolean
    ''' <summary>
    ''' m_bDirty marks unsaved list changes and adds an asterisk to the caption. m_bDefSaved keeps
    ''' SaveArbDefaults from running a second time while closing.
    ''' </summary>
    Private m_bDirty As Boolean, m_bDefSaved As Boolean
    ''' <summary>
    ''' Row identities captured by BeforeSort so UndoPrevSort can restore the order.
    ''' m_sStockListName holds the named list currently shown and is empty when there is none.
    ''' </summary>
    Private m_aScripOrder() As UInt32, m_sStockListName As String = String.Empty
    ''' <summary>
    ''' Child lookup forms, created on demand and reused until disposed. WithEvents lets the cash
    ''' lookup's AddScrips event feed tokens into the grid.
    ''' </summary>
    Private WithEvents m_objFrmCashLkUp As frmCashLookup
    Private WithEvents m_objFrmFNOSel As frmFNOSelect
    Private m_htMW As New Hashtable

#End Region

    ''' <summary>
    ''' Setting this does not refresh the caption; the new name shows up on the next UpdateCaption
    ''' call.
    ''' </summary>
    Public Property StockListName() As String
        Get
            Return m_sStockListName
        End Get
        Set(ByVal value As String)
            m_sStockListName = value
        End Set
    End Property

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        With m_objFS
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            ' An empty rect size keeps the designer size. Otherwise ClientSize is the requested
            ' outer size minus the form's border: a 800x600 rect on a form whose Size exceeds
            ' ClientSize by 16x39 gives a 784x561 client area.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        End With

        ' A black broker colour scheme switches the form to a grey background with light steel
        ' blue text.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If


        With m_objGridSettings
            .ParentForm = Me
            .UserId = gblVar.UserID
            .Grid = Me.cfgArbWatch
            ' The grid's Tag is its settings key, so it must be set in the designer; ToString on a
            ' missing Tag throws here.
            .GridName = Me.cfgArbWatch.Tag.ToString
            .ContextMenuStrip = Me.mnuMarketWatch
        End With

        ' Grid setup and the token restore wait for this event, so they run after the saved grid
        ' layout has been applied rather than in the constructor.
        AddHandler m_objGridSettings.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

    ''' <summary>
    ''' Looks the token up in m_htMW and returns Nothing when it is absent. The key is the boxed
    ''' Integer passed in, so a lookup only matches entries stored under Integer keys.
    ''' </summary>
    Default Public ReadOnly Property MWInfo(ByVal iToken As Integer) As CashNSE_Trans.CashNSE_BCast
        Get
            MWInfo = Nothing
            If m_htMW.Contains(iToken) Then
                Return m_htMW.Item(iToken)
            End If
        End Get
    End Property

#Region "Properties"

    ''' <summary>
    ''' Reads the FOToken cell of every non-fixed row in display order, separator rows included.
    ''' With 1 fixed row and 5 rows in all the array has 4 entries; an empty grid gives a
    ''' zero-length array, because ReDim to -1 is allowed.
    ''' </summary>
    Public ReadOnly Property Tokens() As UInt32()
        Get
            Dim i As Integer, aResult() As UInt32
            With cfgArbWatch.Rows
                ReDim aResult(.Count - .Fixed - 1)
                For i = .Fixed To .Count - 1
                    aResult(i - .Fixed) = CUInt(cfgArbWatch.Item(i, cFOTOKEN))
                Next
            End With
            Return aResult
        End Get
    End Property

    ''' <summary>
    ''' Same walk as Tokens, except that separator rows contribute their SepID, so a saved list
    ''' keeps its separators in place. A separator row without UserData yields the default Separator
    ''' and therefore 0, which AddScrips2AW drops on reload.
    ''' </summary>
    Public ReadOnly Property AllTokens() As UInt32()
        Get
            Dim i As Integer, aResult() As UInt32, oSep As Separator, tmpObj As Object, oRC As RowCol
            With cfgArbWatch.Rows
                ReDim aResult(.Count - .Fixed - 1)
                For i = .Fixed To .Count - 1
                    If cfgArbWatch.Rows(i).Caption = Chr(160) Then
                        oRC = cfgArbWatch.Rows(i)
                        tmpObj = oRC.UserData
                        If tmpObj Is Nothing Then oSep = Nothing _
                        Else oSep = DirectCast(tmpObj, Separator)
                        aResult(i - .Fixed) = oSep.SepID
                    Else
                        aResult(i - .Fixed) = CUInt(cfgArbWatch.Item(i, cFOTOKEN))
                    End If
                Next
            End With
            Return aResult
        End Get
    End Property

    ''' <summary>
    ''' Each Hot* getter reads the top row of the current selection. When that row is a fixed row
    ''' the getter ends without a Return and yields the type's default of 0.
    ''' </summary>
    Public ReadOnly Property HotTokenFO() As UInt32
        Get
            With cfgArbWatch
                If .Selection.r1 >= .Rows.Fixed Then Return CUInt(.Item(.Selection.r1, cFOTOKEN))
            End With
        End Get
    End Property

    Public ReadOnly Property HotBidRateFO() As Single
        Get
            With cfgArbWatch
                If .Selection.r1 >= .Rows.Fixed Then Return Conv2Sng(.Item(.Selection.r1, cBIDRATEFO))
            End With
        End Get
    End Property

    Public ReadOnly Property HotBidQtyFO() As Integer
        Get
            With cfgArbWatch
                If .Selection.r1 >= .Rows.Fixed Then Return Conv2Int(.Item(.Selection.r1, cBIDQTYFO))
            End With
        End Get
    End Property

    Public ReadOnly Property HotOffQtyFO() As Integer
        Get
            With cfgArbWatch
                If .Selection.r1 >= .Rows.Fixed Then Return Conv2Int(.Item(.Selection.r1, cOFFQTYFO))
            End With
        End Get
    End Property

    Public ReadOnly Property HotOffRateFO() As Single
        Get
            With cfgArbWatch
                If .Selection.r1 >= .Rows.Fixed Then Return Conv2Sng(.Item(.Selection.r1, cOFFRATEFO))
            End With
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Column keys looked up by name in the grid; each must match a column name defined for
    ''' cfgArbWatch.
    ''' </summary>
    Private Const cTIME As String = "Time"
    Private Const cBIDQTYFO As String = "BidQtyFO"
    Private Const cBIDRATEFO As String = "BidRateFO"
    Private Const cOFFRATEFO As String = "OffRateFO"
    Private Const cOFFQTYFO As String = "OffQtyFO"
    Private Const cFOTOKEN As String = "FOToken"
    Private Const cSYMBOL As String = "Symbol"
    Private Const cCMTOKEN As String = "CMToken"
    Private Const cBIDQTYCM As String = "BidQtyCM"
    Private Const cBIDRATECM As String = "BidRateCM"
    Private Const cOFFRATECM As String = "OffRateCM"
    Private Const cOFFQTYVM As String = "OffQtyVM"
    ''' <summary>
    ''' Caption given to separator columns. FormClosing removes columns with this caption and width
    ''' 3 before the grid layout is saved.
    ''' </summary>
    Private Const cSeparator As String = "Separator"
    ''' <summary>
    ''' Positions of the stock-list name, dirty flag and token array inside the per-form ArrayList
    ''' that SaveArbDefaults writes and RestoreSavedTokens reads.
    ''' </summary>
    Private Const cSTKLSTNM As Integer = 0, cDIRTY As Integer = 1, cTOKENS As Integer = 2

    ''' <summary>
    ''' Any row the grid adds or deletes marks the list dirty and refreshes the scrip count in the
    ''' caption.
    ''' </summary>
    Private Sub cfgArbWatch_AfterAddDelRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgArbWatch.AfterAddRow, cfgArbWatch.AfterDeleteRow
        Try
            m_bDirty = True
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After any row resize, every Neutrino separator is forced back to 3 pixels, so only ODIN
    ''' separators and ordinary rows keep a height the user has dragged. A separator row without
    ''' UserData takes the default Separator, whose style is Neutrino.
    ''' </summary>
    Private Sub cfgArbWatch_AfterResizeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgArbWatch.AfterResizeRow
        Try
            Dim oRC As C1.Win.C1FlexGrid.Row, sp As Separator
            Dim tmpObj As Object
            For Each oRC In Me.cfgArbWatch.Rows()
                If oRC.Caption = Chr(160) Then
                    tmpObj = oRC.UserData
                    If tmpObj Is Nothing Then sp = Nothing _
                    Else sp = DirectCast(tmpObj, Separator)
                    If sp.SepStyle = eSepStyle.Neutrino Then oRC.Height = 3
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Records row identities before the grid sorts: separators by SepID, other rows by FOToken.
    ''' Each sort overwrites the earlier snapshot, so Undo Sort returns to the order before the
    ''' latest sort only.
    ''' </summary>
    Private Sub cfgArbWatch_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles cfgArbWatch.BeforeSort
        Dim i As Integer, j As Integer
        Try
            ReDim m_aScripOrder(cfgArbWatch.Rows.Count - cfgArbWatch.Rows.Fixed - 1)
            '-Save the original Scrip Order before Mkt. Watch gets sorted
            For j = cfgArbWatch.Rows.Fixed To cfgArbWatch.Rows.Count - 1
                i = j - cfgArbWatch.Rows.Fixed
                ' A separator row without UserData falls through to the FOToken branch.
                If cfgArbWatch.Rows(j).Caption = Chr(160) AndAlso cfgArbWatch.Rows(j).UserData IsNot Nothing Then
                    m_aScripOrder(i) = DirectCast(cfgArbWatch.Rows(j).UserData, Separator).SepID
                Else
                    m_aScripOrder(i) = CType(cfgArbWatch.Rows(j).Item(cFOTOKEN), UInteger)
                End If
            Next j
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgArbWatch_BeforeDragColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.DragRowColEventArgs) Handles cfgArbWatch.BeforeDragColumn
        Try
            cfgArbWatch.Cursor = Cursors.Arrow
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgArbWatch_BeforeResizeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgArbWatch.BeforeResizeRow
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click carries no coordinates, so the hit test uses the current mouse position. Only a click
    ''' on a data cell counts, and the window opened is for the grid's current row.
    ''' </summary>
    Private Sub cfgArbWatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgArbWatch.Click
        Try
            With cfgArbWatch.HitTest(cfgArbWatch.PointToClient(MousePosition))
                If .Row >= cfgArbWatch.Rows.Fixed AndAlso .Column >= cfgArbWatch.Cols.Fixed Then OpenMD_Chart(OpenWindowOption.Click, cfgArbWatch.Row)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For a double-click the event args are cast to MouseEventArgs to get the point. Chart and
    ''' depth then open according to the DoubleClick preferences.
    ''' </summary>
    Private Sub cfgArbWatch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgArbWatch.DoubleClick
        Try
            Dim mea As MouseEventArgs = CType(e, MouseEventArgs)
            With cfgArbWatch.HitTest(mea.X, mea.Y)
                If .Row >= cfgArbWatch.Rows.Fixed AndAlso .Column >= cfgArbWatch.Cols.Fixed Then OpenMD_Chart(OpenWindowOption.DoubleClick, cfgArbWatch.Row)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard map. Letters jump to the Symbol column for type-ahead search. Ctrl+Space or
    ''' Shift+Space start a column or row move, then Ctrl with an arrow shifts it one place.
    ''' Shift+Ctrl+Insert adds a separator column, Shift+Insert a Neutrino separator row and
    ''' Ctrl+Enter an ODIN one. A key with no modifier ends move mode.
    ''' </summary>
    Private Sub cfgArbWatch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgArbWatch.KeyDown
        Dim c As Integer
        Dim col As Column
        Dim cs As CellStyle, bFirst As Boolean
        Try
            m_LastKey = e.KeyCode : m_bAltPressed = e.Alt : m_bShiftPressed = e.Shift : m_bCtrlPressed = e.Control

            With Me.cfgArbWatch
                ' Letter keys take this branch, so the modifier combinations in the Else part are
                ' tested only for non-letter keys.
                If e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z Then
                    '-Jump to the Symbol Cell.
                    c = m_objGridSettings.GetColIndex(cSYMBOL)
                    If .Col <> c Then cfgArbWatch.Col = c
                Else
                    If e.KeyCode = Keys.Escape Then
                    ElseIf e.Control And e.KeyCode = Keys.Space Then
                        m_iPrevCol = .Col
                        ' Index 0, or -1 when no cell is current, does not start a move.
                        If m_iPrevCol > 0 Then
                            .Cols(m_iPrevCol).Selected = True
                            m_bBeginColMove = True
                        End If
                    ElseIf e.Shift And e.KeyCode = Keys.Space Then
                        m_iPrevRow = .Row
                        If m_iPrevRow > 0 Then
                            .Rows(m_iPrevRow).Selected = True
                            m_bBeginRowMove = True
                        End If

                    ElseIf e.Control And e.KeyCode = Keys.Left And m_bBeginColMove Then
                        ' m_iPrevCol is kept in step with the moved column so that the later
                        ' deselect on a plain key targets the same column.
                        .Cols(.Col).Move(.Col - 1)
                        m_iPrevCol -= 1
                        e.Handled = True
                    ElseIf e.Control And e.KeyCode = Keys.Right And m_bBeginColMove Then
                        .Cols(.Col).Move(.Col + 1)
                        m_iPrevCol += 1
                        e.Handled = True
                    ElseIf e.Control And e.KeyCode = Keys.Up And m_bBeginRowMove Then
                        .Rows(.Row).Move(.Row - 1)
                        m_iPrevRow -= 1
                        e.Handled = True
                    ElseIf e.Control And e.KeyCode = Keys.Down And m_bBeginRowMove Then
                        .Rows(.Row).Move(.Row + 1)
                        m_iPrevRow += 1
                        e.Handled = True
                    ElseIf e.Control And e.Alt And e.KeyCode = Keys.D And m_bBeginColMove Then
                        .Sort(C1.Win.C1FlexGrid.SortFlags.UseColSort, m_iPrevCol)

                    ElseIf m_bShiftPressed AndAlso m_bCtrlPressed AndAlso e.KeyCode = Keys.Insert Then '-Insert Separator
                        ' The separator column is inserted at the current column, 3 pixels wide,
                        ' and shares the silver BlankLine style with separator rows. FormClosing
                        ' finds it again by that caption and width.
                        col = Me.cfgArbWatch.Cols.Insert(Me.cfgArbWatch.Col)
                        col.Width = 3
                        col.Caption = cSeparator
                        cs = cfgArbWatch.Styles.Item("BlankLine")
                        If cs Is Nothing Then cs = cfgArbWatch.Styles.Add("BlankLine")
                        cs.BackColor = Color.Silver
                        col.Style = cs
                    ElseIf m_bShiftPressed AndAlso e.KeyCode = Keys.Insert Then
                        Me.InsertSeparator(Me.cfgArbWatch.Row)
                    ElseIf Not (e.Control Or e.Alt Or e.Shift) Then
                        If e.KeyCode = gblPref.ChartHotKey Then OpenChart(Me.cfgArbWatch.Row)
                        m_bBeginRowMove = False : m_bBeginColMove = False
                        If m_iPrevCol > 0 Then .Cols(m_iPrevCol).Selected = False
                        If m_iPrevRow > 0 Then .Rows(m_iPrevRow).Selected = False
                    ElseIf m_bCtrlPressed AndAlso e.KeyCode = Keys.Enter Then
                        InsertSeparator(Me.cfgArbWatch.Row, True)
                    ElseIf e.KeyCode = gblPref.ChartHotKey Then
                        OpenChart(Me.cfgArbWatch.Row)
                    End If
                End If
                ' These tests sit outside the letter branch, so Shift+N first jumps to the Symbol
                ' column and then toggles the add-scrip toolbar. Shift+S focuses the toolbar and
                ' sends Tab to move focus on within it.
                If e.Shift And e.KeyCode = Keys.N Then
                    tlsAddScrip.Visible = Not tlsAddScrip.Visible
                ElseIf e.Shift And e.KeyCode = Keys.S Then
                    tlsAddScrip.Focus() : SendKeys.Send("{tab}")
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a mouse row move. A press in a data cell selects that cell, while a press in the
    ''' fixed row-header column only records the row and sets m_bRowSelector so MouseUp will drag
    ''' it. Presses on fixed rows record nothing.
    ''' </summary>
    Private Sub cfgArbWatch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgArbWatch.MouseDown
        Try
            If Not m_bBeginRowMove Then
                m_bBeginRowMove = True
                With Me.cfgArbWatch
                    Dim hti As C1.Win.C1FlexGrid.HitTestInfo = .HitTest(e.X, e.Y)
                    If hti.Row >= .Rows.Fixed Then
                        If hti.Column >= .Cols.Fixed Then
                            m_iPrevRow = hti.Row
                            .Select(m_iPrevRow, hti.Column)
                            m_bRowSelector = False
                        Else
                            m_iPrevRow = hti.Row
                            m_bRowSelector = True
                        End If
                    End If
                End With
            End If

            ' A right-click makes the hit cell current, so context-menu commands such as Remove
            ' and Buy/Sell act on the row under the pointer.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim hti As C1.Win.C1FlexGrid.HitTestInfo = cfgArbWatch.HitTest(e.X, e.Y)
                cfgArbWatch.Row = hti.Row
                cfgArbWatch.Col = hti.Column

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the move started in MouseDown. Only a press that began on the row header moves the row,
    ''' and it goes to the row under the release point; a release outside any row (-1) leaves it in
    ''' place.
    ''' </summary>
    Private Sub cfgArbWatch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgArbWatch.MouseUp
        Try
            If m_bBeginRowMove Then
                m_bBeginRowMove = False
                If m_bRowSelector AndAlso m_iPrevRow <> -1 Then
                    With cfgArbWatch
                        Dim hti As C1.Win.C1FlexGrid.HitTestInfo = .HitTest(e.X, e.Y)
                        If hti.Row <> -1 Then .Rows(m_iPrevRow).Move(hti.Row)
                        m_iPrevRow = -1
                    End With
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cell labels are shown over data rows only, not over header rows.
    ''' </summary>
    Private Sub cfgArbWatch_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgArbWatch.MouseHoverCell
        Try
            With cfgArbWatch
                Dim hti As C1.Win.C1FlexGrid.HitTestInfo = .HitTest(.PointToClient(MousePosition))
                .ShowCellLabels = (hti.Row >= .Rows.Fixed)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgArbWatch_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgArbWatch.RowColChange
        Try
            Me.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the saved order and moves each identity's row to position i plus the fixed-row count,
    ''' searching tokens first and then separator IDs. With saved [205, 999999000, 101] and 1 fixed
    ''' row, 205 goes to row 1, the separator to row 2 and 101 to row 3. Identities no longer in the
    ''' grid are skipped, and the snapshot is then emptied so a second undo does nothing.
    ''' </summary>
    Private Sub UndoPrevSort()
        Dim iPosn As Integer, i As Integer, j As Integer
        Try
            iPosn = cfgArbWatch.Rows.Fixed
            For i = 0 To m_aScripOrder.Length - 1
                j = RowPosnInMW(m_aScripOrder(i))
                If j = -1 Then j = SepRowPosn(m_aScripOrder(i))
                If j <> -1 Then cfgArbWatch.Rows(j).Move(i + iPosn)
            Next i
            ReDim m_aScripOrder(-1)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Completes the Replace or Add choice offered by mnuLoadStockList. The order matters: the
    ''' current list is offered for saving before Replace clears the rows. Adding to the current
    ''' list leaves it dirty, while Replace adopts the selected list's name and clears the flag. The
    ''' grid and toolbar disabled when the panel opened are enabled again here.
    ''' </summary>
    Private Sub btnLoadStockListOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadStockListOk.Click
        Try
            Panel1.Hide()
            SaveExistingStockList()
            If optRepl.Checked Then cfgArbWatch.Rows.Count = cfgArbWatch.Rows.Fixed
            m_bDirty = Not optRepl.Checked
            AddScrips2AW(g_objSL.GetValue(g_objSL.SelectedKey), False)
            If optRepl.Checked Then m_sStockListName = g_objSL.SelectedKey : m_bDirty = False
            UpdateCaption() : cfgArbWatch.Enabled = True
            tlsAddScrip.Enabled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmArbWatch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim i As Integer
        Try
            ' Only a dirty named list gets this prompt; an unnamed grid is saved with the form
            ' defaults below.
            If m_bDirty And m_sStockListName <> "" Then
                If MsgBox("List of Scrips in " & m_sStockListName & " StockList has changed. Do you want to save it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' g_objSL is shared and is created on first use with this user's list file.
                    If g_objSL Is Nothing Then g_objSL = New CollectionMgmt.clsSL(m_sStkListFile)
                    g_objSL.DialogTitle = "StockList"
                    g_objSL.ColumnName = "Stock List Name"
                    g_objSL.SaveList(AllTokens, m_sStockListName)
                    g_objSL.Save2File()
                    m_sStockListName = g_objSL.SelectedKey
                    m_bDirty = False : UpdateCaption()
                End If
            End If
            ' Separator columns are removed before SaveArbDefaults writes the grid layout. The
            ' loop runs from the last index down, so a removal does not shift columns still to be
            ' checked.
            With cfgArbWatch.Cols
                For i = .Count - 1 To 0 Step -1
                    If .Item(i).Caption = cSeparator And .Item(i).Width = 3 _
                    Then .Remove(i)
                Next
            End With
            If Not m_objFrmCashLkUp Is Nothing AndAlso Not m_objFrmCashLkUp.IsDisposed _
            Then m_objFrmCashLkUp.Close()
            If Not m_objFrmFNOSel Is Nothing AndAlso Not m_objFrmFNOSel.IsDisposed _
            Then m_objFrmFNOSel.Close()
            ' SaveArbDefaults records m_bDirty as it stands after the save prompt; the flag is
            ' cleared only afterwards.
            If Not m_bDefSaved Then SaveArbDefaults() : m_bDefSaved = True
            m_bDirty = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub frmArbWatch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Same modifier bookkeeping as the grid's KeyDown, for keys that reach the form
            ' itself.
            m_LastKey = e.KeyCode : m_bAltPressed = e.Alt : m_bShiftPressed = e.Shift : m_bCtrlPressed = e.Control

            If e.KeyCode = Keys.F5 Then
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmArbWatch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            ' Marks -, _, + and = as handled, so these characters go no further.
            If e.KeyChar = "-" Or e.KeyChar = "_" Or e.KeyChar = "+" Or e.KeyChar = "=" _
            Then e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmArbWatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The ICEX underlying box starts hidden. The toolbar lists are filled from the scrip
            ' master once the form loads.
            tlsAddScrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            tscICEXUnderlying.Visible = False
            PopulateScripSelToolBar()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()
        Try
            ' Runs after grid settings are loaded: grid options and number formats come first,
            ' then the saved tokens.
            SetUpMWGrid() : RestoreSavedTokens()

            ' The dirty flag restored from ArbTokens.dat is replaced by the grid settings' Dirty
            ' flag, which SaveArbDefaults wrote from the same m_bDirty.
            m_bDirty = m_objGridSettings.Dirty
            ' Form and grid names are set again after settings loading, to the form's Name and the
            ' grid's Tag.
            m_objFS.FormName = Me.Name
            m_objGridSettings.GridName = cfgArbWatch.Tag.ToString
            ' Panel1, which btnLoadStockListOk_Click hides, starts hidden with Add to current list
            ' preselected.
            Panel1.Hide()
            optAdd2CurrList.Checked = True
            UpdateCaption() : m_iPrevCol = -1 : m_iPrevRow = -1
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub m_objFrmCashLkUp_AddScrips(ByVal aTokens() As UInt32) Handles m_objFrmCashLkUp.AddScrips
        Try
            ' Tokens picked in the cash lookup window are added with bAppend False.
            AddScrips2AW(aTokens)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuBuySell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBuy.Click, mnuSell.Click
        Try
            With cfgArbWatch
                ' A current data row is required; otherwise the user is asked to pick one. Buy and
                ' Sell share this handler and pass this form to the order form.
                If .Row >= .Rows.Fixed And .Row <= .Rows.Count Then
                    If sender.Equals(mnuBuy) Then OpenOrderForm(Me, Custom.eOrderType.Buy, , False)
                    If sender.Equals(mnuSell) Then OpenOrderForm(Me, Custom.eOrderType.Sell, , False)
                Else
                    MsgBox("Please Select a Scrip, to place the Order")
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves all rows, separators included, under the current list name through g_objSL and writes
    ''' the list file. The key selected in that dialog becomes the list name and the dirty flag is
    ''' cleared.
    ''' </summary>
    Private Sub mnuSaveStockList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveStockList.Click
        Try
            If g_objSL Is Nothing Then g_objSL = New CollectionMgmt.clsSL(m_sStkListFile)
            g_objSL.DialogTitle = "StockList"
            g_objSL.ColumnName = "Stock List Name"
            g_objSL.SaveList(AllTokens, m_sStockListName)
            g_objSL.Save2File()
            m_sStockListName = g_objSL.SelectedKey
            m_bDirty = False : UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty SelectedKey means no list was picked. Otherwise an empty grid loads the list
    ''' directly; a grid with rows has its grid and toolbar disabled while Panel1 asks whether to
    ''' replace or add, which btnLoadStockListOk_Click completes.
    ''' </summary>
    Private Sub mnuLoadStockList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadStockList.Click
        Try
            If g_objSL Is Nothing Then g_objSL = New CollectionMgmt.clsSL(m_sStkListFile)
            g_objSL.DialogTitle = "StockList"
            g_objSL.ColumnName = "Stock List Name"
            g_objSL.LoadList()
            If g_objSL.SelectedKey <> String.Empty Then
                ' In this single-line If, the Else covers all three colon-separated statements.
                If cfgArbWatch.Rows.Count = cfgArbWatch.Rows.Fixed Then LoadStockList() _
                Else cfgArbWatch.Enabled = False : tlsAddScrip.Enabled = False : Panel1.Show()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuUndoSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUndoSort.Click
        UndoPrevSort()
    End Sub

    Private Sub cmnuLookUpScrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_Lookup.Click
        Try
            ' The lookup window is reused while it exists and recreated once disposed. It is shown
            ' as an MDI child of this form's parent.
            If m_objFrmCashLkUp Is Nothing OrElse m_objFrmCashLkUp.IsDisposed Then _
            m_objFrmCashLkUp = New frmCashLookup(New Rectangle)
            With m_objFrmCashLkUp
                .MdiParent = MdiParent : .ShowInTaskbar = False : .Show()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuScrip_AddFNO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_AddFNO.Click
        Try
            If m_objFrmFNOSel Is Nothing OrElse m_objFrmFNOSel.IsDisposed Then _
                        m_objFrmFNOSel = New frmFNOSelect(New Rectangle)
            With m_objFrmFNOSel
                .MdiParent = MdiParent : .Show()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmnuRemoveScrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_RemoveScrip.Click
        Try
            With cfgArbWatch
                ' Removes the current data row only; fixed rows are never removed.
                If .Row >= .Rows.Fixed Then
                    .Rows.Remove(.Row) : m_bDirty = True : UpdateCaption()
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmnuRemoveAllScrips_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_RemoveAllScrips.Click
        Try
            ' Clearing all rows also drops the list name and leaves the list clean, so closing
            ' afterwards brings no save prompt.
            cfgArbWatch.Rows.Count = cfgArbWatch.Rows.Fixed : m_bDirty = False : m_sStockListName = ""
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmnuGetPriceInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_GetPriceInfo.Click
        Try
            ' The token is read from the column the grid settings report for "Token" and requested
            ' again from the broadcast feed.
            RequestBCastData(CUInt(cfgArbWatch.Item(cfgArbWatch.Row, m_objGridSettings.GetColIndex("Token"))))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows intraday ticks for the first selected row in the shared tick-list window, using the
    ''' grid's up and down colours. Ticks cached in g_htTickData are shown at once; otherwise they
    ''' are requested. Rows below 1 are ignored.
    ''' </summary>
    Private Sub cmnuTickList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTickList.Click
        Dim iRow As Integer, iToken As UInt32, sTickerId As String
        Dim oFrmTicker As frmTickList, oRect As Rectangle
        Try
            iRow = cfgArbWatch.Selection.r1
            If iRow >= 1 Then
                If g_objFrmTickList Is Nothing OrElse g_objFrmTickList.IsDisposed Then _
                g_objFrmTickList = New frmTickList(oRect)
                iToken = CType(cfgArbWatch.Item(iRow, cFOTOKEN), UInteger)
                sTickerId = cfgArbWatch.Item(iRow, cSYMBOL).ToString
                With g_objFrmTickList
                    .Token = iToken : .ScripName = sTickerId
                    .IntraDay = True : .TimeInterval = 0
                    .UpColor = m_objGridSettings.UpStyle.BackColor
                    .DnColor = m_objGridSettings.DnStyle.BackColor
                    .MdiParent = MdiParent : .Show()
                    If g_htTickData.Contains(iToken) Then _
                    g_objFrmTickList.DisplayData(DirectCast(g_htTickData(iToken), ArrayList)) _
                    Else RequestTickData(iToken)
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmnuTickQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTickQuery.Click
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "Others"


    ''' <summary>
    ''' Can be called from any thread: off the UI thread it re-invokes itself through
    ''' dgPopScripSelToolBar. It refills the toolbar lists from g_objScripMaster and keeps the
    ''' segment index that was selected before the refresh, or 0 when none was.
    ''' </summary>
    Public Sub PopulateScripSelToolBar()
        Dim iPrevSegSelIndex As Integer
        Dim objExSeg As Custom.ExchSegment = Custom.ExchSegment.None
        Dim sUnderyings() As String
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar))
            Else
                '-Populate NMInstType
                tscNMInstType.Items.Clear()
                tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType())

                iPrevSegSelIndex = tscSegment.SelectedIndex
                If tscSegment.Items.Count > 0 Then tscSegment.Items.Clear()

                ' Refilling the list and then setting SelectedIndex raises
                ' tscSegment_SelectedIndexChanged, which sets control visibility for that segment.
                tscSegment.Items.AddRange(GetAllSegmentsAllowed)
                If iPrevSegSelIndex = -1 Then iPrevSegSelIndex = 0
                If tscSegment.Items.Count > 0 Then tscSegment.SelectedIndex = iPrevSegSelIndex

                If gblVar.AllowNSECash Then
                    tscNSEScrips.Items.Clear()
                    tscNSEScrips.Items.AddRange(g_objScripMaster.GetNSEScrips())
                End If
                If gblVar.AllowBSECash Then
                    tscBSEScrips.Items.Clear()
                    tscBSEScrips.Items.AddRange(g_objScripMaster.GetBSEScrips())
                End If


                ' The first allowed segment in this priority order decides which underlyings are
                ' preloaded. For example, with AllowNSEFO and AllowBSEFO off and AllowMCXFO on,
                ' the ComEx underlyings are loaded.
                If gblVar.AllowNSEFO Then
                    objExSeg = Custom.ExchSegment.NSEFO
                ElseIf gblVar.AllowBSEFO Then
                    objExSeg = Custom.ExchSegment.BSEFO
                ElseIf gblVar.AllowMCXFO Then
                    objExSeg = Custom.ExchSegment.ComEx
                ElseIf gblVar.AllowNCDEXFO Then
                    objExSeg = Custom.ExchSegment.NCDEXComm
                ElseIf gblVar.AllowCMNSLM Then
                    objExSeg = Custom.ExchSegment.NseSLB
                ElseIf gblVar.AllowCMBSLM Then
                    objExSeg = Custom.ExchSegment.BseSLB
                ElseIf gblVar.AllowICEX Then
                    objExSeg = Custom.ExchSegment.ISE
                ElseIf gblVar.AllowMCXCDS Then
                    objExSeg = Custom.ExchSegment.MCXCurr
                ElseIf gblVar.AllowNCDEXCDS Then
                    objExSeg = Custom.ExchSegment.NCDExCDS
                End If
                Select Case objExSeg
                    Case Custom.ExchSegment.NSEFO, Custom.ExchSegment.BSEFO, _
                        Custom.ExchSegment.ComEx, Custom.ExchSegment.NCDEXComm, Custom.ExchSegment.MCXCurr, Custom.ExchSegment.NCDExCDS
                        tscUnderlying.Items.Clear()
                        sUnderyings = g_objScripMaster.GetUnderlyings(objExSeg)
                        If Not sUnderyings Is Nothing Then
                            tscUnderlying.Items.AddRange(sUnderyings)
                            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
                        End If
                    Case Custom.ExchSegment.ISE
                End Select

                ' Instrument types are a fixed list, filled only when AllowNSEFO is set.
                If gblVar.AllowNSEFO Then
                    tscInstType.Items.Clear()
                    tscInstType.Items.AddRange(New String() {"Futures", "Calls", "Puts"}) : tscInstType.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the toolbar controls that fit the chosen segment. Cash segments get the scrip and
    ''' series boxes; ComEx, BSECurr, NCDEXComm and NCDExCDS get the NM instrument-type box;
    ''' derivative segments get underlying, expiry and strike controls.
    ''' </summary>
    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged
        Dim objExSeg As Custom.ExchSegment, bNSE As Boolean, bBSE As Boolean, bDeriv As Boolean
        Dim sNMInsttype As String, sInsttype As String
        Dim sUnderyings() As String
        Try
            objExSeg = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Custom.ExchSegment)

            tscNSEScrips.Visible = objExSeg = Custom.ExchSegment.NSECash
            tscBSEScrips.Visible = objExSeg = Custom.ExchSegment.BSECash
            tscSeries.Visible = objExSeg = Custom.ExchSegment.NSECash

            tscNMInstType.Visible = objExSeg = Custom.ExchSegment.ComEx OrElse _
                                objExSeg = Custom.ExchSegment.BSECurr OrElse _
                                objExSeg = Custom.ExchSegment.NCDEXComm OrElse _
                                objExSeg = Custom.ExchSegment.NCDExCDS

            ' For these segments the underlyings depend on the NM type. The list is cleared here
            ' and rebuilt by the NM handler when a type is already selected.
            If objExSeg = Custom.ExchSegment.ComEx OrElse _
               objExSeg = Custom.ExchSegment.BSECurr OrElse _
               objExSeg = Custom.ExchSegment.NCDEXComm OrElse _
               objExSeg = Custom.ExchSegment.NCDExCDS Then
                tscUnderlying.Items.Clear() : tscUnderlying.Text = ""
                If Not tscNMInstType.SelectedItem Is Nothing _
                Then tscNMInstType_SelectedIndexChanged(sender, e)
            End If
            ' With no NM type selected, choosing index 0 raises
            ' tscNMInstType_SelectedIndexChanged, which fills the underlyings.
            If tscNMInstType.Visible And tscNMInstType.SelectedIndex = -1 _
            Then tscNMInstType.SelectedIndex = 0

            tscUnderlying.Visible = Not (objExSeg = Custom.ExchSegment.NSECash OrElse objExSeg = Custom.ExchSegment.BSECash)
            bNSE = objExSeg = Custom.ExchSegment.NSECash
            bBSE = objExSeg = Custom.ExchSegment.BSECash
            bDeriv = Not (bNSE Or bBSE)
            ' Other derivative segments take their underlyings from the segment alone.
            If bDeriv AndAlso objExSeg <> Custom.ExchSegment.ComEx _
            AndAlso objExSeg <> Custom.ExchSegment.BSECurr _
            AndAlso objExSeg <> Custom.ExchSegment.NCDEXComm AndAlso objExSeg <> Custom.ExchSegment.NCDExCDS Then
                tscUnderlying.Items.Clear()
                sUnderyings = g_objScripMaster.GetUnderlyings(objExSeg)
                tscUnderlying.Items.AddRange(sUnderyings)
                If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            End If

            tscInstType.Visible = bDeriv AndAlso (objExSeg = Custom.ExchSegment.NSEFO OrElse objExSeg = Custom.ExchSegment.BSEFO OrElse objExSeg = Custom.ExchSegment.NSECurr)
            tscExpiry.Visible = bDeriv
            ' Applies to ComEx and to every segment other than NCDExFO, NSECM, BSECM and NSEFO,
            ' when an NM type is shown and selected. Expiries are then hidden only for the NM value
            ' "ST".
            If (objExSeg = Custom.ExchSegment.ComEx OrElse _
                Not (objExSeg = Custom.ExchSegment.NCDEXComm OrElse objExSeg = Custom.ExchSegment.NSECash OrElse _
                     objExSeg = Custom.ExchSegment.BSECash OrElse objExSeg = Custom.ExchSegment.NSEFO)) _
               AndAlso tscNMInstType.Available AndAlso Not tscNMInstType.SelectedItem Is Nothing Then
                sNMInsttype = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString()
                tscExpiry.Visible = (sNMInsttype <> "ST")
            End If
            ' Strikes appear only for option types. Any tscInstType text other than Futures
            ' (Calls, for example) shows them, as does an NM text of CALLS or PUTS.
            sInsttype = tscInstType.Text : sNMInsttype = tscNMInstType.Text
            tscStrikePrice.Visible = (tscInstType.Visible AndAlso sInsttype <> "Futures" AndAlso sInsttype <> String.Empty) OrElse _
                                       (tscNMInstType.Visible AndAlso sNMInsttype <> String.Empty AndAlso (sNMInsttype = "CALLS" OrElse sNMInsttype = "PUTS"))
            tscSegment.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Underlyings for NM segments are filtered by the upper-cased NM value, and expiries are
    ''' hidden for the "ST" value.
    ''' </summary>
    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNMInstType.SelectedIndexChanged
        Dim objExSeg As Custom.ExchSegment, sInstType As String
        Try
            objExSeg = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Custom.ExchSegment)
            sInstType = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper()
            tscUnderlying.Items.Clear()
            tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(objExSeg, sInstType))
            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            tscExpiry.Visible = (sInstType <> "ST")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the series for the chosen NSE cash scrip and tries EQ by text. When that leaves no
    ''' item selected, the first series is chosen.
    ''' </summary>
    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNSEScrips.SelectedIndexChanged
        Try
            If tscSeries.Items.Count > 0 Then tscSeries.Items.Clear()
            tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", tscNSEScrips.Text))
            tscSeries.Text = "EQ"
            If tscSeries.SelectedIndex = -1 Then tscSeries.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by underlying and instrument-type changes. It finds expiries for the segment,
    ''' underlying and type, then for option-like types fills strikes by calling the expiry handler
    ''' directly. NM segments take their type from the NM box instead of tscInstType.
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged
        Dim sUnderlying As String, objEx As Custom.ExchSegment
        Dim sInstType As String, sExpiries() As String
        Try
            sUnderlying = tscUnderlying.Text.Trim
            If sUnderlying <> "" Then
                objEx = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Custom.ExchSegment)
                sInstType = tscInstType.Text.Trim()
                If objEx = Custom.ExchSegment.ComEx OrElse _
                   objEx = Custom.ExchSegment.BSECurr OrElse _
                   objEx = Custom.ExchSegment.NCDEXComm OrElse _
                   objEx = Custom.ExchSegment.NCDExCDS Then sInstType = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString()

                ' With no type chosen, these four segments fall back to the "CurrFut" type; other
                ' segments with an empty type load nothing.
                If sInstType = "" Then If objEx = Custom.ExchSegment.ICE OrElse objEx = Custom.ExchSegment.MCXCurr OrElse objEx = Custom.ExchSegment.NSECurr OrElse objEx = Custom.ExchSegment.NSEFO Then sInstType = "CurrFut"
                If sInstType <> "" Then
                    sExpiries = g_objScripMaster.GetExpiries(objEx, sUnderlying, sInstType)

                    ' Single-line If: the Text reset runs only when the list had items.
                    If tscExpiry.Items.Count > 0 Then tscExpiry.Items.Clear() : tscExpiry.Text = ""
                    If sExpiries.Length > 0 Then
                        tscExpiry.Items.AddRange(sExpiries)
                        If tscExpiry.Items.Count > 0 Then tscExpiry.SelectedIndex = 0
                    End If

                    sInstType = sInstType.ToUpper
                    ' The test uses the upper-cased type, so "Calls" in the box becomes CALLS and
                    ' shows strikes.
                    If sInstType = "CALLS" Or sInstType = "PUTS" Or sInstType = "SPREAD" Or sInstType = "CA" Or sInstType = "PA" Then
                        tscExpiry_SelectedIndexChanged(tscInstType, New EventArgs())
                        tscStrikePrice.Visible = True
                    Else
                        tscStrikePrice.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills strikes for the current expiry, with the NM box overriding tscInstType when it is
    ''' visible. Non-option types clear the strike list and text, while an empty strike result
    ''' leaves the previous list.
    ''' </summary>
    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscExpiry.SelectedIndexChanged
        Dim strExpiry As String, sInstType As String, sStrikePrices() As String
        Dim sUnderlying As String, eSegment As Custom.ExchSegment
        Try
            strExpiry = tscExpiry.Text.Trim

            sInstType = String.Empty
            If tscInstType.Visible Then sInstType = tscInstType.Text.Trim.ToUpper
            If tscNMInstType.Visible Then sInstType = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper

            If sInstType = "CALLS" OrElse sInstType = "PUTS" OrElse sInstType = "SPREAD" OrElse sInstType = "CA" OrElse sInstType = "PA" Then
                sUnderlying = tscUnderlying.Text.Trim
                If sUnderlying <> "" Then
                    eSegment = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Custom.ExchSegment)
                    sStrikePrices = g_objScripMaster.GetStrikePrices(eSegment, sUnderlying, sInstType, strExpiry)
                    If sStrikePrices.Length > 0 Then
                        If tscStrikePrice.Items.Count > 0 Then tscStrikePrice.Items.Clear()
                        tscStrikePrice.Items.AddRange(sStrikePrices)
                        tscStrikePrice.SelectedIndex = 0
                    End If
                End If
            Else
                tscStrikePrice.Items.Clear() : tscStrikePrice.Text = ""
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Dim sUnderlying As String, sExpiries() As String
        Try
            sUnderlying = tscICEXUnderlying.Text.Trim
            If sUnderlying <> "" Then
                ' An empty expiry result leaves the current expiry list as it was.
                sExpiries = g_objScripMaster.GetICEXExpiries(sUnderlying)
                If sExpiries.Length > 0 Then
                    If tscExpiry.Items.Count > 0 Then tscExpiry.Items.Clear()
                    tscExpiry.Items.AddRange(sExpiries) : tscExpiry.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in any toolbar box resolves a token from the visible selections and adds it; a token
    ''' of 0 means no match, and nothing is added. A numeric BSE entry is taken as the token itself.
    ''' Escape returns focus to the grid.
    ''' </summary>
    Private Sub tsc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscBSEScrips.KeyDown, _
    tscNSEScrips.KeyDown, tscSeries.KeyDown, tscUnderlying.KeyDown, _
    tscInstType.KeyDown, tscNMInstType.KeyDown, tscExpiry.KeyDown, tscStrikePrice.KeyDown, tscICEXUnderlying.KeyDown
        Dim iToken As UInt32, objEx As Custom.ExchSegment
        Try
            If e.KeyCode = Keys.Enter Then
                If sender.Equals(tscBSEScrips) Then
                    If IsNumeric(tscBSEScrips.Text) Then
                        iToken = CType(tscBSEScrips.Text, UInteger)
                    Else
                        iToken = g_objScripMaster.GetToken("B", tscBSEScrips.Text, "")
                    End If
                ElseIf sender.Equals(tscNSEScrips) OrElse sender.Equals(tscSeries) Then
                    iToken = g_objScripMaster.GetToken("N", tscNSEScrips.Text, tscSeries.Text)
                ElseIf tscUnderlying.Visible AndAlso _
                        (sender.Equals(tscNMInstType) OrElse sender.Equals(tscUnderlying) OrElse _
                         sender.Equals(tscInstType) OrElse sender.Equals(tscExpiry) OrElse _
                         sender.Equals(tscStrikePrice)) Then
                    objEx = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, Custom.ExchSegment)
                    ' NSEFO resolves by underlying and expiry text, and ComEx by the NM type text.
                    ' Other derivative segments pass the instrument type, expiry and strike.
                    If objEx = Custom.ExchSegment.NSEFO Then
                        iToken = g_objScripMaster.GetToken(objEx, tscUnderlying.Text, tscExpiry.Text)
                    Else
                        If objEx = Custom.ExchSegment.ComEx Then
                            iToken = g_objScripMaster.GetToken(objEx, tscUnderlying.Text, tscNMInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                        Else
                            iToken = g_objScripMaster.GetToken(objEx, tscUnderlying.Text, tscInstType.Text, tscExpiry.Text, tscStrikePrice.Text)

                        End If
                    End If
                Else
                    If tscICEXUnderlying.Visible AndAlso _
                    (sender.Equals(tscICEXUnderlying) OrElse sender.Equals(tscExpiry)) _
                    Then iToken = g_objScripMaster.GetToken(Custom.ExchSegment.ICEXComm, tscICEXUnderlying.Text, tscExpiry.Text)
                End If

                If iToken <> 0 Then AddScrip2AW(iToken)
            ElseIf e.KeyCode = Keys.Escape Then
                cfgArbWatch.Focus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    Private Sub SetUpMWGrid()
        Try
            With cfgArbWatch
                ' The grid is made read-only to the user, with no edit, add or delete. Sorting is
                ' single-column, selection covers whole rows and type-ahead search starts from the
                ' cursor, which the letter-key jump to the Symbol column relies on.
                .AllowAddNew = False : .AllowEditing = False : .AllowDelete = False : .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
                .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromCursor
                .ExtendLastCol = False : .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light : .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row : .ShowCellLabels = True : .ShowCursor = True
                ApplyAmtFormat()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the user's amount format to the four bid and offer rate columns; OnChangeInAmtFormat
    ''' calls this again when the preference changes. A missing column name stops the loop at that
    ''' point and the error is logged.
    ''' </summary>
    Private Sub ApplyAmtFormat()
        Dim a() As String, i As Integer
        Try
            a = New String() {cBIDRATEFO, cOFFRATEFO, cBIDRATECM, cOFFRATECM}
            For i = 0 To a.Length - 1
                cfgArbWatch.Cols(a(i)).Format = gblPref.AmtFormat
            Next i
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the chart, market depth or both, depending on which mouse action each preference
    ''' names. With the chart on SingleClick and depth on DoubleClick, a click opens the chart and a
    ''' double-click opens the depth. Modifier flags are cleared afterwards.
    ''' </summary>
    Private Sub OpenMD_Chart(ByVal MouseAction As OpenWindowOption, ByVal iRow As Integer)
        Try
            If iRow <> -1 Then
                If (MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenChartOn = eOpenOn.SingleClick) OrElse _
                    (MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenChartOn = eOpenOn.DoubleClick) _
                Then
                    Me.OpenChart(iRow)
                End If
                If (MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenMktDepthOn = eOpenOn.SingleClick) OrElse _
                    (MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenMktDepthOn = eOpenOn.DoubleClick) _
                Then
                    OpenMarketDepth(iRow)
                End If
                m_bAltPressed = False : m_bCtrlPressed = False : m_bShiftPressed = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Depth needs the row's MktWatch tag. A row without UserData uses the default tag, and a zero
    ''' Token in the tag is filled from the FOToken cell.
    ''' </summary>
    Private Sub OpenMarketDepth(ByVal iRow As Integer)
        Try
            Dim oRc As C1.Win.C1FlexGrid.Row = Me.cfgArbWatch.Rows(iRow)
            Dim tmpObj As Object = oRc.UserData, stMWCtrlTag As Custom.MktWatch
            If tmpObj Is Nothing Then stMWCtrlTag = Nothing Else stMWCtrlTag = DirectCast(tmpObj, Custom.MktWatch)
            If stMWCtrlTag.Token = 0 Then stMWCtrlTag.Token = CType(oRc(cFOTOKEN), UInteger)
            mdlCommon1.OpenMarketDepth(CType(oRc(cFOTOKEN), UInteger), stMWCtrlTag, New Rectangle)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenChart(ByVal iRow As Integer)
        Try
            Dim oRC As C1.Win.C1FlexGrid.Row = Me.cfgArbWatch.Rows(iRow)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Row index of the token in the column the grid settings name "Token"; -1 when it is not found
    ''' or the lookup fails.
    ''' </summary>
    Private Function RowPosnInMW(ByVal iToken As UInt32) As Integer
        Try
            RowPosnInMW = cfgArbWatch.FindRow(Conv2Int(iToken), 0, m_objGridSettings.GetColIndex("Token"), False)
        Catch ex As Exception
            ErrorLog(ex) : Return -1
        End Try
    End Function

    ''' <summary>
    ''' Linear scan of separator rows for a SepID, returning -1 when none matches. UndoPrevSort uses
    ''' it for identities that RowPosnInMW does not find.
    ''' </summary>
    Private Function SepRowPosn(ByVal iSepID As UInt32) As Integer
        Dim tmpObj As Object
        For i As Integer = cfgArbWatch.Rows.Fixed To cfgArbWatch.Rows.Count - 1
            If cfgArbWatch.Rows(i).Caption = Chr(160) Then
                tmpObj = cfgArbWatch.Rows(i).UserData
                If tmpObj IsNot Nothing AndAlso DirectCast(tmpObj, Separator).SepID = iSepID Then Return i
            End If
        Next i
        Return -1
    End Function

    Private Sub PopulateGrid(ByVal dr() As DataRow, Optional ByVal bAppend As Boolean = False)
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a separator row at iRow and makes it current. Each call takes its style's counter
    ''' value and advances it by one. ODIN-style rows get only the caption and UserData; Neutrino
    ''' rows are also 3 pixels high with the shared silver BlankLine style, which is created on
    ''' first use.
    ''' </summary>
    Private Sub InsertSeparator(ByVal iRow As Integer, Optional ByVal bODINStyle As Boolean = False)
        Dim oRC As Row, s As Separator, cs As CellStyle
        Try
            oRC = cfgArbWatch.Rows.Insert(iRow) : cfgArbWatch.Row = iRow
            s = New Separator
            If bODINStyle Then
                s.SepID = m_RowSepID_ODIN : m_RowSepID_ODIN += 1 : s.SepStyle = eSepStyle.ODIN
                oRC.UserData = s : oRC.Caption = Chr(160)
            Else
                s.SepID = m_RowSepID : m_RowSepID += 1 : s.SepStyle = eSepStyle.Neutrino
                oRC.UserData = s : oRC.Caption = Chr(160) : oRC.Height = 3
                cs = cfgArbWatch.Styles.Item("BlankLine")
                If cs Is Nothing Then cs = cfgArbWatch.Styles.Add("BlankLine")
                cs.BackColor = Color.Silver
                oRC.Style = cs
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts data rows that are not separators. With 1 fixed row, 6 rows in all and one separator
    ''' the count is 4, shown as "Market Watch :: MyList* :: [4 Scrips]" while the list is dirty.
    ''' </summary>
    Private Sub UpdateCaption()
        Dim iScrips As Integer, s As String
        Try
            With cfgArbWatch
                For i As Integer = .Rows.Fixed To .Rows.Count - 1
                    If .Rows(i).Caption <> Chr(160) Then iScrips += 1
                Next i
            End With
            s = "Market Watch :: " & m_sStockListName
            If m_bDirty Then s = s & "*"
            Me.Text = s & " :: [" & CType(iScrips, String) & " Scrips]"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub UpdateBidOffer(ByVal gr As Row, ByVal iBidQty As UInt32, ByVal sngBidRate As Single, ByVal iOffQty As UInt32, ByVal sngOffRate As Single, Optional ByVal lTBidQ As Int64 = -1, Optional ByVal lTOffQ As Int64 = -1)
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the up, down or equal cell style by comparing the new value with the old: 101 after
    ''' 100.5 gives UpStyle, and equal values give EqStyle.
    ''' </summary>
    Private Function getBColorMW(ByVal OldValue As Double, ByVal NewValue As Double) As C1.Win.C1FlexGrid.CellStyle
        If (NewValue > OldValue) Then Return m_objGridSettings.UpStyle
        If (NewValue < OldValue) Then Return m_objGridSettings.DnStyle
        Return m_objGridSettings.EqStyle
    End Function

    Private Function getIconMW(ByVal OldValue As Double, ByVal NewValue As Double) As Image
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes an ArrayList holding one Hashtable, keyed by the form's Name, whose value lists the
    ''' stock-list name, dirty flag and AllTokens in that order. Grid and form settings are then
    ''' written under the grid Tag and form Name, and the names held before are put back afterwards.
    ''' </summary>
    Private Sub SaveArbDefaults()
        Dim sTknFile As String, s As String, oHT As Hashtable, oAL As ArrayList, oFIO As ClassLibrary.clsFileIO
        Try
            sTknFile = Application.StartupPath & "\" & gblVar.UserID & "\ArbTokens.dat"
            ' The file is written when the grid has rows or the file already exists, so emptying
            ' the grid still overwrites an older token list.
            If AllTokens.Length > 0 OrElse IO.File.Exists(sTknFile) Then
                oHT = New Hashtable
                oAL = New ArrayList : oAL.Add(m_sStockListName) : oAL.Add(m_bDirty) : oAL.Add(AllTokens)
                oHT.Add(Me.Name, oAL)
                oAL = New ArrayList : oAL.Add(oHT)
                oFIO = New ClassLibrary.clsFileIO : oFIO.Serialize2File(oAL, sTknFile)
            End If
            With m_objGridSettings
                s = .GridName : .GridName = cfgArbWatch.Tag.ToString : .Dirty = m_bDirty : .WriteSettings()
                .GridName = s
            End With
            With m_objFS
                s = .FormName : .FormName = Me.Name : .WriteSettings()
                .FormName = s
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the structure SaveArbDefaults writes and takes the entry under the key "frmArbWatch",
    ''' so data is found only when the form was saved under that Name. Tokens go through
    ''' AddScrips2AW with bAppend True, so separator IDs become separator rows again. A missing file
    ''' leaves the grid empty.
    ''' </summary>
    Private Sub RestoreSavedTokens()
        Dim sTknFile As String, oFIO As ClassLibrary.clsFileIO, oBL As New ArrayList, iTokens() As UInt32
        Dim oHT As Hashtable, oAL As ArrayList
        Try
            sTknFile = Application.StartupPath & "\" & gblVar.UserID & "\ArbTokens.dat"
            If IO.File.Exists(sTknFile) Then
                oFIO = New ClassLibrary.clsFileIO
                oBL = New ArrayList : oFIO.ReadBinaryFile(sTknFile, oBL)
                If Not oBL Is Nothing Then
                    oHT = DirectCast(oBL(0), Hashtable)
                    oAL = DirectCast(oHT("frmArbWatch"), ArrayList)
                    m_sStockListName = oAL(0).ToString
                    m_bDirty = CType(oAL(1), Boolean)
                    iTokens = CType(oAL(2), UInteger())
                    If Not iTokens Is Nothing Then AddScrips2AW(iTokens, True)
                End If
                oFIO = Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected list into the grid, adopts its name and marks it clean.
    ''' </summary>
    Private Sub LoadStockList()
        Try
            AddScrips2AW(g_objSL.GetValue(g_objSL.SelectedKey), False)
            m_bDirty = False : m_sStockListName = g_objSL.SelectedKey
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Offers to save only when a dirty list is about to be replaced; the prompt wording changes
    ''' when the grid holds rows but has no list name. Unlike mnuSaveStockList, this leaves
    ''' m_sStockListName as it is, because the replace that follows sets it.
    ''' </summary>
    Private Sub SaveExistingStockList()
        Dim s As String
        Try
            If optRepl.Checked AndAlso m_bDirty Then
                If m_sStockListName = "" AndAlso cfgArbWatch.Rows.Count > cfgArbWatch.Rows.Fixed _
                Then s = "Scrips in Stock Watch is not saved. Do you want to save it first?" _
                Else s = "List of Scrips in " & m_sStockListName & " StockList has changed. Do you want to save it first?"
                If MsgBox(s, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    If g_objSL Is Nothing Then g_objSL = New CollectionMgmt.clsSL(m_sStkListFile)
                    g_objSL.DialogTitle = "Save StockList" : g_objSL.ColumnName = "Stock List Name"
                    g_objSL.SaveList(AllTokens, m_sStockListName)
                    g_objSL.Save2File()
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each delegate of this kind lets its public method re-run itself on the UI thread through
    ''' Invoke.
    ''' </summary>
    Private Delegate Sub dgAddScrip2AW(ByVal iToken As UInt32)
    ''' <summary>
    ''' Adds one token from any thread. A token already in the grid is not added again and leaves
    ''' the dirty flag alone, but it is still passed to the ticker window when one exists.
    ''' </summary>
    Public Sub AddScrip2AW(ByVal iToken As UInt32)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgAddScrip2AW(AddressOf AddScrip2AW), iToken)
            Else
                Me.Cursor = Cursors.WaitCursor
                If RowPosnInMW(iToken) = -1 Then
                    PopulateGrid(g_objScripMaster.GetScripData(iToken), False)
                    RequestBCastData(iToken) : m_bDirty = True : UpdateCaption()
                End If
                If Not IsNothing(g_objFrmTicker) Then g_objFrmTicker.AddToken(iToken)
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgAddScrips2AW(ByVal aTokens() As UInt32, ByVal bAppend As Boolean)
    ''' <summary>
    ''' Adds a batch of tokens from any thread and refuses the whole batch when it would go over
    ''' gblVar.MaxMWScrips; a negative limit means no limit. Zero tokens and tokens already present
    ''' are dropped, and the rest are added with redraw turned off. Separator IDs rebuild separator
    ''' rows at the end of the grid, and only real scrips set the dirty flag.
    ''' </summary>
    Public Sub AddScrips2AW(ByVal aTokens() As UInt32, Optional ByVal bAppend As Boolean = False)
        Dim bChanges As Boolean, sb As Text.StringBuilder, sTknStr As String
        Dim iToken As UInt32, aTkns() As UInt32, aStrToken() As String, iSepID As UInt32
        Dim iMaxRowSepD As UInt32
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgAddScrips2AW(AddressOf AddScrips2AW), aTokens, bAppend)
            Else
                ' With a limit of 50, 48 data rows and 3 tokens, 51 > 50 and nothing is added. The
                ' count includes separator rows and tokens that would later be dropped as
                ' duplicates.
                If gblVar.MaxMWScrips >= 0 AndAlso _
                (cfgArbWatch.Rows.Count - cfgArbWatch.Rows.Fixed + aTokens.Length) > gblVar.MaxMWScrips _
                Then
                    MsgBox("The maximum no of scrips that you can add to market watch is set by Admin to " & gblVar.MaxMWScrips, MsgBoxStyle.Information, "Request Denied")
                Else

                    Me.Cursor = Cursors.WaitCursor
                    sb = New Text.StringBuilder
                    bChanges = False
                    ' Kept tokens are joined into text and split back into an array: {0, 12, 34}
                    ' with 34 already present gives "12," then "12" and finally {12}.
                    For Each iToken In aTokens
                        If iToken > 0 AndAlso RowPosnInMW(iToken) = -1 Then sb.Append(CType(iToken, String) & ",")
                    Next iToken
                    sTknStr = sb.ToString
                    If sTknStr.EndsWith(",") Then sTknStr = sTknStr.Substring(0, sTknStr.Length - 1)
                    If sTknStr.Length > 0 Then
                        aStrToken = sTknStr.Split(CChar(","))
                        aTkns = Array.ConvertAll(Of String, UInt32)(aStrToken, AddressOf Str2UInt)
                        cfgArbWatch.Redraw = False 'Disable Redraw while adding the scrips
                        For Each iToken In aTkns
                            ' IDs are classed by range: 999999500 and above are ODIN separators,
                            ' 999999000 up to that are Neutrino separators and lower values are
                            ' scrips. The counter is raised to at least the loaded ID before
                            ' InsertSeparator takes it, so a counter at 999999000 and a loaded
                            ' 999999003 give a row with SepID 999999003 and a counter of
                            ' 999999004.
                            If iToken >= 999999500UI Then
                                m_RowSepID_ODIN = Math.Max(m_RowSepID_ODIN, iToken)
                                InsertSeparator(cfgArbWatch.Rows.Count, True)
                            ElseIf iToken >= 999999000UI Then
                                m_RowSepID = Math.Max(m_RowSepID, iToken)
                                InsertSeparator(cfgArbWatch.Rows.Count, False)
                            Else
                                PopulateGrid(g_objScripMaster.GetScripData(iToken), bAppend) : bChanges = True
                            End If
                        Next iToken
                        cfgArbWatch.Redraw = True
                        ' Every kept ID goes into this request, separator IDs included.
                        RequestBCastData(aTkns)
                        If bChanges Then m_bDirty = bChanges : UpdateCaption()
                    End If
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Function dgProcessArbData(ByVal stMW As CashNSE_Trans.CashNSE_BCast) As Boolean
    Public Function ProcessArbData(ByVal stMW As CashNSE_Trans.CashNSE_BCast) As Boolean
        Try
            If Me.InvokeRequired Then Return Me.Invoke(New dgProcessArbData(AddressOf ProcessArbData), stMW)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Delegate Function dgProcessBidOffer(ByVal stBO As CashNSE_Trans.CashNSE_BidOffer) As Boolean
    Public Function ProcessBidOffer(ByVal stBO As CashNSE_Trans.CashNSE_BidOffer) As Boolean
        Try
            If Me.InvokeRequired Then Return Me.Invoke(New dgProcessBidOffer(AddressOf ProcessBidOffer), stBO)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Delegate Function dgGetTokens() As UInt32()
    ''' <summary>
    ''' Counterpart of Tokens that can be called from any thread. It re-invokes itself on the UI
    ''' thread and returns an empty array if reading fails.
    ''' </summary>
    Public Function GetTokens() As UInt32()
        Dim aResult() As UInt32, i As Integer
        Try
            If Me.InvokeRequired Then
                Return Me.Invoke(New dgGetTokens(AddressOf GetTokens))
            Else
                With cfgArbWatch.Rows
                    ReDim aResult(.Count - .Fixed - 1)
                    For i = .Fixed To .Count - 1
                        aResult(i - .Fixed) = CUInt(Me.cfgArbWatch.Rows(i).Item(cFOTOKEN))
                    Next
                End With
                Return aResult
            End If
        Catch ex As Exception
            ErrorLog(ex) : Return New UInt32() {}
        End Try
    End Function

    Private Delegate Sub dgOpenMktDepthWnd()
    Public Sub OpenMktDepthWnd()
        Try
            ' OpenMktDepthWnd and OpenChartWnd let other threads act on the current row by passing
            ' the call to the UI thread.
            If Me.InvokeRequired Then Me.Invoke(New dgOpenMktDepthWnd(AddressOf OpenMktDepthWnd)) _
            Else OpenMarketDepth(Me.cfgArbWatch.Row)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgOpenChartWnd()
    Public Sub OpenChartWnd()
        Try
            If Me.InvokeRequired Then Me.Invoke(New dgOpenChartWnd(AddressOf OpenChartWnd)) _
            Else OpenChart(Me.cfgArbWatch.Row)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgOnChangeInAmtFormat()
    Public Sub OnChangeInAmtFormat()
        Try
            If Me.InvokeRequired Then Me.Invoke(New dgOnChangeInAmtFormat(AddressOf OnChangeInAmtFormat)) _
            Else ApplyAmtFormat()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used by PopulateScripSelToolBar to re-invoke itself on the UI thread.
    ''' </summary>
    Private Delegate Sub dgPopScripSelToolBar()

    Private Delegate Function dgGetMWDataByToken(ByVal iToken As UInt32) As CashNSE_Trans.CashNSE_BCast
    ''' <summary>
    ''' Returns the broadcast record held in the token's row UserData, moving to the UI thread
    ''' through Invoke when needed. A token not in the grid gives the newly created empty record,
    ''' and a row without UserData gives Nothing.
    ''' </summary>
    Public Function GetMWDataByToken(ByVal iToken As UInt32) As CashNSE_Trans.CashNSE_BCast
        Dim oGridRow As Row, oRC As RowCol, tmpObj As Object, st As CashNSE_Trans.CashNSE_BCast, i As Integer
        GetMWDataByToken = New CashNSE_Trans.CashNSE_BCast
        Try
            If Me.InvokeRequired Then
                Return Me.Invoke(New dgGetMWDataByToken(AddressOf GetMWDataByToken), iToken)
            Else
                i = RowPosnInMW(iToken)
                If i <> -1 Then
                    oGridRow = cfgArbWatch.Rows(i) : oRC = oGridRow
                    tmpObj = oRC.UserData
                    If tmpObj Is Nothing Then st = Nothing Else st = DirectCast(tmpObj, CashNSE_Trans.CashNSE_BCast)
                    Return st
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return GetMWDataByToken
    End Function

End Class
