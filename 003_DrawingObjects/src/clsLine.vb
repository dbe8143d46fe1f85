' Models a straight line between (X1, Y1) and (X2, Y2) that can optionally be extended across the
' canvas. Draw and IsAt make the same choice: when Extended is set they clip the infinite line to
' the canvas through GetExtendedPoints, and they fall back to the stored segment if that returns
' an all-zero rectangle. NewPoint moves the second endpoint while the line is being drawn, and
' Shift snaps it to horizontal or vertical. NewPointExtended and OnZoom instead rewrite all four
' coordinates. IsAtGrabHandle(x, y) sets the handle flags that Draw and MoveFromGrabHandle then
' read.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports ClassLibrary

<Serializable()> _
        Public Class clsLine
    Inherits clsDrawObject

    Public Sub New(ByVal canvas As RectangleF)
        MyBase.New(canvas)
    End Sub
    ''' <summary>
    ''' Coordinates here are Single; the defaults 0,0 and 1,1 give a short diagonal that IsEmpty
    ''' treats as non-empty.
    ''' </summary>
    Public Sub New(ByVal canvas As RectangleF, ByVal fore_color As Color, _
            ByVal fill_color As Color, Optional ByVal line_width As Integer = 0, _
            Optional ByVal new_x1 As Single = 0, Optional ByVal new_y1 As Single = 0, _
            Optional ByVal new_x2 As Single = 1, Optional ByVal new_y2 As Single = 1)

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
        Dim pen As Pen, r As RectangleF, br As SolidBrush
        Try
            br = New SolidBrush(Me.FillColor)

            r = GetBounds()

            pen = New Pen(Me.ForeColor, Me.LineWidth)
            pen.DashStyle = Me.Stroke

            If Me.Extended Then
                Dim ext As RectangleF = GetExtendedPoints(Canvas)
                ' GetExtendedPoints returns an all-zero rectangle for an empty canvas and when it
                ' catches an error, so in those cases the plain segment is drawn instead.
                If ext.Width = 0 AndAlso ext.Height = 0 Then
                    g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom)
                Else
                    g.DrawLine(pen, ext.Left, ext.Top, ext.Right, ext.Bottom)
                End If
            Else
                g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom)
            End If
            br.Dispose()
            pen.Dispose()

            ' The handles sit on the stored endpoints, not on the extended ends, so they can be
            ' grabbed in either mode.
            If Selected Or Highlight Then
                pen = New Pen(GetContrastColor(Me.ForeColor), Me.LineWidth)
                If Selected Then
                    DrawGrabHandle(g, CInt(r.Left), CInt(r.Top), _
                        CanvasBackColor, TLGbhSel)
                    DrawGrabHandle(g, CInt(r.Right), CInt(r.Bottom), _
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
            ' Width and height stay signed, so Left/Top is always the first point and Right/Bottom
            ' the second, even when X2 < X1. Draw and IsAtGrabHandle rely on this to put the
            ' handles on the real endpoints. For (50, 40)-(10, 20) the rectangle is (50, 40, -40,
            ' -20), and its Right and Bottom give (10, 20).
            Return New RectangleF(X1, Y1, X2 - X1, Y2 - Y1)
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

            path = New GraphicsPath
            ' Hit testing follows the same path that Draw renders, so a click on the extended part
            ' also selects the line; the pen width LineWidth + 2 sets the tolerance.
            If Me.Extended Then
                Dim ext As RectangleF = GetExtendedPoints(Canvas)
                If ext.Width = 0 AndAlso ext.Height = 0 Then
                    path.AddLine(X1, Y1, X2, Y2)
                Else
                    path.AddLine(ext.X, ext.Y, ext.Right, ext.Bottom)
                End If
            Else
                path.AddLine(X1, Y1, X2, Y2)
            End If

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
            Dim bounds As RectangleF
            bounds = Me.GetBounds()

            ' Unlike the PointF overload, this one records which end was hit. The first point sets
            ' the top-left and bottom-left flags, and the second sets the top-right and
            ' bottom-right ones; MoveFromGrabHandle reads TLGbhSel.
            If GetGrabRect(bounds.Left, bounds.Top).Contains(x, y) Then
                TLGbhSel = True
                BLGbhSel = True
                TRGbhSel = False
                BRGbhSel = False
                Return True
            ElseIf GetGrabRect(bounds.Right, bounds.Bottom).Contains(x, y) Then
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
    Public Overrides Function IsAtGrabHandle(ByVal pt As System.Drawing.PointF) As Boolean

        Try
            Dim bounds As RectangleF

            bounds = Me.GetBounds()
            ' Only reports a hit; the selection flags are left unchanged.
            If GetGrabRect(bounds.Left, bounds.Top).Contains(pt) Then Return True
            If GetGrabRect(bounds.Right, bounds.Bottom).Contains(pt) Then Return True
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function

    Public Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, _
            Optional ByVal bShiftPressed As Boolean = False) As Boolean

        Try
            Me.X2 = x
            Me.Y2 = y
            ' With Shift held, the larger of the x and y distances from the first point wins.
            ' Going from (0, 0) towards (3, 10), the end snaps to (0, 10); towards (10, 3) it
            ' snaps to (10, 0). Equal distances keep the diagonal point.
            If bShiftPressed Then
                If Math.Abs(Me.X1 - x) < Math.Abs(Me.Y1 - y) Then
                    Me.X2 = Me.X1
                    Me.Y2 = y
                ElseIf Math.Abs(Me.X1 - x) > Math.Abs(Me.Y1 - y) Then
                    Me.X2 = x
                    Me.Y2 = Me.Y1
                End If
            End If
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

    Private Function GetExtendedPoints(ByVal r As RectangleF) As RectangleF
        Try
            ' Clips the infinite line through the two points to r and returns its ends as the
            ' Left/Top and Right/Bottom corners of a rectangle. r.Width and r.Height are used as
            ' the right and bottom coordinates. An empty r comes back unchanged.
            If r.Width = 0 And r.Height = 0 Then Return r

            ' A vertical line has no slope, so it is returned at X1, spanning from r.Y down to y =
            ' r.Height.
            If Me.X2 = Me.X1 Then Return New RectangleF(Me.X1, r.Y, 0, r.Height - r.Y)
            ' The line is y = slope * x + c, with c = Y2 - slope * X2. Each end is first put on
            ' the left or right edge; if its y falls outside, it is moved along the line to the
            ' top or bottom edge. For r = (0, 0, 100, 100) and points (10, 10)-(20, 20), slope is
            ' 1 and c is 0, giving ends (0, 0) and (100, 100).
            Dim slope As Single = (Me.Y2 - Me.Y1) / (Me.X2 - Me.X1)

            Dim px1, py1, px2, py2 As Single

            ' Check Top Boundary.
            px1 = r.X
            py1 = slope * px1 + (Me.Y2 - slope * Me.X2)
            If py1 < r.Y Then
                py1 = r.Y
                px1 = (py1 - (Me.Y2 - slope * Me.X2)) / slope
            End If
            ' The slope <> 0 test keeps the solve for x from dividing by zero when a horizontal
            ' line lies below the canvas.
            If py1 > r.Height AndAlso slope <> 0 Then
                py1 = r.Height
                px1 = (py1 - (Me.Y2 - slope * Me.X2)) / slope
            End If

            ' Check Bottom Boundary.
            px2 = r.Width
            py2 = slope * px2 + (Me.Y2 - slope * Me.X2)
            If py2 > r.Height AndAlso slope <> 0 Then
                py2 = r.Height
                px2 = (py2 - (Me.Y2 - slope * Me.X2)) / slope
            End If
            If py2 < r.Y Then
                py2 = r.Y
                px2 = (py2 - (Me.Y2 - slope * Me.X2)) / slope
            End If
            Return New RectangleF(px1, py1, px2 - px1, py2 - py1)
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function
    Public Overrides Function NewPointExtended(ByVal b As RectangleF) As Boolean
        Try
            ' Unlike GetExtendedPoints, this writes the clipped ends back into the coordinates,
            ' rounded by CInt, so the line itself changes. A vertical line keeps its x and spans
            ' from b.Y to b.Height.
            If Me.X2 = Me.X1 Then
                Me.X1 = CInt(Me.X1) : Me.Y1 = CInt(b.Y)
                Me.X2 = CInt(Me.X2) : Me.Y2 = CInt(b.Height)
                Exit Function
            End If
            Dim slope As Single = (Me.Y2 - Me.Y1) / (Me.X2 - Me.X1)

            Dim px1, py1, px2, py2 As Single

            ' Check Top Boundary.
            px1 = 0
            ' The left end starts at x = 0 rather than b.X. For b = (0, 0, 200, 100) and points
            ' (0, 50)-(100, 100), slope is 0.5 and c is 50, so py1 = 50. At x = 200, py2 would be
            ' 150, so it is clamped to 100 and px2 becomes 100, giving (0, 50)-(100, 100).
            py1 = slope * px1 + (Me.Y2 - slope * Me.X2)
            If py1 < b.Y Then
                py1 = b.Y
                px1 = (py1 - (Me.Y2 - slope * Me.X2)) / slope
            End If
            If py1 > b.Height Then
                py1 = b.Height
                px1 = (py1 - (Me.Y2 - slope * Me.X2)) / slope
            End If

            ' Check Bottom Boundary.
            px2 = b.Width
            py2 = slope * px2 + (Me.Y2 - slope * Me.X2)
            If py2 > b.Height Then
                py2 = b.Height
                px2 = (py2 - (Me.Y2 - slope * Me.X2)) / slope
            End If
            If py2 < b.Y Then
                py2 = b.Y
                px2 = (py2 - (Me.Y2 - slope * Me.X2)) / slope
            End If

            Me.X1 = CInt(px1) : Me.Y1 = CInt(py1)
            Me.X2 = CInt(px2) : Me.Y2 = CInt(py2)

        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Function

    Public Overrides Function IsEmpty() As Boolean
        Return Me.X1 = Me.X2 AndAlso Me.Y1 = Me.Y2
    End Function
    Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, Optional ByVal bShiftPressed As Boolean = False)
        Try
            ' ReorganizeXY(True) runs before the move. TLGbhSel, set by IsAtGrabHandle(x, y), then
            ' decides whether the first or second endpoint follows the drag while the other stays
            ' fixed.
            ReorganizeXY(True)
            If Me.TLGbhSel Then
                X1 += dx : Y1 += dy
            Else
                X2 += dx : Y2 += dy
            End If
        Catch Ex As Exception
            ClassLibrary.ErrorLog(Ex)
        End Try
    End Sub
#End Region
    Public Overrides Sub OnZoom(ByVal newX1 As Single, ByVal newY1 As Single, ByVal newX2 As Single, ByVal newY2 As Single, ByVal rect As Rectangle)
        Try
            ' The new coordinates are taken as given; an extended line is then re-clipped to rect
            ' at once, so it again reaches the edges.
            X1 = newX1 : Y1 = newY1 : X2 = newX2 : Y2 = newY2
            If Extended Then
                NewPointExtended(rect)
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub
End Class
