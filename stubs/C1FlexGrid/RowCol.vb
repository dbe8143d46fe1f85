' Stand-in for ComponentOne C1FlexGrid: rows, columns and their collections.
Namespace C1.Win.C1FlexGrid

    Public MustInherit Class RowCol
        Friend m_Grid As C1FlexGrid
        Private m_bVisible As Boolean = True
        Private m_bSelected As Boolean
        Private m_Style As CellStyle
        Private m_eAllowMerging As AllowMergingEnum

        Public MustOverride ReadOnly Property Index() As Integer
        Public MustOverride Sub Move(ByVal iIndex As Integer)

        Public Property UserData As Object

        Public Property Visible() As Boolean
            Get
                Return m_bVisible
            End Get
            Set(ByVal value As Boolean)
                If m_bVisible <> value Then
                    m_bVisible = value
                    Changed(True)
                End If
            End Set
        End Property

        Public Property Selected() As Boolean
            Get
                Return m_bSelected
            End Get
            Set(ByVal value As Boolean)
                m_bSelected = value
                Changed(False)
            End Set
        End Property

        ''' <summary>The row's or column's own style; Nothing until one is set or StyleNew is read.</summary>
        Public Property Style() As CellStyle
            Get
                Return m_Style
            End Get
            Set(ByVal value As CellStyle)
                m_Style = value
                Changed(False)
            End Set
        End Property

        Public ReadOnly Property StyleNew() As CellStyle
            Get
                If m_Style Is Nothing Then m_Style = New CellStyle("", Nothing)
                Changed(False)
                Return m_Style
            End Get
        End Property

        Public Property Format() As String
            Get
                If m_Style Is Nothing Then Return Nothing
                Return m_Style.Format
            End Get
            Set(ByVal value As String)
                StyleNew.Format = value
            End Set
        End Property

        Public Property AllowMerging() As Boolean
            Get
                Return m_eAllowMerging <> AllowMergingEnum.None
            End Get
            Set(ByVal value As Boolean)
                m_eAllowMerging = If(value, AllowMergingEnum.Spill, AllowMergingEnum.None)
            End Set
        End Property

        Friend Sub Changed(ByVal bLayout As Boolean)
            If m_Grid IsNot Nothing Then m_Grid.GridChanged(bLayout)
        End Sub
    End Class

    Public Class Row
        Inherits RowCol

        Friend m_Rows As RowCollection
        Private m_iHeight As Integer = -1
        ' Cell contents, keyed by Column, so that they follow a column when it moves.
        Friend m_htData As New Hashtable
        Friend m_htStyle As Hashtable
        Friend m_htUserData As Hashtable
        Friend m_htImage As Hashtable

        Public Overrides ReadOnly Property Index() As Integer
            Get
                If m_Rows Is Nothing Then Return -1
                Return m_Rows.m_alRows.IndexOf(Me)
            End Get
        End Property

        Public Overrides Sub Move(ByVal iIndex As Integer)
            m_Rows.m_alRows.Remove(Me)
            m_Rows.m_alRows.Insert(iIndex, Me)
            Changed(True)
        End Sub

        Default Public Property Item(ByVal sColName As String) As Object
            Get
                Return m_htData(m_Grid.GetColumn(sColName))
            End Get
            Set(ByVal value As Object)
                SetData(m_Grid.GetColumn(sColName), value)
            End Set
        End Property

        Default Public Property Item(ByVal iCol As Integer) As Object
            Get
                Return m_htData(m_Grid.Cols(iCol))
            End Get
            Set(ByVal value As Object)
                SetData(m_Grid.Cols(iCol), value)
            End Set
        End Property

        Friend Sub SetData(ByVal col As Column, ByVal value As Object)
            If col.DataType IsNot Nothing AndAlso value IsNot Nothing AndAlso Not TypeOf value Is DBNull _
               AndAlso Not col.DataType.IsInstanceOfType(value) Then
                Try
                    value = Convert.ChangeType(value, col.DataType)
                Catch ex As Exception
                    ' Values that do not convert are kept as given.
                End Try
            End If
            m_htData(col) = value
            Changed(False)
        End Sub

        ''' <summary>The text in the first column.</summary>
        Public Property Caption() As String
            Get
                Dim o As Object = Item(0)
                If o Is Nothing Then Return ""
                Return o.ToString
            End Get
            Set(ByVal value As String)
                Item(0) = value
            End Set
        End Property

        ''' <summary>Height in pixels; -1 uses Rows.DefaultSize.</summary>
        Public Property Height() As Integer
            Get
                Return m_iHeight
            End Get
            Set(ByVal value As Integer)
                m_iHeight = value
                Changed(True)
            End Set
        End Property

        Friend ReadOnly Property HeightDisplay() As Integer
            Get
                If Not Visible Then Return 0
                If m_iHeight >= 0 Then Return m_iHeight
                Return m_Rows.DefaultSize
            End Get
        End Property
    End Class

    Public Class Column
        Inherits RowCol

        Friend m_Cols As ColumnCollection
        Private m_sName As String = ""
        Private m_iWidth As Integer = -1
        Private m_eTextAlignFixed As Nullable(Of TextAlignEnum)
        Private m_DataType As Type

        Public Overrides ReadOnly Property Index() As Integer
            Get
                If m_Cols Is Nothing Then Return -1
                Return m_Cols.m_alCols.IndexOf(Me)
            End Get
        End Property

        Public Overrides Sub Move(ByVal iIndex As Integer)
            m_Cols.m_alCols.Remove(Me)
            m_Cols.m_alCols.Insert(iIndex, Me)
            Changed(True)
        End Sub

        Default Public Property Item(ByVal iRow As Integer) As Object
            Get
                Return m_Grid.Rows(iRow).m_htData(Me)
            End Get
            Set(ByVal value As Object)
                m_Grid.Rows(iRow).SetData(Me, value)
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_sName
            End Get
            Set(ByVal value As String)
                m_sName = If(value, "")
            End Set
        End Property

        ''' <summary>The text in the first row.</summary>
        Public Property Caption() As String
            Get
                Dim o As Object = m_Grid.Rows(0).m_htData(Me)
                If o Is Nothing Then Return ""
                Return o.ToString
            End Get
            Set(ByVal value As String)
                m_Grid.Rows(0).m_htData(Me) = value
                Changed(False)
            End Set
        End Property

        ''' <summary>Width in pixels; -1 uses Cols.DefaultSize.</summary>
        Public Property Width() As Integer
            Get
                Return m_iWidth
            End Get
            Set(ByVal value As Integer)
                m_iWidth = value
                Changed(True)
            End Set
        End Property

        Friend ReadOnly Property WidthDisplay() As Integer
            Get
                If Not Visible Then Return 0
                If m_iWidth >= 0 Then Return m_iWidth
                Return m_Cols.DefaultSize
            End Get
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                If Style Is Nothing Then Return TextAlignEnum.GeneralCenter
                Return Style.TextAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                StyleNew.TextAlign = value
            End Set
        End Property

        Public Property TextAlignFixed() As TextAlignEnum
            Get
                If m_eTextAlignFixed.HasValue Then Return m_eTextAlignFixed.Value
                Return TextAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                m_eTextAlignFixed = value
                Changed(False)
            End Set
        End Property

        Friend ReadOnly Property TextAlignFixedSet() As Nullable(Of TextAlignEnum)
            Get
                Return m_eTextAlignFixed
            End Get
        End Property

        ''' <summary>"..." shows an ellipsis button in the cells while they are edited.</summary>
        Public Property ComboList As String

        ''' <summary>The direction the column was last sorted in.</summary>
        Public Property Sort As SortFlags

        Public Property AllowEditing As Boolean = True

        Public Property DataType() As Type
            Get
                Return m_DataType
            End Get
            Set(ByVal value As Type)
                m_DataType = value
                Changed(False)
            End Set
        End Property
    End Class

    Public Class RowCollection
        Implements IEnumerable

        Private m_Grid As C1FlexGrid
        Friend m_alRows As New ArrayList
        Private m_iFixed As Integer = 1
        Private m_iDefaultSize As Integer = 17

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_Grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As Row
            Get
                Return CType(m_alRows(iIndex), Row)
            End Get
        End Property

        ''' <summary>Setting it adds empty rows at the end or drops rows from the end.</summary>
        Public Property Count() As Integer
            Get
                Return m_alRows.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                ' As the grid does, fixed ones past the new count go with them.
                If m_iFixed > value Then m_iFixed = value
                If value < m_alRows.Count Then
                    m_alRows.RemoveRange(value, m_alRows.Count - value)
                Else
                    While m_alRows.Count < value
                        m_alRows.Add(NewRow())
                    End While
                End If
                m_Grid.GridChanged(True)
            End Set
        End Property

        Public Property Fixed() As Integer
            Get
                Return m_iFixed
            End Get
            Set(ByVal value As Integer)
                m_iFixed = value
                If Count < value Then Count = value
                m_Grid.GridChanged(True)
            End Set
        End Property

        Public Property DefaultSize() As Integer
            Get
                Return m_iDefaultSize
            End Get
            Set(ByVal value As Integer)
                m_iDefaultSize = value
                m_Grid.GridChanged(True)
            End Set
        End Property

        Public Property MinSize As Integer

        Public Property MaxSize As Integer

        Private Function NewRow() As Row
            Dim r As New Row
            r.m_Grid = m_Grid
            r.m_Rows = Me
            Return r
        End Function

        Public Function Add() As Row
            Dim r As Row = NewRow()
            m_alRows.Add(r)
            m_Grid.GridChanged(True)
            m_Grid.OnAfterAddRow(r.Index)
            Return r
        End Function

        Public Function Insert(ByVal iIndex As Integer) As Row
            Dim r As Row = NewRow()
            m_alRows.Insert(iIndex, r)
            m_Grid.GridChanged(True)
            m_Grid.OnAfterAddRow(iIndex)
            Return r
        End Function

        Public Sub InsertRange(ByVal iIndex As Integer, ByVal iCount As Integer)
            For i As Integer = 0 To iCount - 1
                m_alRows.Insert(iIndex, NewRow())
            Next
            m_Grid.GridChanged(True)
        End Sub

        Public Sub Remove(ByVal iIndex As Integer)
            m_alRows.RemoveAt(iIndex)
            m_Grid.GridChanged(True)
            m_Grid.OnAfterDeleteRow(iIndex)
        End Sub

        Public Sub RemoveRange(ByVal iIndex As Integer, ByVal iCount As Integer)
            m_alRows.RemoveRange(iIndex, iCount)
            m_Grid.GridChanged(True)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_alRows.Clone.GetEnumerator
        End Function
    End Class

    Public Class ColumnCollection
        Implements IEnumerable

        Private m_Grid As C1FlexGrid
        Friend m_alCols As New ArrayList
        Private m_iFixed As Integer = 1
        Private m_iDefaultSize As Integer = 75

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_Grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As Column
            Get
                Return CType(m_alCols(iIndex), Column)
            End Get
        End Property

        ''' <summary>The column of that Name; Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(ByVal sName As String) As Column
            Get
                Dim i As Integer = IndexOf(sName)
                If i < 0 Then Return Nothing
                Return Item(i)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return m_alCols.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                ' As the grid does, fixed ones past the new count go with them.
                If m_iFixed > value Then m_iFixed = value
                If value < m_alCols.Count Then
                    m_alCols.RemoveRange(value, m_alCols.Count - value)
                Else
                    While m_alCols.Count < value
                        m_alCols.Add(NewColumn())
                    End While
                End If
                m_Grid.GridChanged(True)
            End Set
        End Property

        Public Property Fixed() As Integer
            Get
                Return m_iFixed
            End Get
            Set(ByVal value As Integer)
                m_iFixed = value
                If Count < value Then Count = value
                m_Grid.GridChanged(True)
            End Set
        End Property

        Public Property DefaultSize() As Integer
            Get
                Return m_iDefaultSize
            End Get
            Set(ByVal value As Integer)
                m_iDefaultSize = value
                m_Grid.GridChanged(True)
            End Set
        End Property

        Private Function NewColumn() As Column
            Dim c As New Column
            c.m_Grid = m_Grid
            c.m_Cols = Me
            Return c
        End Function

        Public Function IndexOf(ByVal sName As String) As Integer
            For i As Integer = 0 To m_alCols.Count - 1
                If String.Compare(Item(i).Name, sName, True) = 0 Then Return i
            Next
            Return -1
        End Function

        Public Function Contains(ByVal sName As String) As Boolean
            Return IndexOf(sName) >= 0
        End Function

        Public Function Add() As Column
            Dim c As Column = NewColumn()
            m_alCols.Add(c)
            m_Grid.GridChanged(True)
            Return c
        End Function

        Public Function Insert(ByVal iIndex As Integer) As Column
            Dim c As Column = NewColumn()
            m_alCols.Insert(iIndex, c)
            m_Grid.GridChanged(True)
            Return c
        End Function

        Public Sub Remove(ByVal iIndex As Integer)
            m_alCols.RemoveAt(iIndex)
            m_Grid.GridChanged(True)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_alCols.Clone.GetEnumerator
        End Function
    End Class

End Namespace
