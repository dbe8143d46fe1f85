' Stand-in for DevExpress (DevExpress.XtraGrid and its Views, Columns namespaces): a grid control
' whose main view shows a DataTable or DataView in a WinForms DataGridView, with the columns,
' formats and options the code sets, and gives back rows by row handle (the row's display index).
Imports System.Xml.Linq
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Namespace DevExpress.XtraGrid

    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Public Const InvalidRowHandle As Integer = Integer.MinValue

        Private ReadOnly m_dgv As New DataGridView
        Private ReadOnly m_lblNavigator As New Label
        Private ReadOnly m_colViews As New ViewRepositoryCollection
        Private m_oDataSource As Object
        Private m_oMainView As BaseView

        Public Sub New()
            With m_dgv
                .Dock = DockStyle.Fill
                .AutoGenerateColumns = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .RowHeadersWidth = 20
                .BackgroundColor = SystemColors.Window
            End With
            With m_lblNavigator
                .Dock = DockStyle.Bottom
                .Height = 18
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = False
            End With
            Controls.Add(m_dgv)
            Controls.Add(m_lblNavigator)
            AddHandler m_dgv.DoubleClick, Sub(sender As Object, e As EventArgs) OnDoubleClick(e)
            AddHandler m_dgv.CurrentCellChanged, Sub(sender As Object, e As EventArgs) ShowNavigator()
            AddHandler m_dgv.RowsAdded, Sub(sender As Object, e As DataGridViewRowsAddedEventArgs) ShowNavigator()
            AddHandler m_dgv.RowsRemoved, Sub(sender As Object, e As DataGridViewRowsRemovedEventArgs) ShowNavigator()
        End Sub

        Friend ReadOnly Property Grid() As DataGridView
            Get
                Return m_dgv
            End Get
        End Property

        ''' <summary>A DataTable or DataView; the main view shows its rows.</summary>
        Public Property DataSource() As Object
            Get
                Return m_oDataSource
            End Get
            Set(ByVal value As Object)
                m_oDataSource = value
                ForceInitialize()
            End Set
        End Property

        Public Property MainView() As BaseView
            Get
                Return m_oMainView
            End Get
            Set(ByVal value As BaseView)
                m_oMainView = value
                If value IsNot Nothing AndAlso value.GridControl IsNot Me Then value.GridControl = Me
                ForceInitialize()
            End Set
        End Property

        Public ReadOnly Property ViewCollection() As ViewRepositoryCollection
            Get
                Return m_colViews
            End Get
        End Property

        ''' <summary>Shows a record position line under the rows.</summary>
        Public Property UseEmbeddedNavigator() As Boolean
            Get
                Return m_lblNavigator.Visible
            End Get
            Set(ByVal value As Boolean)
                ' The navigator here is only a text line such as " Record 3 of 10", refreshed when
                ' the current cell or the row count changes. DevExpress instead shows a bar with
                ' buttons for moving through, adding and removing records.
                m_lblNavigator.Visible = value
                ShowNavigator()
            End Set
        End Property

        Public Property ShowOnlyPredefinedDetails() As Boolean

        ''' <summary>Binds the main view to the data source now.</summary>
        Public Sub ForceInitialize()
            Dim gdv As GridView = TryCast(m_oMainView, GridView)
            If gdv IsNot Nothing AndAlso gdv.GridControl Is Me Then gdv.Bind(m_oDataSource)
        End Sub

        Public Sub RefreshDataSource()
            If m_oMainView IsNot Nothing Then m_oMainView.RefreshData()
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            m_dgv.ContextMenuStrip = ContextMenuStrip
        End Sub

        Private Sub ShowNavigator()
            If Not m_lblNavigator.Visible Then Return
            Dim iRow As Integer = If(m_dgv.CurrentCell Is Nothing, 0, m_dgv.CurrentCell.RowIndex + 1)
            m_lblNavigator.Text = String.Format(" Record {0} of {1}", iRow, m_dgv.Rows.Count)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ForceInitialize()
        End Sub
    End Class

    Public Class ViewRepositoryCollection
        Inherits DevExpress.XtraEditors.Controls.ItemCollection(Of BaseView)
    End Class

    ''' <summary>Which columns a restored layout adds (RemoveOldColumns False) or drops (AddNewColumns False).</summary>
    Public Class OptionsColumnLayout
        Public Property AddNewColumns() As Boolean = True
        Public Property RemoveOldColumns() As Boolean = True
    End Class

    Public Class OptionsLayoutGrid
        Private ReadOnly m_oColumns As New OptionsColumnLayout

        Public ReadOnly Property Columns() As OptionsColumnLayout
            Get
                Return m_oColumns
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private m_grid As GridControl

        Public Property Name() As String

        Public Property GridControl() As GridControl
            Get
                Return m_grid
            End Get
            Set(ByVal value As GridControl)
                If m_grid Is value Then Return
                m_grid = value
                OnGridControlChanged()
                If value IsNot Nothing AndAlso value.MainView Is Nothing Then value.MainView = Me
            End Set
        End Property

        Protected MustOverride Sub OnGridControlChanged()
        Public MustOverride Sub RefreshData()
        Public MustOverride Sub SaveLayoutToXml(ByVal xmlFile As String)
        Public MustOverride Sub RestoreLayoutFromXml(ByVal xmlFile As String)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    Public Enum FixedStyle
        None = 0
        Left = 1
        Right = 2
    End Enum

    Public Class OptionsColumn
        Public Property AllowIncrementalSearch() As Boolean = True
    End Class

    ''' <summary>A column of a view, bound to the data column named FieldName.</summary>
    Public Class GridColumn
        Inherits Component

        Private ReadOnly m_oDisplayFormat As New FormatInfo
        Private ReadOnly m_oOptionsColumn As New OptionsColumn
        Private m_sCaption As String = String.Empty
        Private m_iWidth As Integer = 75
        Private m_bVisible As Boolean = True
        Private m_eFixed As FixedStyle
        Private m_dgvc As DataGridViewColumn

        Public Sub New()
            AddHandler m_oDisplayFormat.Changed, Sub(sender As Object, e As EventArgs) Apply()
        End Sub

        Public Property Name() As String
        Public Property FieldName() As String

        Public Property Caption() As String
            Get
                Return m_sCaption
            End Get
            Set(ByVal value As String)
                m_sCaption = value
                Apply()
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return m_iWidth
            End Get
            Set(ByVal value As Integer)
                m_iWidth = value
                Apply()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return m_bVisible
            End Get
            Set(ByVal value As Boolean)
                m_bVisible = value
                Apply()
            End Set
        End Property

        Public Property Fixed() As FixedStyle
            Get
                Return m_eFixed
            End Get
            Set(ByVal value As FixedStyle)
                m_eFixed = value
                Apply()
            End Set
        End Property

        Public ReadOnly Property DisplayFormat() As FormatInfo
            Get
                Return m_oDisplayFormat
            End Get
        End Property

        Public ReadOnly Property OptionsColumn() As OptionsColumn
            Get
                Return m_oOptionsColumn
            End Get
        End Property

        ''' <summary>The DataGridView column showing this column.</summary>
        Friend Property GridColumn() As DataGridViewColumn
            Get
                Return m_dgvc
            End Get
            Set(ByVal value As DataGridViewColumn)
                m_dgvc = value
                Apply()
            End Set
        End Property

        ''' <summary>Takes the width the DataGridView column was sized to.</summary>
        Friend Sub TakeWidth()
            If m_dgvc IsNot Nothing Then m_iWidth = m_dgvc.Width
        End Sub

        Private Sub Apply()
            If m_dgvc Is Nothing Then Return
            m_dgvc.HeaderText = If(String.IsNullOrEmpty(m_sCaption), FieldName, m_sCaption)
            m_dgvc.Width = m_iWidth
            m_dgvc.Visible = m_bVisible
            ' Only FixedStyle.Left has an effect, by freezing the column. FixedStyle.Right is
            ' ignored here, whereas DevExpress keeps such a column pinned to the right edge of the
            ' view.
            m_dgvc.Frozen = (m_eFixed = FixedStyle.Left)
            m_dgvc.DefaultCellStyle.Format = m_oDisplayFormat.EffectiveFormat
        End Sub
    End Class

    ''' <summary>The columns of a view; Item(fieldName) finds a column by its FieldName.</summary>
    Public Class GridColumnCollection
        Inherits DevExpress.XtraEditors.Controls.ItemCollection(Of GridColumn)

        Default Public Overloads ReadOnly Property Item(ByVal fieldName As String) As GridColumn
            Get
                For Each oColumn As GridColumn In Me
                    If String.Compare(oColumn.FieldName, fieldName, True) = 0 Then Return oColumn
                Next
                Return Nothing
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.BandedGrid

    Public Class BandedGridColumn
        Inherits GridColumn
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid.ViewInfo

    Public Class GridHitInfo
        Private ReadOnly m_bInRow As Boolean
        Private ReadOnly m_bInRowCell As Boolean
        Private ReadOnly m_iRowHandle As Integer

        Friend Sub New(ByVal bInRow As Boolean, ByVal bInRowCell As Boolean, ByVal iRowHandle As Integer)
            m_bInRow = bInRow
            m_bInRowCell = bInRowCell
            m_iRowHandle = iRowHandle
        End Sub

        Public ReadOnly Property InRow() As Boolean
            Get
                Return m_bInRow
            End Get
        End Property

        Public ReadOnly Property InRowCell() As Boolean
            Get
                Return m_bInRowCell
            End Get
        End Property

        Public ReadOnly Property RowHandle() As Integer
            Get
                Return m_iRowHandle
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    ''' <summary>Options whose change the view applies to its DataGridView at once.</summary>
    Public MustInherit Class GridOptionsBase
        Friend Event Changed As EventHandler

        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class GridOptionsBehavior
        Inherits GridOptionsBase

        Private m_bEditable As Boolean = True
        Private m_bReadOnly As Boolean
        Private m_eAllowAddRows As DefaultBoolean = DefaultBoolean.Default

        ''' <summary>
        ''' AllowDeleteRows, AllowFixedGroups and AllowIncrementalSearch are only stored and never
        ''' read in this stub. In DevExpress they change what the view lets the user do.
        ''' </summary>
        Public Property AllowDeleteRows() As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowFixedGroups() As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowIncrementalSearch() As Boolean

        Public Property Editable() As Boolean
            Get
                Return m_bEditable
            End Get
            Set(ByVal value As Boolean)
                m_bEditable = value
                OnChanged()
            End Set
        End Property

        Public Property [ReadOnly]() As Boolean
            Get
                Return m_bReadOnly
            End Get
            Set(ByVal value As Boolean)
                m_bReadOnly = value
                OnChanged()
            End Set
        End Property

        Public Property AllowAddRows() As DefaultBoolean
            Get
                Return m_eAllowAddRows
            End Get
            Set(ByVal value As DefaultBoolean)
                m_eAllowAddRows = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class GridOptionsView
        Inherits GridOptionsBase

        Private m_bColumnAutoWidth As Boolean = True

        ''' <summary>
        ''' ShowGroupPanel and ShowAutoFilterRow are only stored, and this stub never shows a group
        ''' panel or a filter row. DevExpress shows the group panel when ShowGroupPanel is True,
        ''' which is its default.
        ''' </summary>
        Public Property ShowGroupPanel() As Boolean = True
        Public Property ShowAutoFilterRow() As Boolean

        ''' <summary>True: the columns share the grid's width; False: each keeps its own width.</summary>
        Public Property ColumnAutoWidth() As Boolean
            Get
                Return m_bColumnAutoWidth
            End Get
            Set(ByVal value As Boolean)
                m_bColumnAutoWidth = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class GridOptionsCustomization
        Inherits GridOptionsBase

        Private m_bAllowColumnMoving As Boolean = True
        Private m_bAllowRowSizing As Boolean
        Private m_bAllowSort As Boolean = True

        ''' <summary>
        ''' AllowGroup, AllowQuickHideColumns and AllowFilter are only stored and have no effect
        ''' here. This stub offers the user no grouping, filtering or quick hiding of columns,
        ''' unlike DevExpress.
        ''' </summary>
        Public Property AllowGroup() As Boolean = True
        Public Property AllowQuickHideColumns() As Boolean = True
        Public Property AllowFilter() As Boolean = True

        Public Property AllowColumnMoving() As Boolean
            Get
                Return m_bAllowColumnMoving
            End Get
            Set(ByVal value As Boolean)
                m_bAllowColumnMoving = value
                OnChanged()
            End Set
        End Property

        Public Property AllowRowSizing() As Boolean
            Get
                Return m_bAllowRowSizing
            End Get
            Set(ByVal value As Boolean)
                m_bAllowRowSizing = value
                OnChanged()
            End Set
        End Property

        Public Property AllowSort() As Boolean
            Get
                Return m_bAllowSort
            End Get
            Set(ByVal value As Boolean)
                m_bAllowSort = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class PopupMenuShowingEventArgs
        Inherits EventArgs

        Private ReadOnly m_oMenu As DXPopupMenu

        Friend Sub New(ByVal oMenu As DXPopupMenu)
            m_oMenu = oMenu
        End Sub

        Public ReadOnly Property Menu() As DXPopupMenu
            Get
                Return m_oMenu
            End Get
        End Property
    End Class

    Public Delegate Sub PopupMenuShowingEventHandler(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs)

    ''' <summary>
    ''' The table view: one DataGridView column per GridColumn (made from the data columns when the
    ''' view has none), rows in display order. A row handle is the row's index on screen.
    ''' </summary>
    Public Class GridView
        Inherits BaseView

        Private ReadOnly m_colColumns As New GridColumnCollection
        Private ReadOnly m_oOptionsBehavior As New GridOptionsBehavior
        Private ReadOnly m_oOptionsView As New GridOptionsView
        Private ReadOnly m_oOptionsCustomization As New GridOptionsCustomization
        Private ReadOnly m_oOptionsLayout As New OptionsLayoutGrid
        Private m_dgv As DataGridView
        Private m_bSuspendColumns As Boolean

        Public Event PopupMenuShowing As PopupMenuShowingEventHandler
        Public Event DoubleClick As EventHandler
        Public Event KeyDown As KeyEventHandler

        Public Sub New()
            AddHandler m_colColumns.Changed, Sub(sender As Object, e As EventArgs) BuildColumns()
            AddHandler m_oOptionsBehavior.Changed, Sub(sender As Object, e As EventArgs) ApplyOptions()
            AddHandler m_oOptionsView.Changed, Sub(sender As Object, e As EventArgs) ApplyOptions()
            AddHandler m_oOptionsCustomization.Changed, Sub(sender As Object, e As EventArgs) ApplyOptions()
        End Sub

        Public ReadOnly Property Columns() As GridColumnCollection
            Get
                Return m_colColumns
            End Get
        End Property

        Public ReadOnly Property OptionsBehavior() As GridOptionsBehavior
            Get
                Return m_oOptionsBehavior
            End Get
        End Property

        Public ReadOnly Property OptionsView() As GridOptionsView
            Get
                Return m_oOptionsView
            End Get
        End Property

        Public ReadOnly Property OptionsCustomization() As GridOptionsCustomization
            Get
                Return m_oOptionsCustomization
            End Get
        End Property

        Public ReadOnly Property OptionsLayout() As OptionsLayoutGrid
            Get
                Return m_oOptionsLayout
            End Get
        End Property

        ''' <summary>
        ''' This is read-only here, while DevExpress also lets code set the focused row. The value
        ''' is the DataGridView row index of the current cell, or InvalidRowHandle when there is no
        ''' grid or no current cell.
        ''' </summary>
        Public ReadOnly Property FocusedRowHandle() As Integer
            Get
                If m_dgv Is Nothing OrElse m_dgv.CurrentCell Is Nothing Then Return XtraGrid.GridControl.InvalidRowHandle
                Return m_dgv.CurrentCell.RowIndex
            End Get
        End Property

        Public Function GetDataRow(ByVal rowHandle As Integer) As DataRow
            If m_dgv Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= m_dgv.Rows.Count Then Return Nothing
            Dim drv As DataRowView = TryCast(m_dgv.Rows(rowHandle).DataBoundItem, DataRowView)
            If drv Is Nothing Then Return Nothing
            Return drv.Row
        End Function

        Public Function GetRowCellValue(ByVal rowHandle As Integer, ByVal column As GridColumn) As Object
            Dim dr As DataRow = GetDataRow(rowHandle)
            If dr Is Nothing OrElse column Is Nothing OrElse Not dr.Table.Columns.Contains(column.FieldName) Then Return Nothing
            Return dr(column.FieldName)
        End Function

        ''' <summary>Handles of the selected rows, or of the focused row when none is selected.</summary>
        Public Function GetSelectedRows() As Integer()
            Dim lst As New List(Of Integer)
            If m_dgv IsNot Nothing Then
                For Each dgvr As DataGridViewRow In m_dgv.SelectedRows
                    lst.Add(dgvr.Index)
                Next
            End If
            If lst.Count = 0 AndAlso FocusedRowHandle >= 0 Then lst.Add(FocusedRowHandle)
            lst.Sort()
            Return lst.ToArray()
        End Function

        Public Sub DeleteRow(ByVal rowHandle As Integer)
            Dim dr As DataRow = GetDataRow(rowHandle)
            If dr IsNot Nothing Then dr.Delete()
        End Sub

        ''' <summary>Replaces the columns with one per data column of a DataTable or DataView (none for other objects).</summary>
        Public Sub PopulateColumns(ByVal dataSource As Object)
            m_bSuspendColumns = True
            Try
                m_colColumns.Clear()
                Dim dt As DataTable = TableOf(dataSource)
                If dt IsNot Nothing Then
                    For Each dc As DataColumn In dt.Columns
                        m_colColumns.Add(New GridColumn With {.Name = "col" & dc.ColumnName, .FieldName = dc.ColumnName, .Caption = dc.Caption})
                    Next
                End If
            Finally
                m_bSuspendColumns = False
            End Try
            BuildColumns()
        End Sub

        Public Sub BestFitColumns()
            If m_dgv Is Nothing OrElse m_oOptionsView.ColumnAutoWidth Then Return
            m_dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            For Each oColumn As GridColumn In m_colColumns
                oColumn.TakeWidth()
            Next
        End Sub

        Public Function CalcHitInfo(ByVal pt As Point) As GridHitInfo
            If m_dgv Is Nothing Then Return New GridHitInfo(False, False, XtraGrid.GridControl.InvalidRowHandle)
            Dim ptGrid As Point = m_dgv.PointToClient(GridControl.PointToScreen(pt))
            Dim hti As DataGridView.HitTestInfo = m_dgv.HitTest(ptGrid.X, ptGrid.Y)
            Dim bInCell As Boolean = (hti.Type = DataGridViewHitTestType.Cell)
            Return New GridHitInfo(bInCell OrElse hti.Type = DataGridViewHitTestType.RowHeader, bInCell, _
                                   If(hti.RowIndex >= 0, hti.RowIndex, XtraGrid.GridControl.InvalidRowHandle))
        End Function

        Public Overrides Sub RefreshData()
            ' This only repaints the DataGridView. DevExpress re-reads the data source, so changes
            ' that the binding itself does not report are not picked up by this stub.
            If m_dgv IsNot Nothing Then m_dgv.Refresh()
        End Sub

        ''' <summary>Writes each column's field, width, visibility and position.</summary>
        Public Overrides Sub SaveLayoutToXml(ByVal xmlFile As String)
            Dim xeLayout As New XElement("GridLayout")
            For Each oColumn As GridColumn In m_colColumns
                oColumn.TakeWidth()
                xeLayout.Add(New XElement("Column", New XAttribute("FieldName", oColumn.FieldName), _
                                          New XAttribute("Width", oColumn.Width), New XAttribute("Visible", oColumn.Visible), _
                                          New XAttribute("Index", If(oColumn.GridColumn Is Nothing, m_colColumns.IndexOf(oColumn), oColumn.GridColumn.DisplayIndex))))
            Next
            xeLayout.Save(xmlFile)
        End Sub

        ''' <summary>Applies a saved layout; OptionsLayout.Columns decides about columns found on one side only.</summary>
        Public Overrides Sub RestoreLayoutFromXml(ByVal xmlFile As String)
            Dim aeColumns As List(Of XElement) = XElement.Load(xmlFile).Elements("Column").ToList()
            m_bSuspendColumns = True
            Try
                If Not m_oOptionsLayout.Columns.AddNewColumns Then
                    For i As Integer = m_colColumns.Count - 1 To 0 Step -1
                        Dim sField As String = m_colColumns(i).FieldName
                        If Not aeColumns.Exists(Function(xe) String.Compare(CStr(xe.@FieldName), sField, True) = 0) Then m_colColumns.RemoveAt(i)
                    Next
                End If
                For Each xe As XElement In aeColumns
                    If m_colColumns(CStr(xe.@FieldName)) Is Nothing AndAlso Not m_oOptionsLayout.Columns.RemoveOldColumns Then
                        m_colColumns.Add(New GridColumn With {.FieldName = xe.@FieldName, .Name = "col" & xe.@FieldName})
                    End If
                Next
            Finally
                m_bSuspendColumns = False
            End Try
            BuildColumns()
            For Each xe As XElement In aeColumns.OrderBy(Function(x) CInt(x.@Index))
                Dim oColumn As GridColumn = m_colColumns(CStr(xe.@FieldName))
                If oColumn Is Nothing Then Continue For
                oColumn.Width = CInt(xe.@Width)
                oColumn.Visible = CBool(xe.@Visible)
                If oColumn.GridColumn IsNot Nothing Then oColumn.GridColumn.DisplayIndex = Math.Min(CInt(xe.@Index), m_dgv.Columns.Count - 1)
            Next
        End Sub

        ''' <summary>Shows the data source, making the columns from it when the view has none.</summary>
        Friend Sub Bind(ByVal oDataSource As Object)
            If m_dgv Is Nothing Then Return
            If m_colColumns.Count = 0 Then PopulateColumns(oDataSource)
            m_dgv.DataSource = oDataSource
            ApplyOptions()
        End Sub

        Protected Overrides Sub OnGridControlChanged()
            If m_dgv IsNot Nothing Then
                RemoveHandler m_dgv.DoubleClick, AddressOf dgv_DoubleClick
                RemoveHandler m_dgv.KeyDown, AddressOf dgv_KeyDown
                RemoveHandler m_dgv.MouseUp, AddressOf dgv_MouseUp
            End If
            m_dgv = If(GridControl Is Nothing, Nothing, GridControl.Grid)
            If m_dgv Is Nothing Then Return
            AddHandler m_dgv.DoubleClick, AddressOf dgv_DoubleClick
            AddHandler m_dgv.KeyDown, AddressOf dgv_KeyDown
            AddHandler m_dgv.MouseUp, AddressOf dgv_MouseUp
            BuildColumns()
            ApplyOptions()
        End Sub

        Public Overrides Sub EndInit()
            ApplyOptions()
        End Sub

        Private Shared Function TableOf(ByVal oDataSource As Object) As DataTable
            If TypeOf oDataSource Is DataTable Then Return DirectCast(oDataSource, DataTable)
            If TypeOf oDataSource Is DataView Then Return DirectCast(oDataSource, DataView).Table
            Return Nothing
        End Function

        Private Sub BuildColumns()
            If m_bSuspendColumns OrElse m_dgv Is Nothing Then Return
            m_dgv.Columns.Clear()
            For Each oColumn As GridColumn In m_colColumns
                Dim dgvc As New DataGridViewTextBoxColumn With {.DataPropertyName = oColumn.FieldName, .Name = oColumn.FieldName}
                m_dgv.Columns.Add(dgvc)
                oColumn.GridColumn = dgvc
            Next
            ApplyOptions()
        End Sub

        Private Sub ApplyOptions()
            If m_dgv Is Nothing Then Return
            m_dgv.ReadOnly = m_oOptionsBehavior.ReadOnly OrElse Not m_oOptionsBehavior.Editable
            m_dgv.AllowUserToAddRows = (m_oOptionsBehavior.AllowAddRows = DefaultBoolean.True) AndAlso Not m_dgv.ReadOnly
            m_dgv.AllowUserToOrderColumns = m_oOptionsCustomization.AllowColumnMoving
            m_dgv.AllowUserToResizeRows = m_oOptionsCustomization.AllowRowSizing
            m_dgv.AutoSizeColumnsMode = If(m_oOptionsView.ColumnAutoWidth, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            For Each dgvc As DataGridViewColumn In m_dgv.Columns
                dgvc.SortMode = If(m_oOptionsCustomization.AllowSort, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
            Next
        End Sub

        Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent DoubleClick(Me, e)
        End Sub

        Private Sub dgv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            RaiseEvent KeyDown(Me, e)
        End Sub

        Private Sub dgv_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            ' The event is raised only on a right mouse-up when no ContextMenuStrip is set, always
            ' with a new empty menu shown at the mouse position. DevExpress also raises it for
            ' column headers and other parts of the view, and tells the handler which part was
            ' hit.
            If e.Button <> MouseButtons.Right OrElse m_dgv.ContextMenuStrip IsNot Nothing Then Return
            Dim oMenu As New DXPopupMenu
            RaiseEvent PopupMenuShowing(Me, New PopupMenuShowingEventArgs(oMenu))
            Dim cms As ContextMenuStrip = oMenu.CreateContextMenu()
            If cms IsNot Nothing Then cms.Show(m_dgv, e.Location)
        End Sub
    End Class

End Namespace
