' Stand-in for ComponentOne C1FlexGrid: the grid control. It keeps rows, named columns and cells
' (data, style, user data, image), paints them with their styles, scrolls, sorts, resizes and drags
' columns, edits text cells and raises the events the program handles.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event AfterAddRow As RowColEventHandler
        Public Event AfterDeleteRow As RowColEventHandler
        Public Event AfterResizeRow As RowColEventHandler
        Public Event AfterResizeColumn As RowColEventHandler
        Public Event BeforeResizeRow As RowColEventHandler
        Public Event AfterEdit As RowColEventHandler
        Public Event AfterScroll As RangeEventHandler
        Public Event AfterRowColChange As RangeEventHandler
        Public Event BeforeSort As SortColEventHandler
        Public Event AfterSort As SortColEventHandler
        Public Event BeforeDragColumn As DragRowColEventHandler
        Public Event AfterDragColumn As DragRowColEventHandler
        Public Event BeforeMouseDown As BeforeMouseDownEventHandler
        Public Event OwnerDrawCell As OwnerDrawCellEventHandler
        Public Event RowColChange As EventHandler
        Public Event MouseHoverCell As EventHandler

        Private m_Rows As RowCollection
        Private m_Cols As ColumnCollection
        Private m_Styles As CellStyleCollection
        Private m_iRow As Integer = 1
        Private m_iCol As Integer = 1
        Private m_iRowSel As Integer = 1
        Private m_bRedraw As Boolean = True
        Private m_bInInit As Boolean

        Private m_eAllowMerging As AllowMergingEnum = AllowMergingEnum.None
        Private m_eFocusRect As FocusRectEnum = FocusRectEnum.Light
        Private m_eHighLight As HighLightEnum = HighLightEnum.Always
        Private m_eSelectionMode As SelectionModeEnum = SelectionModeEnum.Default
        Private m_eDrawMode As DrawModeEnum = DrawModeEnum.Normal
        Private m_eBorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Private m_bExtendLastCol As Boolean
        Private m_bShowCellLabels As Boolean
        Private m_bShowCursor As Boolean
        Private m_bShowSort As Boolean = True

        ' Layout: top of each row and left of each column in content pixels (index Count = the end).
        Private m_aiRowY() As Integer
        Private m_aiColX() As Integer
        Private m_bLayoutDirty As Boolean = True
        Private m_iScrollX As Integer
        Private m_iScrollY As Integer
        Private WithEvents m_vsb As New VScrollBar
        Private WithEvents m_hsb As New HScrollBar

        ' Mouse state
        Private m_iMouseRow As Integer = -1
        Private m_iMouseCol As Integer = -1
        Private m_iResizeCol As Integer = -1
        Private m_iResizeRow As Integer = -1
        Private m_iResizeStart As Integer
        Private m_iResizeOrig As Integer
        Private m_iHeaderCol As Integer = -1
        Private m_ptDown As Point
        Private m_bDragging As Boolean
        Private m_ToolTip As ToolTip
        Private m_sSearch As String = ""
        Private m_dtmSearch As Date

        Private WithEvents m_txtEdit As TextBox
        Private m_iEditRow As Integer = -1
        Private m_iEditCol As Integer = -1

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            m_Rows = New RowCollection(Me)
            m_Cols = New ColumnCollection(Me)
            m_Styles = New CellStyleCollection(Nothing)
            m_Styles.Normal.Owner = Me
            m_Styles.Fixed.Owner = Me
            m_Rows.Count = 50
            m_Cols.Count = 10
            BackColor = SystemColors.AppWorkspace
            m_vsb.Visible = False
            m_hsb.Visible = False
            Controls.Add(m_vsb)
            Controls.Add(m_hsb)
        End Sub

#Region " ISupportInitialize "
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_bInInit = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_bInInit = False
            GridChanged(True)
        End Sub
#End Region

#Region " Collections and cells "
        Public ReadOnly Property Rows() As RowCollection
            Get
                Return m_Rows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return m_Cols
            End Get
        End Property

        Public Property Styles() As CellStyleCollection
            Get
                Return m_Styles
            End Get
            Set(ByVal value As CellStyleCollection)
                m_Styles = If(value, New CellStyleCollection(Nothing))
                m_Styles.Normal.Owner = Me
                m_Styles.Fixed.Owner = Me
                GridChanged(False)
            End Set
        End Property

        Friend Function GetColumn(ByVal sColName As String) As Column
            Dim col As Column = m_Cols(sColName)
            If col Is Nothing Then Throw New ArgumentException("No column named '" & sColName & "'.")
            Return col
        End Function

        Default Public Property Item(ByVal iRow As Integer, ByVal iCol As Integer) As Object
            Get
                Return m_Rows(iRow)(iCol)
            End Get
            Set(ByVal value As Object)
                ' The value is stored exactly as given. C1FlexGrid converts values set through the
                ' indexer to the column's DataType.
                m_Rows(iRow)(iCol) = value
            End Set
        End Property

        Default Public Property Item(ByVal iRow As Integer, ByVal sColName As String) As Object
            Get
                Return m_Rows(iRow)(sColName)
            End Get
            Set(ByVal value As Object)
                m_Rows(iRow)(sColName) = value
            End Set
        End Property

        Public Function GetData(ByVal iRow As Integer, ByVal iCol As Integer) As Object
            Return Item(iRow, iCol)
        End Function

        ' Per-cell tables of a row: "S" style, "U" user data, "I" image.
        Private Function CellTable(ByVal r As Row, ByVal sKind As String, ByVal bCreate As Boolean) As Hashtable
            Select Case sKind
                Case "S"
                    If r.m_htStyle Is Nothing AndAlso bCreate Then r.m_htStyle = New Hashtable
                    Return r.m_htStyle
                Case "U"
                    If r.m_htUserData Is Nothing AndAlso bCreate Then r.m_htUserData = New Hashtable
                    Return r.m_htUserData
                Case Else
                    If r.m_htImage Is Nothing AndAlso bCreate Then r.m_htImage = New Hashtable
                    Return r.m_htImage
            End Select
        End Function

        Friend Function GetCellTable(ByVal iRow As Integer, ByVal iCol As Integer, ByVal sKind As String) As Object
            Dim ht As Hashtable = CellTable(m_Rows(iRow), sKind, False)
            If ht Is Nothing Then Return Nothing
            Return ht(m_Cols(iCol))
        End Function

        Friend Sub SetCellTable(ByVal iRow As Integer, ByVal iCol As Integer, ByVal sKind As String, ByVal value As Object)
            CellTable(m_Rows(iRow), sKind, True)(m_Cols(iCol)) = value
            GridChanged(False)
        End Sub

        Public Function GetCellRange(ByVal iRow As Integer, ByVal iCol As Integer) As CellRange
            Return New CellRange(Me, iRow, iCol, iRow, iCol)
        End Function

        Public Function GetCellRange(ByVal iRow1 As Integer, ByVal iCol1 As Integer, ByVal iRow2 As Integer, ByVal iCol2 As Integer) As CellRange
            Return New CellRange(Me, iRow1, iCol1, iRow2, iCol2)
        End Function

        Public Sub SetCellStyle(ByVal iRow As Integer, ByVal iCol As Integer, ByVal cs As CellStyle)
            SetCellTable(iRow, iCol, "S", cs)
        End Sub

        Public Sub SetCellImage(ByVal iRow As Integer, ByVal iCol As Integer, ByVal img As Image)
            SetCellTable(iRow, iCol, "I", img)
        End Sub

        Public Function GetCellImage(ByVal iRow As Integer, ByVal iCol As Integer) As Image
            Return CType(GetCellTable(iRow, iCol, "I"), Image)
        End Function

        ''' <summary>Empties every cell: data, styles, user data and images.</summary>
        Public Sub Clear()
            For Each r As Row In m_Rows
                r.m_htData.Clear()
                r.m_htStyle = Nothing
                r.m_htUserData = Nothing
                r.m_htImage = Nothing
            Next
            GridChanged(False)
        End Sub

        Public Sub RemoveItem(ByVal iRow As Integer)
            m_Rows.Remove(iRow)
        End Sub

        ''' <summary>
        ''' Sets the column count, fixed columns and widths from text of the form
        ''' "count,fixed,0,min,max,defaultWidth,Columns:0{Width:20;}" + Tab + "1{DataType:System.Boolean;}".
        ''' </summary>
        Public WriteOnly Property ColumnInfo() As String
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then Exit Property
                Dim iPos As Integer = value.IndexOf("Columns:")
                If iPos < 0 Then Exit Property
                Dim asHdr() As String = value.Substring(0, iPos).Split(","c)
                ' Only the count, the fixed count, the default width and the Width and DataType
                ' items are read here. Every other column property in the text is ignored, while
                ' C1FlexGrid restores those as well.
                m_Cols.Count = CInt(Val(asHdr(0)))
                m_Cols.Fixed = CInt(Val(asHdr(1)))
                If asHdr.Length > 5 AndAlso Val(asHdr(5)) > 0 Then m_Cols.DefaultSize = CInt(Val(asHdr(5)))
                For Each sCol As String In value.Substring(iPos + 8).Split(ControlChars.Tab)
                    Dim iBrace As Integer = sCol.IndexOf("{"c)
                    If iBrace < 0 Then Continue For
                    Dim iCol As Integer = CInt(Val(sCol.Substring(0, iBrace)))
                    If iCol < 0 OrElse iCol >= m_Cols.Count Then Continue For
                    For Each sItem As String In sCol.Substring(iBrace + 1).TrimEnd("}"c).Split(";"c)
                        Dim iColon As Integer = sItem.IndexOf(":"c)
                        If iColon < 0 Then Continue For
                        Dim sVal As String = sItem.Substring(iColon + 1).Trim(""""c)
                        Select Case sItem.Substring(0, iColon).Trim
                            Case "Width" : m_Cols(iCol).Width = CInt(Val(sVal))
                            Case "DataType" : m_Cols(iCol).DataType = Type.GetType(sVal)
                        End Select
                    Next
                Next
            End Set
        End Property
#End Region

#Region " Options "
        Public Property AllowEditing As Boolean = True

        ''' <summary>
        ''' Stored but never read in this stub. In C1FlexGrid, setting it shows a new-row template
        ''' at the bottom of the grid.
        ''' </summary>
        Public Property AllowAddNew As Boolean

        ''' <summary>When set, the Delete key removes the cursor row.</summary>
        Public Property AllowDelete As Boolean

        Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn

        Public Property AllowResizing As AllowResizingEnum = AllowResizingEnum.Columns

        Public Property AllowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns

        ''' <summary>Spill lets text run on over empty cells to its right.</summary>
        Public Property AllowMerging() As AllowMergingEnum
            Get
                Return m_eAllowMerging
            End Get
            Set(ByVal value As AllowMergingEnum)
                m_eAllowMerging = value
                GridChanged(False)
            End Set
        End Property

        Public Property FocusRect() As FocusRectEnum
            Get
                Return m_eFocusRect
            End Get
            Set(ByVal value As FocusRectEnum)
                m_eFocusRect = value
                GridChanged(False)
            End Set
        End Property

        Public Property HighLight() As HighLightEnum
            Get
                Return m_eHighLight
            End Get
            Set(ByVal value As HighLightEnum)
                m_eHighLight = value
                GridChanged(False)
            End Set
        End Property

        Public Property SelectionMode() As SelectionModeEnum
            Get
                Return m_eSelectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                m_eSelectionMode = value
                GridChanged(False)
            End Set
        End Property

        ''' <summary>FromCursor: typed letters move the cursor to the next row whose text starts with them.</summary>
        Public Property AutoSearch As AutoSearchEnum = AutoSearchEnum.None

        ''' <summary>OwnerDraw raises OwnerDrawCell for every cell painted.</summary>
        Public Property DrawMode() As DrawModeEnum
            Get
                Return m_eDrawMode
            End Get
            Set(ByVal value As DrawModeEnum)
                m_eDrawMode = value
                GridChanged(False)
            End Set
        End Property

        Public Property EditOptions As EditFlags

        Public Shadows Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return m_eBorderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                m_eBorderStyle = value
                GridChanged(False)
            End Set
        End Property

        ''' <summary>
        ''' Stored but never read in this stub. In C1FlexGrid it makes a data-bound grid size its
        ''' columns to their contents.
        ''' </summary>
        Public Property AutoResize As Boolean

        ''' <summary>The last column is widened to the right edge of the control.</summary>
        Public Property ExtendLastCol() As Boolean
            Get
                Return m_bExtendLastCol
            End Get
            Set(ByVal value As Boolean)
                m_bExtendLastCol = value
                GridChanged(False)
            End Set
        End Property

        ''' <summary>Shows a cell's full text in a tip when the mouse rests on a cell too narrow for it.</summary>
        Public Property ShowCellLabels() As Boolean
            Get
                Return m_bShowCellLabels
            End Get
            Set(ByVal value As Boolean)
                m_bShowCellLabels = value
                If Not value AndAlso m_ToolTip IsNot Nothing Then m_ToolTip.Hide(Me)
            End Set
        End Property

        Public Property ShowCursor() As Boolean
            Get
                Return m_bShowCursor
            End Get
            Set(ByVal value As Boolean)
                m_bShowCursor = value
                GridChanged(False)
            End Set
        End Property

        ''' <summary>Draws a triangle in the header of the sorted column.</summary>
        Public Property ShowSort() As Boolean
            Get
                Return m_bShowSort
            End Get
            Set(ByVal value As Boolean)
                m_bShowSort = value
                GridChanged(False)
            End Set
        End Property

        ''' <summary>False holds back painting (and scroll-bar updates) until it is set True again.</summary>
        Public Property Redraw() As Boolean
            Get
                Return m_bRedraw
            End Get
            Set(ByVal value As Boolean)
                m_bRedraw = value
                If value Then GridChanged(True)
            End Set
        End Property
#End Region

#Region " Cursor and selection "
        ''' <summary>The cursor row; -1 when there is none.</summary>
        Public Property Row() As Integer
            Get
                If m_iRow >= m_Rows.Count Then Return If(m_Rows.Count > m_Rows.Fixed, m_Rows.Count - 1, -1)
                Return m_iRow
            End Get
            Set(ByVal value As Integer)
                SetCursor(value, m_iCol)
            End Set
        End Property

        Public Property Col() As Integer
            Get
                If m_iCol >= m_Cols.Count Then Return m_Cols.Count - 1
                Return m_iCol
            End Get
            Set(ByVal value As Integer)
                SetCursor(Row, value)
            End Set
        End Property

        Public ReadOnly Property RowSel() As Integer
            Get
                If m_iRowSel >= m_Rows.Count Then Return Row
                Return m_iRowSel
            End Get
        End Property

        Public ReadOnly Property MouseRow() As Integer
            Get
                Return m_iMouseRow
            End Get
        End Property

        Public ReadOnly Property Selection() As CellRange
            Get
                If m_eSelectionMode = SelectionModeEnum.Row OrElse m_eSelectionMode = SelectionModeEnum.ListBox Then
                    Return New CellRange(Me, Row, m_Cols.Fixed, RowSel, m_Cols.Count - 1)
                End If
                Return New CellRange(Me, Row, Col, RowSel, Col)
            End Get
        End Property

        ''' <summary>Moves the cursor to the cell (row, col), as a click on it does.</summary>
        Public Overloads Sub [Select](ByVal iRow As Integer, ByVal iCol As Integer)
            SetCursor(iRow, iCol)
        End Sub

        Private Sub SetCursor(ByVal iRow As Integer, ByVal iCol As Integer)
            If iRow = m_iRow AndAlso iRow = m_iRowSel AndAlso iCol = m_iCol Then Exit Sub
            Dim objOld As CellRange = Selection
            m_iRow = iRow
            m_iRowSel = iRow
            m_iCol = iCol
            GridChanged(False)
            RaiseEvent RowColChange(Me, EventArgs.Empty)
            RaiseEvent AfterRowColChange(Me, New RangeEventArgs(objOld, Selection))
        End Sub

        Private Function IsSelected(ByVal r As Integer, ByVal c As Integer) As Boolean
            If r < m_Rows.Fixed OrElse c < m_Cols.Fixed Then Return False
            Select Case m_eSelectionMode
                Case SelectionModeEnum.ListBox
                    Return m_Rows(r).Selected
                Case SelectionModeEnum.Row
                    Return r = Row
                Case Else
                    Return r = Row AndAlso c = Col
            End Select
        End Function
#End Region

#Region " Find and sort "
        ''' <summary>First row from iRowStart whose cell in iCol holds the value; -1 when none.</summary>
        Public Function FindRow(ByVal objData As Object, ByVal iRowStart As Integer, ByVal iCol As Integer, ByVal bWrap As Boolean) As Integer
            Return FindRowWhere(iRowStart, bWrap, Function(r As Integer) ValuesEqual(Item(r, iCol), objData))
        End Function

        Public Function FindRow(ByVal sText As String, ByVal iRowStart As Integer, ByVal iCol As Integer, ByVal bCaseSensitive As Boolean, ByVal bFullMatch As Boolean, ByVal bWrap As Boolean) As Integer
            Dim eCmp As StringComparison = If(bCaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Return FindRowWhere(iRowStart, bWrap, _
                Function(r As Integer)
                    Dim o As Object = Item(r, iCol)
                    If o Is Nothing OrElse sText Is Nothing Then Return o Is Nothing AndAlso sText Is Nothing
                    If bFullMatch Then Return String.Equals(o.ToString, sText, eCmp)
                    Return o.ToString.StartsWith(sText, eCmp)
                End Function)
        End Function

        Private Function FindRowWhere(ByVal iRowStart As Integer, ByVal bWrap As Boolean, ByVal fnMatch As Func(Of Integer, Boolean)) As Integer
            If iRowStart < 0 Then iRowStart = 0
            For r As Integer = iRowStart To m_Rows.Count - 1
                If fnMatch(r) Then Return r
            Next
            If bWrap Then
                For r As Integer = m_Rows.Fixed To Math.Min(iRowStart, m_Rows.Count) - 1
                    If fnMatch(r) Then Return r
                Next
            End If
            Return -1
        End Function

        Private Shared Function IsNumber(ByVal o As Object) As Boolean
            Return TypeOf o Is Integer OrElse TypeOf o Is Long OrElse TypeOf o Is Short OrElse TypeOf o Is Byte _
                OrElse TypeOf o Is Single OrElse TypeOf o Is Double OrElse TypeOf o Is Decimal _
                OrElse TypeOf o Is UInteger OrElse TypeOf o Is ULong OrElse TypeOf o Is UShort OrElse TypeOf o Is SByte
        End Function

        Private Shared Function ValuesEqual(ByVal a As Object, ByVal b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is Nothing AndAlso b Is Nothing
            If IsNumber(a) AndAlso IsNumber(b) Then Return Convert.ToDouble(a) = Convert.ToDouble(b)
            Return a.Equals(b) OrElse a.ToString = b.ToString
        End Function

        Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            If a Is Nothing OrElse TypeOf a Is DBNull Then Return If(b Is Nothing OrElse TypeOf b Is DBNull, 0, -1)
            If b Is Nothing OrElse TypeOf b Is DBNull Then Return 1
            If IsNumber(a) AndAlso IsNumber(b) Then Return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b))
            If TypeOf a Is Date AndAlso TypeOf b Is Date Then Return CDate(a).CompareTo(CDate(b))
            Return String.Compare(a.ToString, b.ToString, StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>
        ''' Sorts the rows below the fixed ones by column iCol; equal rows keep their order. With
        ''' UseColSort the column's Sort gives the direction.
        ''' </summary>
        Public Sub Sort(ByVal eFlags As SortFlags, ByVal iCol As Integer)
            If (eFlags And SortFlags.UseColSort) <> 0 Then eFlags = m_Cols(iCol).Sort
            Dim iSign As Integer = If((eFlags And SortFlags.Descending) <> 0, -1, 1)
            Dim col As Column = m_Cols(iCol)
            Dim iFixed As Integer = Math.Min(m_Rows.Fixed, m_Rows.Count)
            Dim lstRows As New List(Of Row)
            For r As Integer = iFixed To m_Rows.Count - 1
                lstRows.Add(m_Rows(r))
            Next
            Dim lstSorted As List(Of Row) = lstRows.Select(Function(objRow, i) New KeyValuePair(Of Integer, Row)(i, objRow)) _
                .OrderBy(Function(kv) kv, Comparer(Of KeyValuePair(Of Integer, Row)).Create( _
                    Function(x, y)
                        Dim n As Integer = iSign * CompareValues(x.Value.m_htData(col), y.Value.m_htData(col))
                        If n = 0 Then n = x.Key.CompareTo(y.Key)
                        Return n
                    End Function)) _
                .Select(Function(kv) kv.Value).ToList
            m_Rows.m_alRows.RemoveRange(iFixed, lstSorted.Count)
            m_Rows.m_alRows.InsertRange(iFixed, lstSorted)
            GridChanged(True)
        End Sub

        ' A click on a header cell: sort that column the other way round.
        Private Sub SortByHeader(ByVal iCol As Integer)
            Dim eOrder As SortFlags = If(m_Cols(iCol).Sort = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending)
            Dim e As New SortColEventArgs(iCol, eOrder)
            RaiseEvent BeforeSort(Me, e)
            If e.Cancel Then Exit Sub
            For Each c As Column In m_Cols
                c.Sort = SortFlags.None
            Next
            m_Cols(iCol).Sort = eOrder
            Sort(eOrder, iCol)
            RaiseEvent AfterSort(Me, e)
        End Sub
#End Region

#Region " Layout and scrolling "
        Friend Sub GridChanged(ByVal bLayout As Boolean)
            If bLayout Then m_bLayoutDirty = True
            If m_bRedraw AndAlso Not m_bInInit Then
                If bLayout Then UpdateScrollBars()
                Invalidate()
            End If
        End Sub

        Private Sub EnsureLayout()
            If Not m_bLayoutDirty AndAlso m_aiRowY IsNot Nothing AndAlso m_aiRowY.Length = m_Rows.Count + 1 _
               AndAlso m_aiColX.Length = m_Cols.Count + 1 Then Exit Sub
            ReDim m_aiRowY(m_Rows.Count)
            For r As Integer = 0 To m_Rows.Count - 1
                m_aiRowY(r + 1) = m_aiRowY(r) + m_Rows(r).HeightDisplay
            Next
            ReDim m_aiColX(m_Cols.Count)
            For c As Integer = 0 To m_Cols.Count - 1
                m_aiColX(c + 1) = m_aiColX(c) + m_Cols(c).WidthDisplay
            Next
            m_bLayoutDirty = False
        End Sub

        Private ReadOnly Property FixedHeight() As Integer
            Get
                Return m_aiRowY(Math.Min(m_Rows.Fixed, m_Rows.Count))
            End Get
        End Property

        Private ReadOnly Property FixedWidth() As Integer
            Get
                Return m_aiColX(Math.Min(m_Cols.Fixed, m_Cols.Count))
            End Get
        End Property

        ' The client area less the scroll bars.
        Private ReadOnly Property ViewRect() As Rectangle
            Get
                Dim rc As Rectangle = ClientRectangle
                If m_vsb.Visible Then rc.Width -= m_vsb.Width
                If m_hsb.Visible Then rc.Height -= m_hsb.Height
                Return rc
            End Get
        End Property

        Private Sub UpdateScrollBars()
            EnsureLayout()
            Dim iH As Integer = m_aiRowY(m_Rows.Count)
            Dim iW As Integer = m_aiColX(m_Cols.Count)
            Dim rc As Rectangle = ClientRectangle
            Dim bV As Boolean = iH > rc.Height
            Dim bH As Boolean = iW > rc.Width - If(bV, m_vsb.Width, 0)
            If bH AndAlso Not bV Then bV = iH > rc.Height - m_hsb.Height
            m_vsb.Visible = bV
            m_hsb.Visible = bH
            Dim rcView As Rectangle = ViewRect
            If bV Then
                m_vsb.SetBounds(rc.Width - m_vsb.Width, 0, m_vsb.Width, rcView.Height)
                SetBar(m_vsb, iH - FixedHeight, rcView.Height - FixedHeight, m_iScrollY)
            Else
                m_iScrollY = 0
            End If
            If bH Then
                m_hsb.SetBounds(0, rc.Height - m_hsb.Height, rcView.Width, m_hsb.Height)
                SetBar(m_hsb, iW - FixedWidth, rcView.Width - FixedWidth, m_iScrollX)
            Else
                m_iScrollX = 0
            End If
        End Sub

        Private Sub SetBar(ByVal sb As ScrollBar, ByVal iContent As Integer, ByVal iPage As Integer, ByRef iPos As Integer)
            iPage = Math.Max(1, iPage)
            sb.Minimum = 0
            sb.Maximum = Math.Max(0, iContent - 1)
            sb.LargeChange = iPage
            sb.SmallChange = Math.Max(1, m_Rows.DefaultSize)
            iPos = Math.Max(0, Math.Min(iPos, iContent - iPage))
            sb.Value = iPos
        End Sub

        Private Sub ScrollTo(ByVal iX As Integer, ByVal iY As Integer)
            EnsureLayout()
            Dim objOld As CellRange = VisibleRange()
            Dim rcView As Rectangle = ViewRect
            iY = Math.Max(0, Math.Min(iY, m_aiRowY(m_Rows.Count) - rcView.Height))
            iX = Math.Max(0, Math.Min(iX, m_aiColX(m_Cols.Count) - rcView.Width))
            If iX = m_iScrollX AndAlso iY = m_iScrollY Then Exit Sub
            m_iScrollX = iX
            m_iScrollY = iY
            If m_vsb.Visible Then m_vsb.Value = Math.Min(iY, m_vsb.Maximum)
            If m_hsb.Visible Then m_hsb.Value = Math.Min(iX, m_hsb.Maximum)
            Invalidate()
            RaiseEvent AfterScroll(Me, New RangeEventArgs(objOld, VisibleRange()))
        End Sub

        Private Sub m_vsb_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles m_vsb.Scroll
            ScrollTo(m_iScrollX, e.NewValue)
        End Sub

        Private Sub m_hsb_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles m_hsb.Scroll
            ScrollTo(e.NewValue, m_iScrollY)
        End Sub

        Private Function VisibleRange() As CellRange
            Dim rcView As Rectangle = ViewRect
            Dim htTop As HitTestInfo = HitTest(FixedWidth, FixedHeight)
            Dim htBottom As HitTestInfo = HitTest(rcView.Right - 1, rcView.Bottom - 1)
            Return New CellRange(Me, htTop.Row, htTop.Column, If(htBottom.Row < 0, m_Rows.Count - 1, htBottom.Row), If(htBottom.Column < 0, m_Cols.Count - 1, htBottom.Column))
        End Function

        ''' <summary>The cell's rectangle in client pixels, after scrolling.</summary>
        Public Function GetCellRect(ByVal iRow As Integer, ByVal iCol As Integer) As Rectangle
            EnsureLayout()
            Dim iX As Integer = m_aiColX(iCol) - If(iCol >= m_Cols.Fixed, m_iScrollX, 0)
            Dim iY As Integer = m_aiRowY(iRow) - If(iRow >= m_Rows.Fixed, m_iScrollY, 0)
            Dim iW As Integer = m_aiColX(iCol + 1) - m_aiColX(iCol)
            If m_bExtendLastCol AndAlso iCol = m_Cols.Count - 1 Then iW = Math.Max(iW, ViewRect.Right - iX)
            Return New Rectangle(iX, iY, iW, m_aiRowY(iRow + 1) - m_aiRowY(iRow))
        End Function

        ''' <summary>Scrolls so that the cell can be seen.</summary>
        Public Sub ShowCell(ByVal iRow As Integer, ByVal iCol As Integer)
            If iRow < 0 OrElse iRow >= m_Rows.Count OrElse iCol < 0 OrElse iCol >= m_Cols.Count Then Exit Sub
            EnsureLayout()
            Dim rcView As Rectangle = ViewRect
            Dim iX As Integer = m_iScrollX, iY As Integer = m_iScrollY
            If iRow >= m_Rows.Fixed Then
                If m_aiRowY(iRow) - iY < FixedHeight Then iY = m_aiRowY(iRow) - FixedHeight
                If m_aiRowY(iRow + 1) - iY > rcView.Height Then iY = m_aiRowY(iRow + 1) - rcView.Height
            End If
            If iCol >= m_Cols.Fixed Then
                If m_aiColX(iCol) - iX < FixedWidth Then iX = m_aiColX(iCol) - FixedWidth
                If m_aiColX(iCol + 1) - iX > rcView.Width Then iX = m_aiColX(iCol + 1) - rcView.Width
            End If
            ScrollTo(iX, iY)
        End Sub

        ''' <summary>Row and column under a client point; -1 for either when outside the cells.</summary>
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestInfo
            EnsureLayout()
            Dim rcView As Rectangle = ViewRect
            If x < 0 OrElse y < 0 OrElse x >= rcView.Width OrElse y >= rcView.Height Then Return New HitTestInfo(-1, -1)
            Dim iCy As Integer = If(y < FixedHeight, y, y + m_iScrollY)
            Dim iCx As Integer = If(x < FixedWidth, x, x + m_iScrollX)
            Dim iRow As Integer = -1, iCol As Integer = -1
            For r As Integer = If(y < FixedHeight, 0, m_Rows.Fixed) To m_Rows.Count - 1
                If iCy >= m_aiRowY(r) AndAlso iCy < m_aiRowY(r + 1) Then iRow = r : Exit For
            Next
            For c As Integer = If(x < FixedWidth, 0, m_Cols.Fixed) To m_Cols.Count - 1
                If iCx >= m_aiColX(c) AndAlso iCx < m_aiColX(c + 1) Then iCol = c : Exit For
            Next
            If iCol < 0 AndAlso m_bExtendLastCol AndAlso m_Cols.Count > 0 AndAlso iCx >= m_aiColX(m_Cols.Count) Then iCol = m_Cols.Count - 1
            Return New HitTestInfo(iRow, iCol)
        End Function

        Public Function HitTest(ByVal pt As Point) As HitTestInfo
            Return HitTest(pt.X, pt.Y)
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If m_bRedraw AndAlso Not m_bInInit Then UpdateScrollBars()
        End Sub

        ' Mono leaves the scroll bars' old windows on screen when the grid's handle is made again
        ' (a form taken into a tab page): they are hidden first; the next resize shows them again.
        Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
            m_vsb.Visible = False
            m_hsb.Visible = False
            MyBase.OnHandleDestroyed(e)
        End Sub
#End Region

#Region " Sizing rows "
        Public Sub AutoSizeRow(ByVal iRow As Integer)
            AutoSizeRows(iRow, 0, iRow, m_Cols.Count - 1, 0, AutoSizeFlags.None)
        End Sub

        Public Sub AutoSizeRows()
            AutoSizeRows(0, 0, m_Rows.Count - 1, m_Cols.Count - 1, 0, AutoSizeFlags.None)
        End Sub

        ''' <summary>Sets row heights to fit the text of columns iCol1..iCol2; SameSize measures the first row only.</summary>
        Public Sub AutoSizeRows(ByVal iRow1 As Integer, ByVal iCol1 As Integer, ByVal iRow2 As Integer, ByVal iCol2 As Integer, ByVal iExtra As Integer, ByVal eFlags As AutoSizeFlags)
            EnsureLayout()
            Dim iSame As Integer = -1
            Using g As Graphics = CreateGraphics()
                For r As Integer = Math.Max(0, iRow1) To Math.Min(iRow2, m_Rows.Count - 1)
                    Dim iH As Integer = iSame
                    If iH < 0 Then
                        iH = m_Rows.DefaultSize
                        For c As Integer = Math.Max(0, iCol1) To Math.Min(iCol2, m_Cols.Count - 1)
                            Dim st As CellLook = GetLook(r, c)
                            Dim sText As String = GetCellText(r, c, st.Format)
                            If sText = "" OrElse Not m_Cols(c).Visible Then Continue For
                            Dim iW As Integer = If(st.WordWrap, Math.Max(1, m_aiColX(c + 1) - m_aiColX(c) - 4), Integer.MaxValue)
                            iH = Math.Max(iH, CInt(Math.Ceiling(g.MeasureString(sText, st.Font, iW).Height)) + 4 + iExtra)
                        Next
                        If (eFlags And AutoSizeFlags.SameSize) <> 0 Then iSame = iH
                    End If
                    m_Rows(r).Height = iH
                Next
            End Using
        End Sub
#End Region

#Region " Painting "
        ' A cell's look, taken from its own style, then its row's, its column's and Normal or Fixed.
        Private Structure CellLook
            Public BackColor As Color
            Public ForeColor As Color
            Public Font As Font
            Public Format As String
            Public WordWrap As Boolean
            Public TextAlign As TextAlignEnum
            Public Border As CellBorder
        End Structure

        Private Function GetLook(ByVal r As Integer, ByVal c As Integer) As CellLook
            Dim bFixed As Boolean = r < m_Rows.Fixed OrElse c < m_Cols.Fixed
            Dim lst As New List(Of CellStyle)
            Dim csCell As CellStyle = CType(GetCellTable(r, c, "S"), CellStyle)
            If csCell IsNot Nothing Then lst.Add(csCell)
            If m_Rows(r).Style IsNot Nothing Then lst.Add(m_Rows(r).Style)
            If Not bFixed AndAlso m_Cols(c).Style IsNot Nothing Then lst.Add(m_Cols(c).Style)
            lst.Add(If(bFixed, m_Styles.Fixed, m_Styles.Normal))
            If bFixed Then lst.Add(m_Styles.Normal)
            Dim st As New CellLook
            st.TextAlign = TextAlignEnum.GeneralCenter
            For i As Integer = lst.Count - 1 To 0 Step -1
                Dim cs As CellStyle = lst(i)
                If Not cs.BackColor.IsEmpty Then st.BackColor = cs.BackColor
                If Not cs.ForeColor.IsEmpty Then st.ForeColor = cs.ForeColor
                If cs.Font IsNot Nothing Then st.Font = cs.Font
                If cs.Format IsNot Nothing Then st.Format = cs.Format
                If cs.WordWrapSet.HasValue Then st.WordWrap = cs.WordWrapSet.Value
                If cs.TextAlignSet.HasValue Then st.TextAlign = cs.TextAlignSet.Value
                If cs.BorderSet IsNot Nothing Then st.Border = cs.BorderSet
            Next
            If r < m_Rows.Fixed Then
                If m_Cols(c).TextAlignFixedSet.HasValue Then
                    st.TextAlign = m_Cols(c).TextAlignFixedSet.Value
                ElseIf m_Cols(c).Style IsNot Nothing AndAlso m_Cols(c).Style.TextAlignSet.HasValue Then
                    st.TextAlign = m_Cols(c).Style.TextAlignSet.Value
                End If
            End If
            If st.Font Is Nothing Then st.Font = Font
            If st.ForeColor.IsEmpty Then st.ForeColor = ForeColor
            ' Any setting other than Never highlights the cell whether or not the grid has focus.
            ' C1FlexGrid's WithFocus setting highlights only while the grid has focus.
            If IsSelected(r, c) AndAlso m_eHighLight <> HighLightEnum.Never Then
                st.BackColor = m_Styles.Highlight.BackColor
                st.ForeColor = m_Styles.Highlight.ForeColor
            End If
            Return st
        End Function

        Private Function GetCellText(ByVal r As Integer, ByVal c As Integer, ByVal sFormat As String) As String
            Dim o As Object = m_Rows(r).m_htData(m_Cols(c))
            If o Is Nothing OrElse TypeOf o Is DBNull Then Return ""
            If r >= m_Rows.Fixed AndAlso Not String.IsNullOrEmpty(sFormat) AndAlso TypeOf o Is IFormattable Then
                Return DirectCast(o, IFormattable).ToString(sFormat, Nothing)
            End If
            Return o.ToString
        End Function

        Private Shared Function GetStringFormat(ByVal eAlign As TextAlignEnum, ByVal bNumber As Boolean, ByVal bWrap As Boolean) As StringFormat
            Dim sf As New StringFormat
            If Not bWrap Then sf.FormatFlags = StringFormatFlags.NoWrap
            sf.Trimming = StringTrimming.None
            Dim iH As Integer = CInt(eAlign) \ 3, iV As Integer = CInt(eAlign) Mod 3
            If iH = 3 Then iH = If(bNumber, 2, 0)
            sf.Alignment = CType(iH, StringAlignment)
            sf.LineAlignment = CType(iV, StringAlignment)
            Return sf
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not m_bRedraw Then Exit Sub
            EnsureLayout()
            Dim g As Graphics = e.Graphics
            Dim rcView As Rectangle = ViewRect
            g.Clear(BackColor)
            Dim iFR As Integer = Math.Min(m_Rows.Fixed, m_Rows.Count), iFC As Integer = Math.Min(m_Cols.Fixed, m_Cols.Count)
            Dim iFH As Integer = FixedHeight, iFW As Integer = FixedWidth
            ' Scrolling cells, then the fixed rows, the fixed columns and their corner.
            PaintRange(g, iFR, m_Rows.Count - 1, iFC, m_Cols.Count - 1, Rectangle.FromLTRB(iFW, iFH, rcView.Right, rcView.Bottom))
            PaintRange(g, 0, iFR - 1, iFC, m_Cols.Count - 1, Rectangle.FromLTRB(iFW, 0, rcView.Right, Math.Min(iFH, rcView.Bottom)))
            PaintRange(g, iFR, m_Rows.Count - 1, 0, iFC - 1, Rectangle.FromLTRB(0, iFH, Math.Min(iFW, rcView.Right), rcView.Bottom))
            PaintRange(g, 0, iFR - 1, 0, iFC - 1, Rectangle.FromLTRB(0, 0, Math.Min(iFW, rcView.Right), Math.Min(iFH, rcView.Bottom)))
            g.ResetClip()
            If m_eBorderStyle = Util.BaseControls.BorderStyleEnum.FixedSingle Then
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintRange(ByVal g As Graphics, ByVal r1 As Integer, ByVal r2 As Integer, ByVal c1 As Integer, ByVal c2 As Integer, ByVal rcClip As Rectangle)
            If r2 < r1 OrElse c2 < c1 OrElse rcClip.Width <= 0 OrElse rcClip.Height <= 0 Then Exit Sub
            g.SetClip(rcClip)
            For r As Integer = r1 To r2
                If Not m_Rows(r).Visible Then Continue For
                Dim rcRow As Rectangle = GetCellRect(r, c1)
                If rcRow.Bottom <= rcClip.Top Then Continue For
                If rcRow.Top >= rcClip.Bottom Then Exit For
                ' Backgrounds first, so that text spilling over empty neighbours is not covered.
                For c As Integer = c1 To c2
                    Dim rc As Rectangle = GetCellRect(r, c)
                    If rc.Width > 0 AndAlso rc.Right > rcClip.Left AndAlso rc.Left < rcClip.Right Then DrawCellBack(g, r, c, rc)
                Next
                For c As Integer = c1 To c2
                    Dim rc As Rectangle = GetCellRect(r, c)
                    If rc.Width > 0 AndAlso rc.Left < rcClip.Right Then DrawCellContent(g, r, c, rc, c2)
                Next
            Next
        End Sub

        Private Sub DrawCellBack(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle)
            Dim st As CellLook = GetLook(r, c)
            Using br As New SolidBrush(st.BackColor)
                g.FillRectangle(br, rc)
            End Using
            If st.Border IsNot Nothing AndAlso st.Border.Style <> BorderStyleEnum.None AndAlso st.Border.Width > 0 Then
                Using pen As New Pen(st.Border.Color, st.Border.Width)
                    If st.Border.Style = BorderStyleEnum.Dotted Then pen.DashStyle = DashStyle.Dot
                    If st.Border.Direction <> BorderDirEnum.Horizontal Then g.DrawLine(pen, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
                    If st.Border.Direction <> BorderDirEnum.Vertical Then g.DrawLine(pen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
                End Using
            End If
        End Sub

        Private Sub DrawCellContent(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle, ByVal iLastCol As Integer)
            Dim st As CellLook = GetLook(r, c)
            Dim o As Object = m_Rows(r).m_htData(m_Cols(c))
            Dim rcText As Rectangle = Rectangle.Inflate(rc, -2, -1)
            Dim img As Image = CType(GetCellTable(r, c, "I"), Image)
            If img IsNot Nothing Then
                g.DrawImage(img, rcText.Left, rcText.Top + (rcText.Height - img.Height) \ 2, img.Width, img.Height)
                rcText = Rectangle.FromLTRB(rcText.Left + img.Width + 2, rcText.Top, rcText.Right, rcText.Bottom)
            End If
            If r >= m_Rows.Fixed AndAlso m_Cols(c).DataType Is GetType(Boolean) Then
                Dim rcChk As New Rectangle(rc.Left + (rc.Width - 13) \ 2, rc.Top + (rc.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, rcChk, If(TypeOf o Is Boolean AndAlso CBool(o), ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
            Else
                Dim sText As String = GetCellText(r, c, st.Format)
                If sText <> "" Then
                    ' Spill: text runs on over the empty cells to its right.
                    If (m_eAllowMerging = AllowMergingEnum.Spill OrElse m_Rows(r).AllowMerging) AndAlso r >= m_Rows.Fixed Then
                        Dim cNext As Integer = c + 1
                        While cNext <= iLastCol AndAlso m_Rows(r).m_htData(m_Cols(cNext)) Is Nothing
                            rcText.Width += GetCellRect(r, cNext).Width
                            cNext += 1
                        End While
                    End If
                    Using br As New SolidBrush(st.ForeColor), sf As StringFormat = GetStringFormat(st.TextAlign, IsNumber(o), st.WordWrap)
                        g.DrawString(sText, st.Font, br, rcText, sf)
                    End Using
                End If
            End If
            If m_bShowSort AndAlso r = m_Rows.Fixed - 1 AndAlso m_Cols(c).Sort <> SortFlags.None Then
                Dim iX As Integer = rc.Right - 10, iY As Integer = rc.Top + rc.Height \ 2
                Dim apt() As Point = If(m_Cols(c).Sort = SortFlags.Ascending, _
                    New Point() {New Point(iX, iY + 2), New Point(iX + 6, iY + 2), New Point(iX + 3, iY - 2)}, _
                    New Point() {New Point(iX, iY - 2), New Point(iX + 6, iY - 2), New Point(iX + 3, iY + 2)})
                g.FillPolygon(SystemBrushes.ControlDarkDark, apt)
            End If
            If r = Row AndAlso c = Col AndAlso m_eFocusRect <> FocusRectEnum.None AndAlso Focused AndAlso r >= m_Rows.Fixed Then
                ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(rc, -1, -1))
            End If
            ' Raised only after the stub has painted the cell itself. C1FlexGrid raises
            ' OwnerDrawCell before painting, so a handler can change the cell's style or draw the
            ' cell instead.
            If m_eDrawMode = DrawModeEnum.OwnerDraw Then RaiseEvent OwnerDrawCell(Me, New OwnerDrawCellEventArgs(g, rc, r, c))
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
#End Region

#Region " Mouse "
        ' The column whose right edge (in the header) or the row whose bottom edge (in the fixed
        ' column) is within 3 pixels of the point; -1 when none.
        Private Function EdgeAt(ByVal pt As Point, ByVal bColumn As Boolean) As Integer
            EnsureLayout()
            If bColumn Then
                If pt.Y >= FixedHeight OrElse (AllowResizing And AllowResizingEnum.Columns) = 0 Then Return -1
                For c As Integer = 0 To m_Cols.Count - 1
                    If m_Cols(c).Visible AndAlso Math.Abs(GetCellRect(0, c).Right - pt.X) <= 3 Then Return c
                Next
            Else
                If pt.X >= FixedWidth OrElse (AllowResizing And AllowResizingEnum.Rows) = 0 Then Return -1
                For r As Integer = 0 To m_Rows.Count - 1
                    If m_Rows(r).Visible AndAlso Math.Abs(GetCellRect(r, 0).Bottom - pt.Y) <= 3 Then Return r
                Next
            End If
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim eBefore As New BeforeMouseDownEventArgs(e)
            RaiseEvent BeforeMouseDown(Me, eBefore)
            If eBefore.Cancel Then Exit Sub
            If m_txtEdit IsNot Nothing AndAlso m_txtEdit.Visible Then FinishEdit(True)
            If CanFocus Then Focus()
            m_iHeaderCol = -1
            m_bDragging = False
            Dim ht As HitTestInfo = HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Left Then
                m_iResizeCol = EdgeAt(e.Location, True)
                If m_iResizeCol >= 0 Then
                    m_iResizeStart = e.X : m_iResizeOrig = m_Cols(m_iResizeCol).WidthDisplay
                    MyBase.OnMouseDown(e)
                    Exit Sub
                End If
                m_iResizeRow = EdgeAt(e.Location, False)
                If m_iResizeRow >= 0 Then
                    Dim eRow As New RowColEventArgs(m_iResizeRow, -1)
                    RaiseEvent BeforeResizeRow(Me, eRow)
                    If eRow.Cancel Then
                        m_iResizeRow = -1
                    Else
                        m_iResizeStart = e.Y : m_iResizeOrig = m_Rows(m_iResizeRow).HeightDisplay
                        MyBase.OnMouseDown(e)
                        Exit Sub
                    End If
                End If
            End If
            If ht.Row >= 0 AndAlso ht.Row < m_Rows.Fixed AndAlso ht.Column >= m_Cols.Fixed Then
                If e.Button = MouseButtons.Left Then m_iHeaderCol = ht.Column : m_ptDown = e.Location
            ElseIf ht.Row >= m_Rows.Fixed AndAlso ht.Column >= 0 Then
                ' Only Ctrl toggling is handled here, and Shift does not extend a range.
                ' C1FlexGrid's ListBox mode also takes Shift for ranges.
                If m_eSelectionMode = SelectionModeEnum.ListBox Then
                    If (ModifierKeys And Keys.Control) = 0 Then
                        For Each objRow As Row In m_Rows
                            objRow.Selected = False
                        Next
                        m_Rows(ht.Row).Selected = True
                    Else
                        m_Rows(ht.Row).Selected = Not m_Rows(ht.Row).Selected
                    End If
                End If
                SetCursor(ht.Row, Math.Max(ht.Column, m_Cols.Fixed))
                ' A click on a check box cell flips it, where editing is allowed.
                If e.Button = MouseButtons.Left AndAlso m_Cols(Col).DataType Is GetType(Boolean) AndAlso CanEdit(ht.Row, ht.Column) Then
                    Item(ht.Row, ht.Column) = Not (TypeOf Item(ht.Row, ht.Column) Is Boolean AndAlso CBool(Item(ht.Row, ht.Column)))
                    RaiseEvent AfterEdit(Me, New RowColEventArgs(ht.Row, ht.Column))
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If m_iResizeCol >= 0 Then
                m_Cols(m_iResizeCol).Width = Math.Max(1, m_iResizeOrig + e.X - m_iResizeStart)
            ElseIf m_iResizeRow >= 0 Then
                Dim iH As Integer = Math.Max(Math.Max(1, m_Rows.MinSize), m_iResizeOrig + e.Y - m_iResizeStart)
                If m_Rows.MaxSize > 0 Then iH = Math.Min(iH, m_Rows.MaxSize)
                m_Rows(m_iResizeRow).Height = iH
            ElseIf m_iHeaderCol >= 0 AndAlso Not m_bDragging AndAlso AllowDragging <> AllowDraggingEnum.None _
                   AndAlso Math.Abs(e.X - m_ptDown.X) > 4 Then
                Dim eDrag As New DragRowColEventArgs(m_iHeaderCol, m_iHeaderCol)
                RaiseEvent BeforeDragColumn(Me, eDrag)
                m_bDragging = Not eDrag.Cancel
                If Not m_bDragging Then m_iHeaderCol = -1
            ElseIf EdgeAt(e.Location, True) >= 0 Then
                Cursor.Current = Cursors.VSplit
            ElseIf EdgeAt(e.Location, False) >= 0 Then
                Cursor.Current = Cursors.HSplit
            End If
            Dim ht As HitTestInfo = HitTest(e.X, e.Y)
            If ht.Row <> m_iMouseRow OrElse ht.Column <> m_iMouseCol Then
                m_iMouseRow = ht.Row
                m_iMouseCol = ht.Column
                RaiseEvent MouseHoverCell(Me, EventArgs.Empty)
                ShowCellLabel(ht)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Private Sub ShowCellLabel(ByVal ht As HitTestInfo)
            If Not m_bShowCellLabels Then Exit Sub
            If m_ToolTip Is Nothing Then m_ToolTip = New ToolTip
            m_ToolTip.Hide(Me)
            If ht.Row < 0 OrElse ht.Column < 0 Then Exit Sub
            Dim st As CellLook = GetLook(ht.Row, ht.Column)
            Dim sText As String = GetCellText(ht.Row, ht.Column, st.Format)
            Dim rc As Rectangle = GetCellRect(ht.Row, ht.Column)
            If sText <> "" AndAlso TextRenderer.MeasureText(sText, st.Font).Width > rc.Width - 4 Then
                m_ToolTip.Show(sText, Me, rc.Left, rc.Bottom, 3000)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If m_iResizeCol >= 0 Then
                Dim iCol As Integer = m_iResizeCol
                m_iResizeCol = -1
                RaiseEvent AfterResizeColumn(Me, New RowColEventArgs(-1, iCol))
            ElseIf m_iResizeRow >= 0 Then
                Dim iRow As Integer = m_iResizeRow
                m_iResizeRow = -1
                RaiseEvent AfterResizeRow(Me, New RowColEventArgs(iRow, -1))
            ElseIf m_iHeaderCol >= 0 Then
                Dim iFrom As Integer = m_iHeaderCol
                m_iHeaderCol = -1
                Dim ht As HitTestInfo = HitTest(e.X, e.Y)
                If m_bDragging Then
                    m_bDragging = False
                    If ht.Column >= m_Cols.Fixed AndAlso ht.Column <> iFrom Then
                        m_Cols(iFrom).Move(ht.Column)
                        RaiseEvent AfterDragColumn(Me, New DragRowColEventArgs(iFrom, ht.Column))
                    End If
                ElseIf ht.Column = iFrom AndAlso AllowSorting <> AllowSortingEnum.None Then
                    SortByHeader(iFrom)
                End If
            End If
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            m_iMouseRow = -1
            m_iMouseCol = -1
            If m_ToolTip IsNot Nothing Then m_ToolTip.Hide(Me)
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            ScrollTo(m_iScrollX, m_iScrollY - Math.Sign(e.Delta) * 3 * m_Rows.DefaultSize)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            StartEdit(Row, Col)
        End Sub
#End Region

#Region " Keyboard and editing "
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Private Function NextVisibleRow(ByVal iRow As Integer, ByVal iStep As Integer) As Integer
            Dim r As Integer = iRow
            Do
                r += iStep
                If r < m_Rows.Fixed OrElse r >= m_Rows.Count Then Return iRow
            Loop Until m_Rows(r).Visible
            Return r
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse m_Rows.Count <= m_Rows.Fixed Then Exit Sub
            Dim iPage As Integer = Math.Max(1, (ViewRect.Height - FixedHeight) \ Math.Max(1, m_Rows.DefaultSize))
            Dim iRow As Integer = Math.Max(Row, m_Rows.Fixed), iCol As Integer = Col
            Select Case e.KeyCode
                Case Keys.Up : iRow = NextVisibleRow(iRow, -1)
                Case Keys.Down : iRow = NextVisibleRow(iRow, 1)
                Case Keys.PageUp : iRow = Math.Max(m_Rows.Fixed, iRow - iPage)
                Case Keys.PageDown : iRow = Math.Min(m_Rows.Count - 1, iRow + iPage)
                Case Keys.Home : iRow = m_Rows.Fixed
                Case Keys.End : iRow = m_Rows.Count - 1
                Case Keys.Left : iCol = Math.Max(m_Cols.Fixed, iCol - 1)
                Case Keys.Right : iCol = Math.Min(m_Cols.Count - 1, iCol + 1)
                ' Enter opens the editor here. In C1FlexGrid, Enter moves the cursor by default,
                ' and typing a character starts editing, which this stub never does: typed
                ' characters only feed AutoSearch.
                Case Keys.F2, Keys.Enter
                    StartEdit(Row, Col)
                    Exit Sub
                Case Keys.Delete
                    If AllowDelete AndAlso Row >= m_Rows.Fixed Then m_Rows.Remove(Row)
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
            e.Handled = True
            SetCursor(iRow, iCol)
            ShowCell(iRow, iCol)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse AutoSearch = AutoSearchEnum.None OrElse Char.IsControl(e.KeyChar) Then Exit Sub
            If Now.Subtract(m_dtmSearch).TotalSeconds > 1 Then m_sSearch = ""
            m_dtmSearch = Now
            m_sSearch &= e.KeyChar
            Dim iFound As Integer = FindRow(m_sSearch, Math.Max(Row, m_Rows.Fixed), Col, False, False, True)
            If iFound >= 0 Then
                SetCursor(iFound, Col)
                ShowCell(iFound, Col)
            End If
        End Sub

        Private Function CanEdit(ByVal iRow As Integer, ByVal iCol As Integer) As Boolean
            Return AllowEditing AndAlso iRow >= m_Rows.Fixed AndAlso iRow < m_Rows.Count AndAlso iCol >= m_Cols.Fixed _
                AndAlso iCol < m_Cols.Count AndAlso m_Cols(iCol).AllowEditing
        End Function

        ''' <summary>Opens a text box over the cell; Enter keeps the text and raises AfterEdit, Escape drops it.</summary>
        Private Sub StartEdit(ByVal iRow As Integer, ByVal iCol As Integer)
            If Not CanEdit(iRow, iCol) OrElse m_Cols(iCol).DataType Is GetType(Boolean) Then Exit Sub
            ' ComboList "..." opens no text editor: the forms act on the cell's DoubleClick.
            If m_Cols(iCol).ComboList = "..." Then Exit Sub
            ShowCell(iRow, iCol)
            If m_txtEdit Is Nothing Then
                m_txtEdit = New TextBox
                m_txtEdit.BorderStyle = Windows.Forms.BorderStyle.None
                Controls.Add(m_txtEdit)
            End If
            m_iEditRow = iRow
            m_iEditCol = iCol
            Dim o As Object = Item(iRow, iCol)
            m_txtEdit.Text = If(o Is Nothing, "", o.ToString)
            m_txtEdit.Font = GetLook(iRow, iCol).Font
            m_txtEdit.Bounds = Rectangle.Inflate(GetCellRect(iRow, iCol), -1, -1)
            m_txtEdit.Visible = True
            m_txtEdit.Focus()
            m_txtEdit.SelectAll()
        End Sub

        Private Sub FinishEdit(ByVal bKeep As Boolean)
            If m_iEditRow < 0 Then Exit Sub
            Dim iRow As Integer = m_iEditRow, iCol As Integer = m_iEditCol
            m_iEditRow = -1
            m_txtEdit.Visible = False
            If bKeep AndAlso iRow < m_Rows.Count AndAlso iCol < m_Cols.Count Then
                ' The edited text is stored as a String. C1FlexGrid converts the edited value to
                ' the column's DataType.
                Item(iRow, iCol) = m_txtEdit.Text
                RaiseEvent AfterEdit(Me, New RowColEventArgs(iRow, iCol))
            End If
            If CanFocus Then Focus()
        End Sub

        Private Sub m_txtEdit_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_txtEdit.KeyDown
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
                e.Handled = True
                FinishEdit(e.KeyCode = Keys.Enter)
            End If
        End Sub

        Private Sub m_txtEdit_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles m_txtEdit.LostFocus
            FinishEdit(True)
        End Sub
#End Region

        Friend Sub OnAfterAddRow(ByVal iRow As Integer)
            RaiseEvent AfterAddRow(Me, New RowColEventArgs(iRow, -1))
        End Sub

        Friend Sub OnAfterDeleteRow(ByVal iRow As Integer)
            RaiseEvent AfterDeleteRow(Me, New RowColEventArgs(iRow, -1))
        End Sub

    End Class

End Namespace
