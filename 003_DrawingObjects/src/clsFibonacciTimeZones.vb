' Draws a Fibonacci time-zone study: a vertical anchor line at X1, then vertical lines at X1 plus
' 5 pixels times successive Fibonacci numbers, until one passes the canvas width. Only X1 places
' anything: the bounds, hit test and grab handles all come from X1 and the canvas rectangle. Y1,
' X2 and Y2 are written by the constructor and NewPoint and are only compared in IsEmpty.
' IsAtGrabHandle sets the handle flags that Draw reads to mark the selected handle, and
' MoveFromGrabHandle slides the whole study sideways. Errors are passed to ClassLibrary.ErrorLog
' rather than thrown, so a failing function returns its type's default value.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports ClassLibrary

<Serializable()> _
         Public Class clsFibonacciTimeZones
    Inherits clsDrawObject

    Public Sub New(ByVal canvas As RectangleF)
        MyBase.New(canvas)
    End Sub
    ''' <summary>
    ''' The defaults 0,0 and 1,1 give a new object that IsEmpty treats as non-empty; the coordinates
    ''' are Integer here, so fractional positions cannot be passed in.
    ''' </summary>
    Public Sub New(ByVal canvas As RectangleF, ByVal fore_color As Color, _
            ByVal fill_color As Color, Optional ByVal line_width As Integer = 0, _
            Optional ByVal new_x1 As Integer = 0, Optional ByVal new_y1 As Integer = 0, _
            Optional ByVal new_x2 As Integer = 1, Optional ByVal new_y2 As Integer = 1)

        MyBase.New(canvas, fore_color, fill_color, line_width)
        Try
            Me.X1 = new_x1
            Me.Y1 = new_y1
            Me.X2 = new_x2
            Me.Y2 = new_y2
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Sub
#Region "POLYMORPHIC"
    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics)
        Dim i As Single, tmp As Single, br As SolidBrush
        Dim bounds As RectangleF, pen As Pen
        Try
            br = New SolidBrush(Me.FillColor)
            bounds = Me.GetBounds()

            ' The anchor line uses the contrast of ForeColor with the object's own stroke and
            ' width, so it stands apart from the zone lines below, which use plain ForeColor, a
            ' solid dash and the default one-pixel width.
            pen = New Pen(GetContrastColor(Me.ForeColor), Me.LineWidth)
            pen.DashStyle = Me.Stroke
            g.DrawLine(pen, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom)
            pen.Dispose()

            pen = New Pen(Me.ForeColor)
            i = 0 : tmp = 1
            pen.DashStyle = Drawing2D.DashStyle.Solid

            ' Each pass advances the Fibonacci pair and draws at X1 + 5 * i. From i = 0 and tmp =
            ' 1, i becomes 1, 1, 2, 3, 5, 8, so lines fall at X1 + 5 (drawn twice), X1 + 10, X1 +
            ' 15, X1 + 25 and X1 + 40. The exit test runs after drawing, so the first line past
            ' Canvas.Width is still drawn, and the loop ends only because the sequence keeps
            ' growing.
            While True
                Dim old_i As Single = i
                i = tmp
                tmp = old_i + i
                g.DrawLine(pen, i * 5 + X1, bounds.Top, i * 5 + X1, bounds.Bottom)

                If i * 5 + X1 > Canvas.Width Then
                    Exit While
                End If
            End While

            br.Dispose()
            pen.Dispose()

            ' The dotted diagonal across the bounds shows the object's extent; TLGbhSel and
            ' BRGbhSel, set by IsAtGrabHandle, decide which of the two corner handles is drawn as
            ' selected.
            If Selected Or Highlight Then
                pen = New Pen(GetContrastColor(Me.ForeColor), 1)

                pen.DashStyle = Drawing2D.DashStyle.Dot
                g.DrawLine(pen, bounds.Left, bounds.Top, bounds.Right, bounds.Bottom)
                If Selected Then
                    DrawGrabHandle(g, CInt(bounds.Left), CInt(bounds.Top), _
                        CanvasBackColor, TLGbhSel)
                    DrawGrabHandle(g, CInt(bounds.Right), CInt(bounds.Bottom), _
                        CanvasBackColor, BRGbhSel)
                End If
                pen.Dispose()
            End If
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Sub
    Public Overrides Function GetBounds() As RectangleF
        Try
            ' The rectangle spans from X1 to Canvas.Width across and the full canvas height down;
            ' with X1 = 30 on a (0, 0, 400, 300) canvas it is (30, 0, 370, 300).
            Return New RectangleF(X1, Canvas.Top, Canvas.Width - X1, Canvas.Height)
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try

    End Function
    Public Overrides Function IsAt(ByVal x As Single, ByVal y As Single) As Boolean
        Try
            Return Me.IsAt(New PointF(x, y))
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function
    Public Overrides Function IsAt(ByVal pt As System.Drawing.PointF) As Boolean
        Dim path As Drawing2D.GraphicsPath, pen As Pen, ret As Boolean
        Try

            ' Only the anchor line at X1 can be hit, not the Fibonacci lines; the pen widened by 2
            ' gives a small tolerance around it.
            path = New GraphicsPath
            path.AddLine(X1, Me.Canvas.Top, X1, Me.Canvas.Bottom)

            pen = New Pen(Color.Red, Me.LineWidth + 2)
            ret = path.IsOutlineVisible(pt, pen)

            path.Dispose()
            pen.Dispose()

            Return ret
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function
    Public Overrides Function IsAtGrabHandle(ByVal x As Single, ByVal y As Single) As Boolean
        Try
            Return Me.IsAtGrabHandle(New PointF(x, y))
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function
    Public Overrides Function IsAtGrabHandle(ByVal pt As System.Drawing.PointF) As Boolean

        Try
            Dim bounds As RectangleF

            bounds = Me.GetBounds()
            ' A hit on the top-left handle sets the left pair of flags, and a hit on the
            ' bottom-right handle sets the right pair. On a miss the flags stay as they were and
            ' the function returns False by default.
            If GetGrabRect(bounds.Left, bounds.Top).Contains(pt) Then
                TLGbhSel = True
                BLGbhSel = True
                TRGbhSel = False
                BRGbhSel = False
                Return True
            ElseIf GetGrabRect(bounds.Right, bounds.Bottom).Contains(pt) Then
                TLGbhSel = False
                BLGbhSel = False
                TRGbhSel = True
                BRGbhSel = True
                Return True
            End If
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function
    Public Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, _
            Optional ByVal bShiftPressed As Boolean = False) As Boolean

        Try
            ' Only the second point is recorded; the return value is never set, so callers get
            ' False.
            Me.X2 = x
            Me.Y2 = y
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function
    Public Overrides Function NewPoint(ByVal pt As System.Drawing.PointF, _
       Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            NewPoint(pt.X, pt.Y, bShiftPressed)
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function

    Public Overrides Function IsEmpty() As Boolean
        Return Me.X1 = Me.X2 AndAlso Me.Y1 = Me.Y2
    End Function
    Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, Optional ByVal bShiftPressed As Boolean = False)

        Try
            ' Both x coordinates move by dx, so the study slides horizontally; dy is ignored
            ' because the study always fills the canvas height.
            X1 += dx : X2 += dx
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Sub
#End Region
End Class
