' Draws a dotted crosshair across the whole canvas at the object's position, with value labels on
' both side edges and near the top, and adds a drag-measure mode. Setting Dragging takes a
' snapshot of the current coordinates and Y-axis text. While Dragging is True, Draw also paints a
' second crosshair at that snapshot, a line joining the two points, and labels that give the
' scaled difference between the two Y values. NewPoint collapses both corners onto the pointer, so
' the crosshair acts as a single point. Label text comes from XAxisValue and YAxisValue, which
' this class reads but never sets.
Option Strict On
Option Explicit On

Imports System.Xml.Serialization

Imports ClassLibrary

<Serializable()> Public Class clsCrosshair
    Inherits clsLine

    ''' <summary>
    ''' Switches Draw into measure mode; only the Dragging setter changes it.
    ''' </summary>
    <XmlIgnore()> Private m_bDragging As Boolean
    Private m_bLeftGbhSel As Boolean
    Private m_bRightGbhSel As Boolean
    Private m_canvas As RectangleF
    ''' <summary>
    ''' Snapshot of the corners taken by the Dragging setter; Draw uses it as the fixed start point
    ''' of a measurement.
    ''' </summary>
    Private m_oldX1 As Single
    Private m_oldX2 As Single
    Private m_oldY1 As Single
    Private m_oldY2 As Single
    ''' <summary>
    ''' Y-axis text saved with the snapshot; DrawMeasure subtracts it from the current value and
    ''' prints it at the start point.
    ''' </summary>
    Private m_sStartPr As String

    <XmlAttribute()> _
    Public Property Dragging() As Boolean
        Get
            Return m_bDragging
        End Get
        Set(ByVal value As Boolean)
            ' Every assignment retakes the snapshot, whether True or False. So Dragging must be
            ' set True while the crosshair sits at the start point, and setting it again mid-drag
            ' moves the start to the current position.
            m_bDragging = value
            m_oldX1 = X1
            m_oldX2 = X2
            m_oldY1 = Y1
            m_oldY2 = Y2
            m_sStartPr = YAxisValue
        End Set
    End Property


    Public Sub New(ByVal canvas As RectangleF)
        MyBase.New(canvas)
        m_canvas = canvas
    End Sub

    Public Sub New(ByVal canvas As RectangleF, ByVal fore_color As Color, ByVal fill_color As Color, _
        Optional ByVal line_width As Integer = 0, Optional ByVal new_x1 As Integer = 0, Optional ByVal new_y1 As Integer = 0)

        ' The base coordinates passed here are overwritten just below, which collapses both
        ' corners onto (new_x1, new_y1) so the crosshair starts as a point.
        MyBase.New(canvas, fore_color, fill_color, line_width, 0, 0, 1, 1)
        Try

            Me.X1 = new_x1
            Me.Y1 = new_y1
            Me.X2 = new_x1
            Me.Y2 = new_y1

            m_canvas = canvas

        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub
    ''' <summary>
    ''' Takes the crosshair position from the left and top of GetBounds. Only the canvas width and
    ''' height are used, so the lines always start at 0 on both axes. The pen keeps its default
    ''' width, so LineWidth has no effect here.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics)

        Try
            Dim pc As Pen
            Dim r As RectangleF = Me.GetBounds()


            pc = New Pen(ForeColor)
            pc.DashStyle = Drawing2D.DashStyle.Dot

            g.DrawLine(pc, r.Left, 0, r.Left, m_canvas.Height)
            g.DrawLine(pc, 0, r.Top, m_canvas.Width, r.Top)

            DrawLineValue(g)

            If m_bDragging Then
                'Draw the selection manually.
                Dim oldPoint As New PointF(r.Left, r.Top)

                ' r is reused for the rectangle rebuilt from the snapshot. oldPoint therefore
                ' holds the current position and newPoint the saved start, and they are passed to
                ' DrawMeasure in that order.
                r = New RectangleF(m_oldX1, m_oldY1, m_oldX2 - m_oldX1, m_oldY2 - m_oldY1)

                g.DrawLine(pc, r.Left, 0, r.Left, m_canvas.Height)
                g.DrawLine(pc, 0, r.Top, m_canvas.Width, r.Top)

                Dim newPoint As New PointF(r.Left, r.Top)

                g.DrawLine(pc, oldPoint, newPoint)
                DrawMeasure(g, oldPoint, newPoint)
            End If
            pc.Dispose()
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub
    ''' <summary>
    ''' Paints three boxes filled with ForeColor and lettered in its contrast colour: the Y text at
    ''' the right edge and at the left edge, level with the horizontal line, and the X text near the
    ''' top beside the vertical line.
    ''' </summary>
    Private Sub DrawLineValue(ByRef g As System.Drawing.Graphics)

        Try

            Dim b As SolidBrush
            Dim f As Font

            Dim m As RectangleF = MyBase.GetBounds
            Dim r1 As RectangleF
            Dim r2 As RectangleF
            Dim r3 As RectangleF
            Dim st As New StringFormat


            st.Alignment = StringAlignment.Far
            st.LineAlignment = StringAlignment.Near

            f = New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Pixel)

            Dim rectSize As SizeF = g.MeasureString(YAxisValue, f)

            'dessin des rectangles (complétement à la mano !)
            If m.Y > 15 Then
                ' The right label sits just above the horizontal line unless it would leave the
                ' top of the canvas. With m.Y = 10 it moves below the line, to Y 11.
                r1 = New RectangleF(m_canvas.Width - 2 - rectSize.Width, m.Y - 11, rectSize.Width, 11)
            Else
                r1 = New RectangleF(m_canvas.Width - 2 - rectSize.Width, m.Y + 1, rectSize.Width, 11)
            End If

            ' The left label copies the right label's vertical position and width, one pixel
            ' taller.
            r2 = New RectangleF(2, r1.Y, rectSize.Width, 12)

            ' Within 77 px of the right edge, the X label flips to the left of the line. With a
            ' canvas width of 500 and m.X of 450 (over 423), the label spans 410 to 450.
            If m.X > (m_canvas.Width - 77) Then
                r3 = New RectangleF(m.X - 40, 5, 40, 12)
            Else
                r3 = New RectangleF(m.X, 5, 40, 12)
            End If

            b = New SolidBrush(mdlCommon.GetContrastColor(ForeColor))
            Dim brFore As New SolidBrush(ForeColor)

            g.FillRectangle(brFore, r1)
            g.DrawString(YAxisValue, f, b, r1, st)

            g.FillRectangle(brFore, r2)
            g.DrawString(YAxisValue, f, b, r2, st)

            g.FillRectangle(brFore, r3)
            g.DrawString(XAxisValue, f, b, r3, st)
            b.Dispose() : brFore.Dispose() : f.Dispose() : st.Dispose()

        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub
    ''' <summary>
    ''' At pt1, the current position, prints the absolute Y difference from the saved start times
    ''' 10000, followed by the current Y text. At pt2 it prints the saved start text. With values
    ''' converting to 1.2345 now and 1.2300 at the start, the first label reads 45.0 / 1.2345.
    ''' Format #.0 shows a zero difference as .0.
    ''' </summary>
    Private Sub DrawMeasure(ByVal g As System.Drawing.Graphics, ByVal pt1 As PointF, ByVal pt2 As PointF)

        Try

            Dim st As New StringFormat
            st.Alignment = StringAlignment.Far
            st.LineAlignment = StringAlignment.Near

            Dim f As Font

            f = New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Pixel)

            Dim str As String

            str = ((Math.Abs(((Conv2Sng(YAxisValue) - Conv2Sng(m_sStartPr))) * 10000))).ToString("#.0")
            str = str & " / " & YAxisValue


            Dim rectSize As SizeF = g.MeasureString(str, f)
            ' Each box is anchored 2 px to the right of and 13 px above its point, and is 3 px
            ' wider than the measured text.
            Dim r As New RectangleF(pt1.X + 2, pt1.Y - 13, rectSize.Width + 3, rectSize.Height)

            Dim b As New SolidBrush(mdlCommon.GetContrastColor(ForeColor))
            Dim brFore As New SolidBrush(ForeColor)

            g.FillRectangle(brFore, r)
            g.DrawString(str, f, b, r, st)

            rectSize = g.MeasureString(m_sStartPr, f)

            r = New RectangleF(pt2.X + 2, pt2.Y - 13, rectSize.Width + 3, rectSize.Height)

            g.FillRectangle(brFore, r)
            g.DrawString(m_sStartPr, f, b, r, st)
            b.Dispose()
            brFore.Dispose() : f.Dispose() : st.Dispose()


        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Moves both corners to the pointer, so the crosshair follows the mouse as a single point.
    ''' </summary>
    Public Overloads Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, Optional ByVal bShiftPressed As Boolean = False) As Boolean
        Try
            Me.X1 = x
            Me.X2 = x

            Me.Y1 = y
            Me.Y2 = y

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

End Class
