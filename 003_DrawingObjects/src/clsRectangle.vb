' Implements a rectangle shape on top of clsDrawObject, stored as two corners X1,Y1 and X2,Y2 that
' may be in any order. GetBounds turns the corners into a normalized rectangle, and Draw, IsAt and
' the grab-handle methods all work from it. While the shape is being created, NewPoint moves the
' second corner. Afterwards, IsAtGrabHandle(x, y) records which corner was hit in the four *GbhSel
' flags, and MoveFromGrabHandle reads those flags to pick the coordinates to shift, so the hit
' test must run before the move.
Option Explicit On
Option Strict On

Imports DrawingObjects.mdlCommon
Imports ClassLibrary.mdlCommon

<Serializable()>
Public Class clsRectangle
    Inherits clsDrawObject
    Public Sub New(ByVal canvas As RectangleF)
        MyBase.New(canvas)
    End Sub

    Public Sub New(ByVal canvas As RectangleF,
     ByVal fore_color As Color,
     ByVal fill_color As Color,
     Optional ByVal line_width As Integer = 0,
     Optional ByVal new_x1 As Integer = 0, Optional ByVal new_y1 As Integer = 0,
     Optional ByVal new_x2 As Integer = 1, Optional ByVal new_y2 As Integer = 1)
        ' The default corners (0,0) and (1,1) give a 1-by-1 rectangle, so a shape built without
        ' coordinates is not reported by IsEmpty.
        MyBase.New(canvas, fore_color, fill_color, line_width)
        Try
            X1 = new_x1
            Y1 = new_y1
            X2 = new_x2
            Y2 = new_y2
        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub


    ' Draw this object.
    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics)
        Try

            ' The fill is painted before the border so the outline stays on top; both tools are
            ' disposed before the selection pen is created.
            Dim fill_br As New SolidBrush(FillColor)
            Dim pn As Pen

            Dim rect As RectangleF = GetBounds()

            g.FillRectangle(fill_br, rect)

            pn = New Pen(ForeColor, LineWidth)
            pn.DashStyle = Stroke
            g.DrawRectangle(pn, rect.Left, rect.Top, rect.Width, rect.Height)

            fill_br.Dispose()
            pn.Dispose()
            ' Selected or highlighted shapes get a dotted outline in the inverse of the fore
            ' color. Only selected ones also get corner handles, and the handle whose flag is set
            ' is drawn lightened.
            If Selected Or Highlight Then
                ' Outline the shape.
                pn = New Pen(mdlCommon.GetContrastColor(ForeColor), LineWidth)
                pn.DashStyle = Drawing2D.DashStyle.Dot
                g.DrawRectangle(pn, rect.Left, rect.Top, rect.Width, rect.Height)

                If Selected Then
                    ' Draw grab handles.
                    mdlCommon.DrawGrabHandle(g, rect.Left, rect.Top, CanvasBackColor, TLGbhSel)
                    mdlCommon.DrawGrabHandle(g, rect.Right, rect.Top, CanvasBackColor, TRGbhSel)
                    mdlCommon.DrawGrabHandle(g, rect.Right, rect.Bottom, CanvasBackColor, BRGbhSel)
                    mdlCommon.DrawGrabHandle(g, rect.Left, rect.Bottom, CanvasBackColor, BLGbhSel)

                End If
                pn.Dispose()
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    ' Return the shape's bounding rectangle.
    Public Overrides Function GetBounds() As RectangleF
        Try
            ' Absolute differences make the box the same whichever way the corners were dragged;
            ' X1=50, Y1=5, X2=10, Y2=40 yields left 10, top 5, width 40, height 35.
            Dim rect As New RectangleF(Math.Min(X1, X2), Math.Min(Y1, Y2),
            Math.Abs(X2 - X1), Math.Abs(Y2 - Y1))
            Return rect
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ' Return True if the point is over the object.
    Public Overrides Function IsAt(ByVal x As Single, ByVal y As Single) As Boolean
        Try
            ' Any point inside the filled box counts, not only points on the border.
            Return GetBounds().Contains(x, y)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function
    Public Overrides Function IsAt(ByVal pt As System.Drawing.PointF) As Boolean
        Try
            Return GetBounds().Contains(pt)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    'Determines if the point is at one of the grab handles.
    Public Overrides Function IsAtGrabHandle(ByVal x As Single, ByVal y As Single) As Boolean
        Try
            Dim rect As RectangleF = GetBounds()
            ' Corners are tested top-left, top-right, bottom-right, bottom-left and the first
            ' match wins; on no match the flags keep their old values and the default False is
            ' returned.
            Dim ptf As RectangleF = GetGrabRect(rect.Left, rect.Top)
            If ptf.Contains(x, y) Then
                ' This grab handle is selected.
                TLGbhSel = True
                TRGbhSel = False
                BRGbhSel = False
                BLGbhSel = False
                Return True
            End If

            ptf = GetGrabRect(rect.Right, rect.Top)
            If ptf.Contains(x, y) Then
                ' This grab handle is selected.
                TLGbhSel = False
                TRGbhSel = True
                BRGbhSel = False
                BLGbhSel = False
                Return True
            End If

            ptf = GetGrabRect(rect.Right, rect.Bottom)
            If ptf.Contains(x, y) Then
                ' This grab handle is selected.
                TLGbhSel = False
                TRGbhSel = False
                BRGbhSel = True
                BLGbhSel = False
                Return True
            End If

            ptf = GetGrabRect(rect.Left, rect.Bottom)
            If ptf.Contains(x, y) Then
                ' This grab handle is selected.
                TLGbhSel = False
                TRGbhSel = False
                BRGbhSel = False
                BLGbhSel = True
                Return True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Function
    ''' <summary>
    ''' Unlike the other overload, this one only answers the question and leaves the handle flags
    ''' untouched.
    ''' </summary>
    Public Overrides Function IsAtGrabHandle(ByVal pt As PointF) As Boolean
        Try
            Dim rect As RectangleF = GetBounds()
            Dim ptf As RectangleF = GetGrabRect(rect.Left, rect.Top)
            If ptf.Contains(pt) Then
                Return True
            End If

            ptf = GetGrabRect(rect.Right, rect.Top)
            If ptf.Contains(pt) Then
                Return True
            End If

            ptf = GetGrabRect(rect.Right, rect.Bottom)
            If ptf.Contains(pt) Then
                Return True
            End If

            ptf = GetGrabRect(rect.Left, rect.Bottom)
            If ptf.Contains(pt) Then
                Return True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Function

    Public Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            ' X1,Y1 stays as the anchor while the second corner follows the pointer; the result is
            ' never assigned, so it is False.
            X2 = x
            Y2 = y
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Overrides Function NewPoint(ByVal pt As System.Drawing.PointF, Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            X2 = pt.X
            Y2 = pt.Y
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    'Checks if the points are defined/point to something.
    Public Overrides Function IsEmpty() As Boolean
        ' Only coinciding corners count as empty; a zero-width strip with different Y values
        ' returns False.
        If X1 = X2 AndAlso Y1 = Y2 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, Optional ByVal bShiftPressed As Boolean = False)
        Try
            ' Only the selected handle's coordinates change, so the opposite corner stays fixed;
            ' with corners (10,5) and (50,40) after ReorganizeXY and BR selected, dx=3, dy=-2 give
            ' (10,5) and (53,38). With no flag set nothing moves.
            ReorganizeXY(True)
            If TLGbhSel Then
                X1 = X1 + dx : Y1 = Y1 + dy
            ElseIf TRGbhSel Then
                X2 = X2 + dx : Y1 = Y1 + dy
            ElseIf BRGbhSel Then
                X2 = X2 + dx : Y2 = Y2 + dy
            ElseIf BLGbhSel Then
                X1 = X1 + dx : Y2 = Y2 + dy
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
