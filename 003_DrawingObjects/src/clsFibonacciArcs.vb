Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
''' Draws three half-circle arcs centred on the right-hand end point, one for each level, plus
''' the base line between the two points. The canvas-only constructor never calls CalcFibPts, so
''' only the selection outline can show until a point is set, moved, resized or zoomed.
''' </summary>
<Serializable()> Public Class clsFibonacciArcs
    Inherits clsDrawObject

    ''' <summary>
    ''' Absolute Y positions of the 38.2%, 50% and 61.8% levels between Y1 and Y2; they stay 0
    ''' until CalcFibPts runs.
    ''' </summary>
    Private m_FibY1 As Single
    Private m_FibY2 As Single
    Private m_FibY3 As Single

    ''' <summary>
    ''' Construct the object.
    ''' </summary>
    Public Sub New(ByVal canvas As RectangleF)
        MyBase.New(canvas)
    End Sub

    ''' <summary>
    ''' Construct and initialize the object.
    ''' </summary>
    Public Sub New(ByVal canvas As RectangleF, _
        ByVal fore_color As Color, ByVal fill_color As Color, _
        Optional ByVal line_width As Integer = 0, _
        Optional ByVal new_x1 As Single = 0, _
        Optional ByVal new_y1 As Single = 0, _
        Optional ByVal new_x2 As Single = 1, _
        Optional ByVal new_y2 As Single = 1)

        MyBase.New(canvas, fore_color, fill_color, line_width)
        Try
            ' Initialize the rest of the properties.
            X1 = new_x1
            Y1 = new_y1
            X2 = new_x2
            Y2 = new_y2
            CalcFibPts()

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the Fibonacci Arcs.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As Graphics)
        Dim aBrush As SolidBrush
        Dim centerPoint As PointF
        Dim startAngle As Integer
        Dim aPen As Pen
        Dim fibPen As Pen
        Dim bounds As RectangleF
        Try
            ' create a brush object
            aBrush = New SolidBrush(FillColor)

            ' get object bounds
            bounds = GetBounds()

            ' create a pen object
            aPen = New Pen(ForeColor, LineWidth)
            aPen.DashStyle = Stroke

            ' create a temp pen object for Fibonacci lines
            fibPen = New Pen(Color.FromArgb(178, 225, 126), 1)

            ' GDI+ measures angles clockwise with Y pointing down. A 180 degree sweep from 0
            ' covers the lower half and a sweep from 180 covers the upper half, so with these
            ' cases the arcs always open from the centre toward the other point.
            startAngle = 0
            centerPoint = New PointF(X2, Y2)
            If (X2 >= X1) AndAlso (Y2 > Y1) Then
                ' flip the arcs
                startAngle = 180
            ElseIf (X2 < X1) AndAlso (Y2 <= Y1) Then
                ' flip the arcs
                startAngle = 180
            End If
            ' The centre is the right-hand end point, or the second point when both share an
            ' X.
            If X1 > X2 Then
                centerPoint = New PointF(X1, Y1)
            End If

            ' draw lines
            If m_FibY1 <> 0 And m_FibY2 <> 0 Then
                ' The radius is the level's distance from Y1, which is 38.2%, 50% or 61.8% of
                ' |Y2 - Y1|; for Y1 = 100 and Y2 = 300 the radii are 76.4, 100 and 123.6.
                Call DrawFibArc(g, aPen, centerPoint, Math.Abs(m_FibY1 - Y1), startAngle)
                Call DrawFibArc(g, aPen, centerPoint, Math.Abs(m_FibY2 - Y1), startAngle)
                Call DrawFibArc(g, aPen, centerPoint, Math.Abs(m_FibY3 - Y1), startAngle)
                ' draw the object's base line
                g.DrawLine(fibPen, bounds.Left, bounds.Top, _
                     bounds.Right, bounds.Bottom)
            End If

            ' release resources
            aBrush.Dispose()
            aPen.Dispose() : fibPen.Dispose()

            ' draw grab handles if selected
            If (Selected Or Highlight) Then
                ' draw an outline around the grab handles as well to make them
                ' more noticeable
                Dim dashPen As Pen = New Pen(GetContrastColor(ForeColor), 1)
                dashPen.DashStyle = DashStyle.Dot
                ' Bounds are not normalised, so Left/Top is always the first point and
                ' Right/Bottom the second, and this dotted line lies exactly on the base line.
                g.DrawLine(dashPen, bounds.Left, bounds.Top, _
                 bounds.Right, bounds.Bottom)
                If Selected Then
                    ' Only the two end points get handles; IsAtGrabHandle sets TL with BL and
                    ' BR with TR, so these two flags cover both states.
                    Call DrawGrabHandle(g, bounds.Left, bounds.Top, _
                                        CanvasBackColor, TLGbhSel)
                    Call DrawGrabHandle(g, bounds.Right, bounds.Bottom, _
                                        CanvasBackColor, BRGbhSel)
                End If
                dashPen.Dispose()
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary> 
    ''' Return the object's bounds.
    ''' </summary>
    Public Overrides Function GetBounds() As RectangleF
        Dim rect As RectangleF
        Try
            ' Width and height go negative when the second point is left of or above the
            ' first; keeping them signed makes Right and Bottom land on X2 and Y2.
            Dim aRect As RectangleF = _
                    New RectangleF(X1, Y1, X2 - X1, Y2 - Y1)
            rect = aRect
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return rect
    End Function

    ''' <summary>
    ''' Return True if the point is over the object.
    ''' </summary>
    Public Overrides Function IsAt(ByVal x As Single, ByVal y As Single) As Boolean
        Dim result As Boolean
        Try
            result = IsAt(New PointF(x, y))
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Return True if the point is over the object.
    ''' </summary>
    Public Overrides Function IsAt(ByVal pt As PointF) As Boolean
        Dim result As Boolean
        Try
            ' The hit path must follow the same geometry as Draw, so the centre and start
            ' angle are worked out the same way here.
            Dim aPath As GraphicsPath = New GraphicsPath
            aPath.AddLine(X1, Y1, X2, Y2)    ' include the base line

            Dim startAngle As Integer = 0
            Dim centerPoint As PointF = New PointF(X2, Y2)
            If (X2 >= X1) AndAlso (Y2 > Y1) Then
                ' flip the arcs
                startAngle = 180
            ElseIf (X2 < X1) AndAlso (Y2 <= Y1) Then
                ' flip the arcs
                startAngle = 180
            End If
            If X1 > X2 Then
                centerPoint = New PointF(X1, Y1)
            End If
            Dim fibMinY As Single = Math.Abs(m_FibY1 - Y1)
            aPath.AddArc(centerPoint.X - fibMinY, centerPoint.Y - fibMinY, _
                                fibMinY * 2, fibMinY * 2, startAngle, 180)
            fibMinY = Math.Abs(m_FibY2 - Y1)
            aPath.AddArc(centerPoint.X - fibMinY, centerPoint.Y - fibMinY, _
                            fibMinY * 2, fibMinY * 2, startAngle, 180)
            fibMinY = Math.Abs(m_FibY3 - Y1)
            aPath.AddArc(centerPoint.X - fibMinY, centerPoint.Y - fibMinY, _
                             fibMinY * 2, fibMinY * 2, startAngle, 180)

            ' Widening by two pixels lets a click just beside a thin line still count; the
            ' colour plays no part in the test.
            Dim aPen As New Pen(Color.Red, LineWidth + 2)
            result = aPath.IsOutlineVisible(pt, aPen)

            aPath.Dispose()
            aPen.Dispose()

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Return True if we are over the grab handle specified by this point.
    ''' </summary>
    Public Overrides Function IsAtGrabHandle(ByVal x As Single, ByVal y As Single) As Boolean
        Dim isat As Boolean
        Try
            isat = IsAtGrabHandle(New PointF(x, y))
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return isat
    End Function

    ''' <summary>
    ''' This function returns True if we are over the grab handle specified by
    ''' this point.
    ''' </summary>
    Public Overrides Function IsAtGrabHandle(ByVal pt As PointF) As Boolean
        Dim isat As Boolean
        Try
            ' The first point's handle is tested first, so it wins when both handle squares
            ' overlap on a short shape. A miss returns False and leaves the flags as they
            ' were.
            Dim r As RectangleF = GetBounds()
            Dim aRect As RectangleF = GetGrabRect(r.Left, r.Top)
            If aRect.Contains(pt) Then
                ' TL and BL together stand for the first point, TR and BR for the second;
                ' MoveFromGrabHandle reads only TLGbhSel.
                TLGbhSel = True
                BLGbhSel = True
                TRGbhSel = False
                BRGbhSel = False
                isat = True
                Return isat
            End If

            aRect = GetGrabRect(r.Right, r.Bottom)
            If aRect.Contains(pt) Then
                TLGbhSel = False
                BLGbhSel = False
                TRGbhSel = True
                BRGbhSel = True
                isat = True
                Return isat
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return isat
    End Function

    ''' <summary>
    ''' Creating shape with coordinates from user.
    ''' </summary>
    Public Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, _
            Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            ' Only the second point follows the cursor. The levels are refreshed at once so
            ' Draw and IsAt see the new span.
            X2 = x
            Y2 = y
            CalcFibPts()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Creating shape with coordinates from user.
    ''' </summary>
    Public Overrides Function NewPoint(ByVal pt As PointF, Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            NewPoint(pt.X, pt.Y, bShiftPressed)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Creating shape with coordinates extended to the right and/or left and/or
    ''' the top and/or the bottom edge so that the trend continues for ever.
    ''' </summary>
    Public Overrides Function NewPointExtended(ByVal b As RectangleF) As Boolean
        Try
            Dim dInclination As Single
            Dim x0 As Single
            Dim xn As Single
            Dim y0 As Single
            Dim yn As Single

            ' The vertical case keeps X and only stretches Y from 0 to the canvas height,
            ' which avoids dividing by zero in the slope.
            If X1 = X2 Then
                ' made it for the trend line, so it won't be devided by 0.
                Y1 = 0
                Y2 = b.Height
            Else
                ' inclination
                dInclination = (Y2 - Y1) / (X2 - X1)
                ' express trend   y = dInclination * x + (Y2 - dInclination * X2)
                x0 = 0
                y0 = dInclination * x0 + (Y2 - dInclination * X2)
                ' Each end is slid along the line until it lies between b.Y at the top and
                ' b.Height at the bottom, with x solved back from the line equation.
                If y0 < b.Y Then
                    y0 = b.Y
                    x0 = (y0 - (Y2 - dInclination * X2)) / dInclination
                End If
                If y0 > b.Height Then
                    y0 = b.Height
                    x0 = (y0 - (Y2 - dInclination * X2)) / dInclination
                End If
                xn = b.Width
                yn = dInclination * xn + (Y2 - dInclination * X2)
                If yn > b.Height Then
                    yn = b.Height
                    xn = (yn - (Y2 - dInclination * X2)) / dInclination
                End If
                If yn < b.Y Then
                    yn = b.Y
                    xn = (yn - (Y2 - dInclination * X2)) / dInclination
                End If
                ' set point
                X1 = CInt(x0) : Y1 = CInt(y0) : X2 = CInt(xn) : Y2 = CInt(yn)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Check if object was deleted or not.
    ''' </summary>
    Public Overrides Function IsEmpty() As Boolean
        ' True when both points coincide, as after a click with no drag.
        Return (X1 = X2) And (Y1 = Y2)
    End Function

    ''' <summary>
    ''' 'Discriper change in size of object.
    ''' </summary>
    Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, _
            Optional ByVal bShiftPressed As Boolean = False)
        Try
            ReorganizeXY(True)
            ' Any handle other than the first point's moves the second point.
            If TLGbhSel Then
                X1 += dx
                Y1 += dy
            Else
                X2 += dx
                Y2 += dy
            End If
            ' The levels depend on both Y values, so they are recomputed after every change to
            ' the points.
            CalcFibPts()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Discriper the relative movement of the object.
    ''' </summary>
    Public Overrides Sub MoveRelative(ByVal dx As Single, ByVal dy As Single)
        Try
            X1 += dx
            X2 += dx
            Y1 += dy
            Y2 += dy
            CalcFibPts()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compute the Fibonacci points.
    ''' 38.2% of the y2-y1 (after adding y1) is the first horizontal level.
    ''' 50% of the y2-y1 (after adding y1) is the second horizontal level.
    ''' 61.8% of the y2-y1 (after adding y1) is the third horizontal level.
    ''' </summary>
    Private Sub CalcFibPts()
        Try
            Dim yDiff As Single = Y2 - Y1
            ' The product is taken in Double and then narrowed. Example: Y1 = 100 and Y2 = 300
            ' give 176.4, 200 and 223.6. When Y2 is above Y1, the levels still fall between
            ' them.
            m_FibY1 = CSng(yDiff * 0.382) + Y1
            m_FibY2 = CSng(yDiff * 0.5) + Y1
            m_FibY3 = CSng(yDiff * 0.618) + Y1
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draw a Fibonacci arc.
    ''' </summary>
    Private Sub DrawFibArc(ByRef g As Graphics, ByVal p1 As Pen, _
                ByVal Center As PointF, ByVal r As Single, _
                ByVal iStartAngle As Integer)
        Try
            ' A zero radius would give an empty bounding square, so a flat shape (Y1 = Y2)
            ' draws no arcs.
            If r <= 0 Then Exit Sub
            g.DrawArc(p1, Center.X - r, Center.Y - r, r * 2, r * 2, _
                    iStartAngle, 180)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Change the object's size by setting its bounds.
    ''' </summary>
    Public Overrides Sub Resize(ByVal newSize As RectangleF, _
                                ByVal stPt As System.Drawing.PointF, _
                                ByVal enPt As System.Drawing.PointF)
        Try
            ' resize
            MyBase.Resize(newSize, stPt, enPt)
            ' recalculate points location
            CalcFibPts()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Save object points and sets for zoom factor.
    ''' </summary>
    Public Overrides Sub OnZoom(ByVal newX1 As Single, ByVal newY1 As Single, _
                                ByVal newX2 As Single, ByVal newY2 As Single, _
                                ByVal rect As Rectangle)
        Try
            X1 = newX1
            Y1 = newY1
            X2 = newX2
            Y2 = newY2
            ' The extension uses the zoom rectangle as the canvas. It runs after the zoomed
            ' points are stored because it clips the line through them.
            If Extended Then NewPointExtended(rect)
            ' recalculate points location
            CalcFibPts()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

End Class
