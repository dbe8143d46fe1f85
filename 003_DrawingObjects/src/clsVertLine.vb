Imports System.Drawing
Imports ClassLibrary

''' <summary>
''' A vertical line at one bar, running across the whole canvas height. It is drawn, hit-tested
''' and grabbed like clsLine; dragging it, or a new point, only changes its X.
''' </summary>
<Serializable()> _
        Public Class clsVertLine
    Inherits clsLine

    Public Sub New(ByVal canvas As RectangleF, ByVal fore_color As Color, _
            ByVal fill_color As Color, ByVal line_width As Integer, ByVal new_x As Single)
        MyBase.New(canvas, fore_color, fill_color, line_width, new_x, canvas.Top, new_x, canvas.Bottom)
    End Sub

    Public Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, _
            Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            Me.X1 = x
            Me.X2 = x
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function

    Public Overrides Sub MoveRelative(ByVal dx As Single, ByVal dy As Single)
        MyBase.MoveRelative(dx, 0)
    End Sub

    Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, Optional ByVal bShiftPressed As Boolean = False)
        MyBase.MoveRelative(dx, 0)
    End Sub

    ''' <summary>A line across the canvas is never empty, whatever the mouse did.</summary>
    Public Overrides Function IsEmpty() As Boolean
        Return False
    End Function
End Class
