' Stand-in for ComponentOne C1FlexGrid: cell ranges, hit-test results, event arguments and handlers.
Namespace C1.Win.C1FlexGrid

    ''' <summary>A block of cells; StyleNew, UserData and Data act on its first cell.</summary>
    Public Class CellRange
        Private m_Grid As C1FlexGrid
        ''' <summary>
        ''' The library's CellRange is a structure, copied on assignment; this one is a class, so
        ''' copies share these fields and a change through one shows in all.
        ''' </summary>
        Public r1 As Integer
        Public c1 As Integer
        Public r2 As Integer
        Public c2 As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal iRow1 As Integer, ByVal iCol1 As Integer, ByVal iRow2 As Integer, ByVal iCol2 As Integer)
            m_Grid = grid
            r1 = Math.Min(iRow1, iRow2) : r2 = Math.Max(iRow1, iRow2)
            c1 = Math.Min(iCol1, iCol2) : c2 = Math.Max(iCol1, iCol2)
        End Sub

        Public Property Data() As Object
            Get
                Return m_Grid(r1, c1)
            End Get
            Set(ByVal value As Object)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        m_Grid(r, c) = value
                    Next
                Next
            End Set
        End Property

        Public Property UserData() As Object
            Get
                Return m_Grid.GetCellTable(r1, c1, "U")
            End Get
            Set(ByVal value As Object)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        m_Grid.SetCellTable(r, c, "U", value)
                    Next
                Next
            End Set
        End Property

        ''' <summary>The cells' own style; Nothing when none is set.</summary>
        Public Property Style() As CellStyle
            Get
                Return CType(m_Grid.GetCellTable(r1, c1, "S"), CellStyle)
            End Get
            Set(ByVal value As CellStyle)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        m_Grid.SetCellStyle(r, c, value)
                    Next
                Next
            End Set
        End Property

        ''' <summary>The cells' own style, made (one for the whole range) when there is none.</summary>
        Public ReadOnly Property StyleNew() As CellStyle
            Get
                Dim cs As CellStyle = Style
                If cs Is Nothing Then
                    cs = New CellStyle("", Nothing)
                    Style = cs
                End If
                m_Grid.GridChanged(False)
                Return cs
            End Get
        End Property
    End Class

    Public Class HitTestInfo
        Private m_iRow As Integer
        Private m_iCol As Integer

        Friend Sub New(ByVal iRow As Integer, ByVal iCol As Integer)
            m_iRow = iRow
            m_iCol = iCol
        End Sub

        ''' <summary>-1 when the point is below the last row.</summary>
        Public ReadOnly Property Row() As Integer
            Get
                Return m_iRow
            End Get
        End Property

        ''' <summary>-1 when the point is right of the last column.</summary>
        Public ReadOnly Property Column() As Integer
            Get
                Return m_iCol
            End Get
        End Property
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Cancel As Boolean

        Public Sub New(ByVal iRow As Integer, ByVal iCol As Integer)
            Row = iRow
            Col = iCol
        End Sub
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
        Public OldRange As CellRange
        ''' <summary>
        ''' The library's RangeEventArgs also has a Cancel member for refusing a selection change;
        ''' this stub has none.
        ''' </summary>
        Public NewRange As CellRange

        Public Sub New(ByVal objOld As CellRange, ByVal objNew As CellRange)
            OldRange = objOld
            NewRange = objNew
        End Sub
    End Class

    Public Class SortColEventArgs
        Inherits EventArgs
        Public Col As Integer
        ''' <summary>
        ''' The library also gives a Handled member, for a handler that sorts by itself; this stub
        ''' has none.
        ''' </summary>
        Public Order As SortFlags
        Public Cancel As Boolean

        Public Sub New(ByVal iCol As Integer, ByVal eOrder As SortFlags)
            Col = iCol
            Order = eOrder
        End Sub
    End Class

    Public Class DragRowColEventArgs
        Inherits EventArgs
        Public Col As Integer
        Public Position As Integer
        Public Cancel As Boolean

        Public Sub New(ByVal iCol As Integer, ByVal iPosition As Integer)
            Col = iCol
            Position = iPosition
        End Sub
    End Class

    Public Class BeforeMouseDownEventArgs
        Inherits EventArgs
        Public Button As MouseButtons
        Public X As Integer
        Public Y As Integer
        Public Cancel As Boolean

        Public Sub New(ByVal e As MouseEventArgs)
            Button = e.Button
            X = e.X
            Y = e.Y
        End Sub
    End Class

    ''' <summary>Raised after the grid has drawn a cell, so the handler can draw over it.</summary>
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Unlike the library's arguments, these have no Style, Text, Handled or DrawCell, so a
        ''' handler can read the cell and its bounds but cannot change or replace how the grid draws
        ''' it.
        ''' </summary>
        Private m_Graphics As Graphics
        Private m_Bounds As Rectangle
        Private m_iRow As Integer
        Private m_iCol As Integer

        Public Sub New(ByVal g As Graphics, ByVal rc As Rectangle, ByVal iRow As Integer, ByVal iCol As Integer)
            m_Graphics = g
            m_Bounds = rc
            m_iRow = iRow
            m_iCol = iCol
        End Sub

        Public ReadOnly Property Graphics() As Graphics
            Get
                Return m_Graphics
            End Get
        End Property

        Public ReadOnly Property Bounds() As Rectangle
            Get
                Return m_Bounds
            End Get
        End Property

        Public ReadOnly Property Row() As Integer
            Get
                Return m_iRow
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return m_iCol
            End Get
        End Property
    End Class

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Delegate Sub RangeEventHandler(ByVal sender As Object, ByVal e As RangeEventArgs)
    Public Delegate Sub SortColEventHandler(ByVal sender As Object, ByVal e As SortColEventArgs)
    Public Delegate Sub DragRowColEventHandler(ByVal sender As Object, ByVal e As DragRowColEventArgs)
    Public Delegate Sub BeforeMouseDownEventHandler(ByVal sender As Object, ByVal e As BeforeMouseDownEventArgs)
    Public Delegate Sub OwnerDrawCellEventHandler(ByVal sender As Object, ByVal e As OwnerDrawCellEventArgs)

End Namespace
