Imports System.Drawing
Imports ClassLibrary

''' <summary>
''' A horizontal line at one price, running across the whole canvas width. It is drawn, hit-tested
''' and grabbed like clsLine; dragging it, or a new point, only changes its Y.
''' </summary>
<Serializable()> _
        Public Class clsHorizLine
    Inherits clsLine

    Public Sub New(ByVal canvas As RectangleF, ByVal fore_color As Color, _
            ByVal fill_color As Color, ByVal line_width As Integer, ByVal new_y As Single)
        MyBase.New(canvas, fore_color, fill_color, line_width, canvas.Left, new_y, canvas.Right, new_y)
    End Sub

    Public Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, _
            Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            Me.Y1 = y
            Me.Y2 = y
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function

    Public Overrides Sub MoveRelative(ByVal dx As Single, ByVal dy As Single)
        MyBase.MoveRelative(0, dy)
    End Sub

    Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, Optional ByVal bShiftPressed As Boolean = False)
        MyBase.MoveRelative(0, dy)
    End Sub

    ''' <summary>A line across the canvas is never empty, whatever the mouse did.</summary>
    Public Overrides Function IsEmpty() As Boolean
        Return False
    End Function
End Class
