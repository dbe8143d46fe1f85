Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
''' Draws three straight fan lines from the left-hand end point, each through one level on the
''' right edge of the bounds and extended to the canvas edge, plus the base line. The
''' canvas-only constructor never calls CalcFibPts, so the fan points stay (0,0) and no fan lines
''' show until a point is set, moved or resized.
''' </summary>
<Serializable()> Public Class clsFibonacciFans
    Inherits clsDrawObject
    Private m_FibY1 As Single
    Private m_FibY2 As Single
    Private m_FibY3 As Single
    ''' <summary>
    ''' End points of the fan lines on the canvas edge; (0,0) marks a line that could not be
    ''' computed.
    ''' </summary>
    Private m_ptFib1 As PointF
    Private m_ptFib2 As PointF
    Private m_ptFib3 As PointF
    Private m_bExtend As Boolean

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
    ''' Draw the Fibonacci fans on the graphics surface.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As Graphics)
        Dim aBrush As SolidBrush
        Dim aPen As Pen
        Dim bounds As RectangleF
        Try
            ' create a brush object
            aBrush = New SolidBrush(FillColor)

            ' get object bounds
            bounds = GetBounds()

            ' create a temp pen object
            aPen = New Pen(Color.FromArgb(178, 225, 126), 1)
            ' draw the object's base line
            g.DrawLine(aPen, bounds.Left, bounds.Top, _
                bounds.Right, bounds.Bottom)
            aPen.Dispose()

            ' create a pen object
            aPen = New Pen(ForeColor, LineWidth)
            aPen.DashStyle = Stroke

            ' draw lines
            If Not (m_ptFib1.X = 0 And m_ptFib1.Y = 0) Then
                g.DrawLine(aPen, bounds.Left, bounds.Top, m_ptFib1.X, m_ptFib1.Y)
                g.DrawLine(aPen, bounds.Left, bounds.Top, m_ptFib2.X, m_ptFib2.Y)
                g.DrawLine(aPen, bounds.Left, bounds.Top, m_ptFib3.X, m_ptFib3.Y)
            End If

            ' release resources
            aBrush.Dispose()
            aPen.Dispose()

            ' draw grab handles if selected
            If (Selected Or Highlight) Then
                ' draw an outline around the grab handles as well to make them
                ' more noticeable
                Dim dashPen As Pen = New Pen(GetContrastColor(ForeColor), 1)
                dashPen.DashStyle = DashStyle.Dot
                ' Selection is shown here as a dotted outline of the bounds rather than over
                ' the base line.
                g.DrawRectangle(dashPen, bounds.X, Math.Min(bounds.Top, bounds.Bottom), _
                                bounds.Width, Math.Abs(bounds.Height))
                If Selected Then
                    Call DrawGrabHandle(g, bounds.Left, bounds.Top, _
                                        CanvasBackColor, TLGbhSel)
                    ' TRGbhSel is always set together with BRGbhSel, so it also reflects the
                    ' bottom-right handle.
                    Call DrawGrabHandle(g, bounds.Right, bounds.Bottom, _
                                        CanvasBackColor, TRGbhSel)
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
            ' When the first point is right of the second, the points are swapped so Left/Top
            ' is always the left-hand end point, which is the fan origin. The height stays
            ' signed, so Top may lie below Bottom.
            If X1 > X2 Then
                Dim aRect As RectangleF = _
                    New RectangleF(X2, Y2, X1 - X2, Y1 - Y2)
                rect = aRect
                Return rect
            End If
            Dim nRect As RectangleF = _
                    New RectangleF(X1, Y1, X2 - X1, Y2 - Y1)
            rect = nRect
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
            Dim aPath As GraphicsPath = New GraphicsPath
            ' AddLine joins each new segment to the previous end point. Every joining segment
            ' here either retraces the base line or a fan line or has zero length, so the hit
            ' area stays the drawn shape.
            aPath.AddLine(X1, Y1, X2, Y2)
            ' Widening by two pixels lets a click just beside a thin line still count.
            Dim aPen As New Pen(Color.Red, LineWidth + 2)
            Dim r As RectangleF = GetBounds()
            If Not (m_ptFib1.X = 0 And m_ptFib1.Y = 0) Then
                aPath.AddLine(r.Left, r.Top, m_ptFib1.X, m_ptFib1.Y)
                aPath.AddLine(r.Left, r.Top, m_ptFib2.X, m_ptFib2.Y)
                aPath.AddLine(r.Left, r.Top, m_ptFib3.X, m_ptFib3.Y)
            End If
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
            Dim r As RectangleF = GetBounds()
            ' The left-hand handle is tested first and wins where the two squares overlap; TL
            ' with BL stand for it, and TR with BR for the right-hand one.
            Dim aRect As RectangleF = GetGrabRect(r.Left, r.Top)
            If aRect.Contains(pt) Then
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
            X2 = x
            Y2 = y
            ' The fan end points depend on both points and the canvas, so they are refreshed
            ' on every new cursor position.
            CalcFibPts()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Creating shape with coordinates from user.
    ''' </summary>
    Public Overrides Function NewPoint(ByVal pt As PointF, _
         Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            NewPoint(pt.X, pt.Y, bShiftPressed)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Return the point where the fan line through the given level is
    ''' extended to the right edge, or to the top or bottom edge, of the canvas.
    ''' </summary>
    Private Function GetExtendedPoint(ByVal b As RectangleF, _
                                        ByVal r As RectangleF, _
                                        ByVal fibY As Single) As PointF
        Try
            ' inclination
            Dim dInclination As Single
            Dim xn As Single
            Dim y0 As Single

            ' Zero-width bounds give no slope; the (0,0) marker that Draw checks is returned
            ' instead.
            If r.X = r.Right Then
                ' made it for the vertical line, so it won't be devided by 0.
                Return New PointF(0, 0)
            End If
            ' Slope of the line from the bounds' top-left corner through (Right, fibY), which
            ' equals (fibY - r.Y) / r.Width.
            dInclination = (r.Y - fibY) / (r.X - r.Right)
            ' A zero slope means the level sits at r.Y, as with flat bounds. It gets the same
            ' (0,0) marker, which also keeps the clamping below from dividing by zero.
            If dInclination = 0 Then Return New PointF(0, 0)
            ' express trend   y = dInclination * x + (r.Y - dInclination * r.X)
            xn = b.Width
            y0 = dInclination * xn + (r.Y - dInclination * r.X)
            ' Lines that leave through the top or bottom stop at b.Y or b.Height, with x
            ' solved back from the line equation.
            If y0 > b.Height Then
                y0 = b.Height
                xn = (y0 - (r.Y - dInclination * r.X)) / dInclination
            End If
            If y0 < b.Y Then
                y0 = b.Y
                xn = (y0 - (r.Y - dInclination * r.X)) / dInclination
            End If
            Return New PointF(xn, y0)
        Catch ex As Exception
            ' After a logged exception the function ends without a Return and yields the
            ' default PointF (0,0), which Draw treats as no line.
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Check if object was deleted or not.
    ''' </summary>
    Public Overrides Function IsEmpty() As Boolean
        Return (X1 = X2) And (Y1 = Y2)
    End Function

    ''' <summary>
    ''' 'Discriper change in size of object.
    ''' </summary>
    Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, _
            Optional ByVal bShiftPressed As Boolean = False)
        Try
            ReorganizeXY(True)
            If TLGbhSel Then
                X1 += dx
                Y1 += dy
            Else
                X2 += dx
                Y2 += dy
            End If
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

            ' Example: Y1 = 0 and Y2 = 200 give levels 76.4, 100 and 123.6, measured in Double
            ' and then narrowed.
            m_FibY1 = CSng(yDiff * 0.382) + Y1
            m_FibY2 = CSng(yDiff * 0.5) + Y1
            m_FibY3 = CSng(yDiff * 0.618) + Y1
            ' set the fib points
            Dim r As RectangleF = GetBounds()
            m_ptFib1 = GetExtendedPoint(Canvas, r, m_FibY1)
            m_ptFib2 = GetExtendedPoint(Canvas, r, m_FibY2)
            m_ptFib3 = GetExtendedPoint(Canvas, r, m_FibY3)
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
End Class
