' Stand-in for ComponentOne C1FlexGrid: the enums the program uses.
Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None = 0
        Columns = 1
    End Enum

    Public Enum AllowMergingEnum
        None = 0
        Spill = 6
    End Enum

    Public Enum AllowResizingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    Public Enum AllowSortingEnum
        None = 0
        SingleColumn = 2
    End Enum

    Public Enum AutoSearchEnum
        None = 0
        FromCursor = 2
    End Enum

    Public Enum AutoSizeFlags
        None = 0
        SameSize = 4
    End Enum

    Public Enum BorderDirEnum
        Horizontal = 0
        Vertical = 1
        Both = 2
    End Enum

    Public Enum BorderStyleEnum
        None = 0
        Flat = 1
        Dotted = 7
    End Enum

    Public Enum DrawModeEnum
        Normal = 0
        OwnerDraw = 1
    End Enum

    <Flags()> Public Enum EditFlags
        None = 0
        AutoSearch = 1
        CycleOnDoubleClick = 4
        MultiCheck = 16
    End Enum

    Public Enum FocusRectEnum
        None = 0
        Light = 1
    End Enum

    Public Enum HighLightEnum
        Never = 0
        Always = 1
    End Enum

    ''' <summary>
    ''' The library's enum also has Cell, CellRange, RowRange, Column, ColumnRange and more; this
    ''' stub defines only these three.
    ''' </summary>
    Public Enum SelectionModeEnum
        [Default] = 0
        Row = 3
        ListBox = 7
    End Enum

    <Flags()> Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
        UseColSort = 64
    End Enum

    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
        GeneralTop = 9
        GeneralCenter = 10
        GeneralBottom = 11
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    ' Stand-in for ComponentOne C1FlexGrid: the outer border of the grid control.
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
    End Enum

End Namespace

Namespace C1.C1Excel

    ' Stand-in for ComponentOne C1Excel: the program only imports this namespace.
    Friend Class C1XLBook
    End Class

End Namespace
