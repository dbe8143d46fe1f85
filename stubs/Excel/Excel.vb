' Stand-in for Microsoft Office Excel (Microsoft.Office.Interop.Excel): a workbook that keeps its
' cells in memory and writes them as comma-separated text when it is saved. There is no Excel and
' no COM: "Excel.Application" (ProgId) names ApplicationClass.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>
        ''' Nothing to shut down.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    <ComVisible(True), ProgId("Excel.Application")>
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Return New Workbook
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly m_oSheet As New Worksheet

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return m_oSheet
            End Get
        End Property

        ''' <summary>
        ''' Writes the used area of the sheet, from A1, as comma-separated text to Filename,
        ''' whatever its extension. The other arguments are taken for the callers' sake.
        ''' </summary>
        Public Sub SaveAs(Optional ByVal Filename As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal Password As Object = Nothing,
                          Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal ReadOnlyRecommended As Object = Nothing,
                          Optional ByVal CreateBackup As Object = Nothing, Optional ByVal AccessMode As Object = Nothing)
            File.WriteAllText(CStr(Filename), m_oSheet.ToCsv)
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly m_htCells As New Dictionary(Of Point, Object)
        ''' <summary>
        ''' Every Range handed out, so inserted rows move them as Excel does.
        ''' </summary>
        Private ReadOnly m_lstRanges As New List(Of Range)

        ''' <summary>
        ''' All the sheet's columns.
        ''' </summary>
        Public ReadOnly Property Columns As Range
            Get
                Return NewRange(1, 1, Integer.MaxValue, Integer.MaxValue)
            End Get
        End Property

        ''' <summary>
        ''' Gets the one-cell range at RowIndex, ColumnIndex (1-based), or sets that cell's value.
        ''' </summary>
        Public Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Object
            Get
                Return NewRange(RowIndex, ColumnIndex, RowIndex, ColumnIndex)
            End Get
            Set(ByVal value As Object)
                SetCell(RowIndex, ColumnIndex, value)
            End Set
        End Property

        ''' <summary>
        ''' Cell1 and Cell2 are ranges or A1-style addresses; a missing Cell2 gives Cell1 alone.
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim oFirst As Range = ToRange(Cell1)
                Dim oLast As Range = If(Cell2 Is Nothing OrElse TypeOf Cell2 Is System.Reflection.Missing, oFirst, ToRange(Cell2))
                Return NewRange(Math.Min(oFirst.Row1, oLast.Row1), Math.Min(oFirst.Col1, oLast.Col1), Math.Max(oFirst.Row2, oLast.Row2), Math.Max(oFirst.Col2, oLast.Col2))
            End Get
        End Property

        Private Function ToRange(ByVal oCell As Object) As Range
            If TypeOf oCell Is Range Then Return CType(oCell, Range)
            Dim sAddr As String = CStr(oCell).Replace("$", "").ToUpperInvariant
            Dim iCol As Integer = 0
            Dim i As Integer = 0
            Do While i < sAddr.Length AndAlso Char.IsLetter(sAddr(i))
                iCol = iCol * 26 + (AscW(sAddr(i)) - AscW("A"c) + 1)
                i += 1
            Loop
            Dim iRow As Integer = Integer.Parse(sAddr.Substring(i), CultureInfo.InvariantCulture)
            Return NewRange(iRow, iCol, iRow, iCol)
        End Function

        Friend Function NewRange(ByVal iRow1 As Integer, ByVal iCol1 As Integer, ByVal iRow2 As Integer, ByVal iCol2 As Integer) As Range
            Dim oRange As New Range(Me, iRow1, iCol1, iRow2, iCol2)
            m_lstRanges.Add(oRange)
            Return oRange
        End Function

        Friend Sub SetCell(ByVal iRow As Integer, ByVal iCol As Integer, ByVal oValue As Object)
            m_htCells(New Point(iCol, iRow)) = oValue
        End Sub

        ''' <summary>
        ''' Moves the cells and the ranges at or below iRow down by iCount rows.
        ''' </summary>
        Friend Sub InsertRows(ByVal iRow As Integer, ByVal iCount As Integer)
            Dim lstMoved = m_htCells.Where(Function(kv) kv.Key.Y >= iRow).ToList
            For Each kv In lstMoved
                m_htCells.Remove(kv.Key)
            Next
            For Each kv In lstMoved
                m_htCells(New Point(kv.Key.X, kv.Key.Y + iCount)) = kv.Value
            Next
            For Each oRange As Range In m_lstRanges
                If oRange.Row1 >= iRow AndAlso oRange.Row1 < Integer.MaxValue Then oRange.Row1 += iCount
                If oRange.Row2 >= iRow AndAlso oRange.Row2 < Integer.MaxValue Then oRange.Row2 += iCount
            Next
        End Sub

        ''' <summary>
        ''' Rows 1 to the last used row and columns 1 to the last used column; fields holding a
        ''' comma, a quote or a line break are quoted.
        ''' </summary>
        Friend Function ToCsv() As String
            Dim sb As New Text.StringBuilder
            If m_htCells.Count = 0 Then Return ""
            Dim iRows As Integer = m_htCells.Keys.Max(Function(p) p.Y)
            Dim iCols As Integer = m_htCells.Keys.Max(Function(p) p.X)
            For iRow As Integer = 1 To iRows
                For iCol As Integer = 1 To iCols
                    If iCol > 1 Then sb.Append(","c)
                    Dim oValue As Object = Nothing
                    m_htCells.TryGetValue(New Point(iCol, iRow), oValue)
                    Dim sValue As String = If(oValue Is Nothing OrElse TypeOf oValue Is DBNull, "", Convert.ToString(oValue, CultureInfo.InvariantCulture))
                    If sValue.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then sValue = """" & sValue.Replace("""", """""") & """"
                    sb.Append(sValue)
                Next
                sb.Append(ControlChars.CrLf)
            Next
            Return sb.ToString
        End Function
    End Class

    ''' <summary>
    ''' A block of cells, rows Row1 to Row2 and columns Col1 to Col2 (1-based, inclusive).
    ''' </summary>
    Public Class Range
        Private ReadOnly m_oSheet As Worksheet
        Friend Row1, Col1, Row2, Col2 As Integer

        Friend Sub New(ByVal oSheet As Worksheet, ByVal iRow1 As Integer, ByVal iCol1 As Integer, ByVal iRow2 As Integer, ByVal iCol2 As Integer)
            m_oSheet = oSheet
            Row1 = iRow1 : Col1 = iCol1 : Row2 = iRow2 : Col2 = iCol2
        End Sub

        ''' <summary>
        ''' Kept, not applied: the saved text has no formats.
        ''' </summary>
        Public Property NumberFormat As Object

        ''' <summary>
        ''' A 2-D array fills the block from its top-left cell; any other value goes to every cell.
        ''' </summary>
        Public WriteOnly Property Value As Object
            Set(ByVal value As Object)
                Dim aValues As Array = TryCast(value, Array)
                If aValues IsNot Nothing AndAlso aValues.Rank = 2 Then
                    For i As Integer = 0 To Math.Min(aValues.GetLength(0), Row2 - Row1 + 1) - 1
                        For j As Integer = 0 To Math.Min(aValues.GetLength(1), Col2 - Col1 + 1) - 1
                            m_oSheet.SetCell(Row1 + i, Col1 + j, aValues.GetValue(aValues.GetLowerBound(0) + i, aValues.GetLowerBound(1) + j))
                        Next
                    Next
                Else
                    For iRow As Integer = Row1 To Row2
                        For iCol As Integer = Col1 To Col2
                            m_oSheet.SetCell(iRow, iCol, value)
                        Next
                    Next
                End If
            End Set
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return m_oSheet.NewRange(Row1, 1, Row2, Integer.MaxValue)
            End Get
        End Property

        ''' <summary>
        ''' Inserts as many rows as the range spans above it, shifting the cells down.
        ''' </summary>
        Public Sub Insert(Optional ByVal Shift As Object = Nothing, Optional ByVal CopyOrigin As Object = Nothing)
            m_oSheet.InsertRows(Row1, Row2 - Row1 + 1)
        End Sub

        ''' <summary>
        ''' Column widths mean nothing in the saved text.
        ''' </summary>
        Public Sub AutoFit()
        End Sub
    End Class

End Namespace
