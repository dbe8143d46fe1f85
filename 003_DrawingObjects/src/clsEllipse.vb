Imports ClassLibrary

Public Class clsEllipse
  Inherits DrawingObjects.clsDrawObject

#Region "Public Methods"
  Public Sub New(ByVal canvas As System.Drawing.RectangleF)
    MyBase.New(canvas)
  End Sub

  Public Sub New(ByVal canvas As System.Drawing.RectangleF, _
          ByVal fore_color As System.Drawing.Color, ByVal fill_color As System.Drawing.Color, _
          Optional ByVal line_width As Integer = 0, Optional ByVal new_x1 As Integer = 0, _
          Optional ByVal new_y1 As Integer = 0, Optional ByVal new_x2 As Integer = 1, _
          Optional ByVal new_y2 As Integer = 1)
    MyBase.New(canvas, fore_color, fill_color, line_width)
    Try
      X1 = new_x1
      Y1 = new_y1
      X2 = new_x2
      Y2 = new_y2
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub

  ' Draw the object.
  Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics)
    Dim br As New SolidBrush(FillColor)
    Dim pen As Pen
    Dim rect As RectangleF = GetBounds()
    g.FillEllipse(br, rect)
    pen = New Pen(ForeColor, LineWidth)
    pen.DashStyle = Stroke
    g.DrawEllipse(pen, rect)
    br.Dispose()
    pen.Dispose()

    If Selected Or Highlight Then
      ' Draw the ellipse in a dotted pen.
      pen = New Pen(GetContrastColor(ForeColor), LineWidth)
      pen.DashStyle = Drawing2D.DashStyle.Dot
      g.DrawEllipse(pen, rect)


      ' If selected, draw grab handles.
      If Selected Then
        ' Draw the bounding rectangle in a dotted pen.
        pen.Dispose()
        pen = New Pen(GetContrastColor(Color.Black))
        pen.DashStyle = Drawing2D.DashStyle.Dot
        g.DrawRectangle(pen, rect.Left, rect.Top, rect.Width, rect.Height)

        DrawGrabHandle(g, rect.Left, rect.Top, CanvasBackColor, TLGbhSel)
        DrawGrabHandle(g, rect.Right, rect.Top, CanvasBackColor, TRGbhSel)
        DrawGrabHandle(g, rect.Right, rect.Bottom, CanvasBackColor, BRGbhSel)
        DrawGrabHandle(g, rect.Left, rect.Bottom, CanvasBackColor, BLGbhSel)
      End If

      pen.Dispose()
    End If
  End Sub


  Public Overrides Function GetBounds() As System.Drawing.RectangleF
    Try
      ' Width and height are the raw differences, so X1 = 10 and X2 = 50 give a width of 40.
      Return New RectangleF(X1, Y1, X2 - X1, Y2 - Y1)
    Catch ex As Exception
      ErrorLog(ex)
      Exit Function
    End Try
  End Function


  Public Overloads Overrides Function IsAt(ByVal x As Single, ByVal y As Single) As Boolean
    Try
      Return IsAt(New PointF(x, y))
    Catch ex As Exception
      ErrorLog(ex)
      Exit Function
    End Try
  End Function

  ' See if the indicated point is inside the path.
  Public Overloads Overrides Function IsAt(ByVal pt As System.Drawing.PointF) As Boolean
    Try
      Dim path As New System.Drawing.Drawing2D.GraphicsPath
      path.AddEllipse(GetBounds)

      ' The pen is two units wider than the drawn outline, so a click just outside the stroke
      ' still counts as a hit; with a line width of 0 the band is 2 wide.
      Dim large_pen As New System.Drawing.Pen(Color.Red, LineWidth + 2)
      ' IsVisible covers the interior and IsOutlineVisible the stroke band, so a point on either
      ' half of the outline hits.
      Dim IsAtBoolean As Boolean = path.IsVisible(pt) OrElse path.IsOutlineVisible(pt, large_pen)

      path.Dispose()
      large_pen.Dispose()

      Return IsAtBoolean
    Catch ex As Exception
      ErrorLog(ex)
      Exit Function
    End Try
  End Function

  ' see if the point is on the grab handle.

  Public Overloads Overrides Function IsAtGrabHandle(ByVal x As Single, ByVal y As Single) As Boolean
    Try
      Dim rect As RectangleF = GetBounds()
      Dim rctGrab As RectangleF
      rctGrab = GetGrabRect(rect.Left, rect.Top)
      ' Corners are tested in the order TL, TR, BR, BL, and the first match wins where handles
      ' overlap on a small shape; exactly one flag is left set, so MoveFromGrabHandle moves one
      ' corner.
      If rctGrab.Contains(x, y) Then
        TLGbhSel = True
        TRGbhSel = False
        BRGbhSel = False
        BLGbhSel = False
        Return True
      End If

      rctGrab = GetGrabRect(rect.Right, rect.Top)
      If rctGrab.Contains(x, y) Then
        TLGbhSel = False
        TRGbhSel = True
        BRGbhSel = False
        BLGbhSel = False
        Return True
      End If

      rctGrab = GetGrabRect(rect.Right, rect.Bottom)
      If rctGrab.Contains(x, y) Then
        TLGbhSel = False
        TRGbhSel = False
        BRGbhSel = True
        BLGbhSel = False
        Return True
      End If


      rctGrab = GetGrabRect(rect.Left, rect.Bottom)
      If rctGrab.Contains(x, y) Then
        TLGbhSel = False
        TRGbhSel = False
        BRGbhSel = False
        BLGbhSel = True
        Return True
      End If



    Catch ex As Exception
      ErrorLog(ex)
      Exit Function
    End Try
  End Function

  ''' <summary>
  ''' Unlike the x, y overload, this one leaves the corner flags unchanged.
  ''' </summary>
  Public Overloads Overrides Function IsAtGrabHandle(ByVal pt As System.Drawing.PointF) As Boolean
    Try
      Dim rect As RectangleF = GetBounds()
      Dim rctGrab As RectangleF
      rctGrab = GetGrabRect(rect.Left, rect.Top)
      If rctGrab.Contains(pt) Then Return True

      rctGrab = GetGrabRect(rect.Right, rect.Top)
      If rctGrab.Contains(pt) Then Return True

      rctGrab = GetGrabRect(rect.Right, rect.Bottom)
      If rctGrab.Contains(pt) Then Return True


      rctGrab = GetGrabRect(rect.Left, rect.Bottom)
      If rctGrab.Contains(pt) Then Return True
    Catch ex As Exception
      ErrorLog(ex)
      Exit Function
    End Try
  End Function
  Public Overloads Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, _
    Optional ByVal bShiftPressed As Boolean = False) As Boolean
    Try
      If bShiftPressed Then   'make ellipse equilateral if shift is pressed
        Dim lengthx As Single = x - X1
        Dim lengthy As Single = y - Y1
        ' The larger extent sets both sides, each toward the cursor; a drag of 30 across and 20 up
        ' gives a 30 by 30 circle above the start.
        Dim maxlength As Single = System.Math.Max(System.Math.Abs(lengthx), System.Math.Abs(lengthy))
        X2 = X1 + If(lengthx < 0, -maxlength, maxlength)
        Y2 = Y1 + If(lengthy < 0, -maxlength, maxlength)
      Else
        X2 = x
        Y2 = y
      End If
    Catch ex As Exception
      ErrorLog(ex)
      Exit Function
    End Try
  End Function

  Public Overloads Overrides Function NewPoint(ByVal pt As System.Drawing.PointF, _
      Optional ByVal bShiftPressed As Boolean = False) As Boolean
    Try
      Return NewPoint(pt.X, pt.Y, bShiftPressed)


    Catch ex As Exception
      ErrorLog(ex)
      Exit Function
    End Try
  End Function

  ' Return whether this shape has no size.
  Public Overrides Function IsEmpty() As Boolean
    ' A shape with zero width but some height is not empty.
    Return (X1 = X2 AndAlso Y1 = Y2)
  End Function

  Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, Optional ByVal bShiftPressed As Boolean = False)
    Try
      '  Notes:  Since a rectangle is constructed diagonally from start and end (X1, Y1),(X2,Y2)
      '  clicking a grab handle other than the one at the end will cause either X1>X2 or Y1>Y2.
      '  Therefore, call ReorganizeXY() first.
      If bShiftPressed Then 'keep it a square
        ' An ellipse that is not yet a circle is first snapped to one from its current end corner,
        ' so 40 by 25 becomes 40 by 40.
        If (X2 - X1) <> (Y2 - Y1) Then NewPoint(X2, Y2, bShiftPressed)
        'keep the corners of the square moving diagnolly; the top-right and bottom-left corners
        'move along the other diagonal, where dy runs against dx.
        If TRGbhSel OrElse BLGbhSel Then dy = -dy
        If dx > dy Then
          dy = dx
        Else
          dx = dy
        End If
        If TRGbhSel OrElse BLGbhSel Then dy = -dy
      End If
      ReorganizeXY(True)
      ' Each branch exits after its corner, so at most one corner moves per call.
      If TLGbhSel Then
        X1 = X1 + dx
        Y1 = Y1 + dy
        Exit Sub
      End If
      If TRGbhSel Then
        X2 = X2 + dx
        Y1 = Y1 + dy
        Exit Sub
      End If
      If BRGbhSel Then
        X2 = X2 + dx
        Y2 = Y2 + dy
        Exit Sub
      End If

      If BLGbhSel Then
        X1 = X1 + dx
        Y2 = Y2 + dy
        Exit Sub
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub

#End Region 'Public Methods

#Region "Protected methods"

#End Region 'Protected methods


End Class
