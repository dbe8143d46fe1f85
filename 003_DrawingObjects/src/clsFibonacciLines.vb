' Draws a Fibonacci retracement figure. It strokes the top and bottom edges of the object's
' bounding rectangle, then adds dashed lines at 38.2%, 50% and 61.8% of the vertical span, each
' labelled with a value converted back from its pixel position. CalcFibPts caches the three level
' positions from Y1 and Y2. The constructor, NewPoint, grab-handle moves, MoveRelative, Resize and
' OnZoom call it after changing the corners, so drawing and hit testing use current levels.
' IsAtGrabHandle records the hit corner in the base class's handle flags, and MoveFromGrabHandle
' reads those flags to decide which coordinates move.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ClassLibrary

<Serializable()> _
Public Class clsFibonacciLines
	Inherits DrawingObjects.clsDrawObject

	''' <summary>
	''' Cached screen Y positions of the three levels, measured from Y1 toward Y2. They are only
	''' current after CalcFibPts has run.
	''' </summary>
	Dim m_FibY1 As Single
	Dim m_FibY2 As Single
	Dim m_FibY3 As Single

	Public Sub New(ByVal canvas As RectangleF)
		MyBase.New(canvas)
	End Sub

	Public Sub New(ByVal canvas As RectangleF, ByVal fore_color As Color, ByVal fill_color As Color, Optional ByVal line_width As Integer = 0, Optional ByVal new_x1 As Single = 0, Optional ByVal new_y1 As Single = 0, Optional ByVal new_x2 As Single = 1, Optional ByVal new_y2 As Single = 1)
		MyBase.New(canvas, fore_color, fill_color, line_width)
		Try
			X1 = new_x1
			Y1 = new_y1
			X2 = new_x2
			Y2 = new_y2
			' Levels are computed only after all four coordinates are assigned, because they
			' depend on both Y1 and Y2.
			CalcFibPts()
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub

	Public Overrides Sub Draw(ByVal g As Graphics)
		Try
			Dim brush As New SolidBrush(FillColor)
			Dim clRect As RectangleF = GetBounds()
			Dim p1 As New Pen(ForeColor, LineWidth)
			p1.DashStyle = Stroke

			' The two edges use the object's own Stroke style, while the pen is switched to Dash
			' below for the three levels.
			g.DrawLine(p1, clRect.Left, clRect.Top, clRect.Right, clRect.Top)
			g.DrawLine(p1, clRect.Left, clRect.Bottom, clRect.Right, clRect.Bottom)

			p1.DashStyle = Drawing2D.DashStyle.Dash
			DrawFib1(g, p1, clRect)
			DrawFib2(g, p1, clRect)
			DrawFib3(g, p1, clRect)
			brush.Dispose()
			p1.Dispose()
			' The dotted outline and corner handles are drawn only while the object is selected or
			' highlighted; the handle flags choose which handle appears active.
			If Selected Or Highlight Then
				Dim p2 As New Pen(GetContrastColor(ForeColor), 1)
				p2.DashStyle = Drawing2D.DashStyle.Dot
				g.DrawRectangle(p2, clRect.X, clRect.Y, clRect.Width, clRect.Height)
				If Selected Then
					DrawGrabHandle(g, CInt(clRect.Left), CInt(clRect.Top), CanvasBackColor, TLGbhSel)
					DrawGrabHandle(g, CInt(clRect.Right), CInt(clRect.Top), CanvasBackColor, TRGbhSel)
					DrawGrabHandle(g, CInt(clRect.Right), CInt(clRect.Bottom), CanvasBackColor, BRGbhSel)
					DrawGrabHandle(g, CInt(clRect.Left), CInt(clRect.Bottom), CanvasBackColor, BLGbhSel)
				End If
				p2.Dispose()
			End If
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub

	Private Sub DrawFib1(ByRef g As Graphics, ByVal p1 As Pen, ByVal rect As RectangleF)
		g.DrawLine(p1, rect.Left, m_FibY1, rect.Right, m_FibY1)
		Dim c As RectangleF = Me.Canvas
		Dim pixelsPerUnit As Single = c.Height / (Me.LowestLow - Me.HighestHigh)
		Dim str As String = ((m_FibY1 - Me.PaddingTop) / pixelsPerUnit + Me.HighestHigh).ToString("#.00") & " (38.2%)"
		' The 9 px label box sits 10 px above the line plus half the line width, so the text
		' clears the stroke; DrawFibValue right-aligns it.
		Me.DrawFibValue(g, str, New RectangleF(rect.Left, m_FibY1 - 10 - Math.Floor(Me.LineWidth / 2), rect.Width, 9))
	End Sub
	Private Sub DrawFib2(ByRef g As Graphics, ByVal p1 As Pen, ByVal rect As RectangleF)
		g.DrawLine(p1, rect.Left, m_FibY2, rect.Right, m_FibY2)
		Dim c As RectangleF = Me.Canvas
		Dim pixelsPerUnit As Single = c.Height / (Me.LowestLow - Me.HighestHigh)
		Dim str As String = ((m_FibY2 - Me.PaddingTop) / pixelsPerUnit + Me.HighestHigh).ToString("#.00") & " (50.0%)"
		Me.DrawFibValue(g, str, New RectangleF(rect.Left, m_FibY2 - 10 - Math.Floor(Me.LineWidth / 2), rect.Width, 9))
	End Sub
	Private Sub DrawFib3(ByRef g As Graphics, ByVal p1 As Pen, ByVal rect As RectangleF)
		g.DrawLine(p1, rect.Left, m_FibY3, rect.Right, m_FibY3)
		Dim c As RectangleF = Me.Canvas
		Dim pixelsPerUnit As Single = c.Height / (Me.LowestLow - Me.HighestHigh)
		Dim str As String = ((m_FibY3 - Me.PaddingTop) / pixelsPerUnit + Me.HighestHigh).ToString("#.00") & " (61.8%)"
		Me.DrawFibValue(g, str, New RectangleF(rect.Left, m_FibY3 - 10 - Math.Floor(Me.LineWidth / 2), rect.Width, 9))
	End Sub

	Private Sub DrawFibValue(ByRef g As Graphics, ByVal [sStr] As String, ByVal rect As RectangleF)
		Try
			Dim sf As New StringFormat
			sf.Alignment = StringAlignment.Far
			sf.LineAlignment = StringAlignment.Near
			' A size of 9 in pixel units matches the 9 px height of the label boxes built by the
			' DrawFib methods.
			Using f As New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Pixel), br As New SolidBrush(Me.ForeColor)
				g.DrawString(sStr, f, br, rect, sf)
			End Using
			sf.Dispose()
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub

	Public Overrides Function GetBounds() As RectangleF
		Try
			Dim x_min As Single = Math.Min(X1, X2)
			Dim y_min As Single = Math.Min(Y1, Y2)
			' Builds the rectangle from the smaller coordinates and the absolute spans, so either
			' corner may come first; width or height can be zero.
			Return New RectangleF(x_min, y_min, Math.Abs(X2 - X1), Math.Abs(Y2 - Y1))
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function

	Public Overrides Function IsAt(ByVal x As Single, ByVal y As Single) As Boolean
		Try
			Return IsAt(New PointF(x, y))
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function
	''' <summary>
	''' Only the five horizontal lines count as hits, not the interior. StartFigure keeps the
	''' segments apart, so no connecting strokes are tested. The pen's LineWidth + 2 adds about one
	''' pixel of tolerance on each side.
	''' </summary>
	Public Overrides Function IsAt(ByVal pt As PointF) As Boolean
		Try
			Dim graphicsPath1 As GraphicsPath = New GraphicsPath()
			Dim bounds As RectangleF = Me.GetBounds()
			graphicsPath1.AddLine(bounds.Left, bounds.Top, bounds.Right, bounds.Top)
			graphicsPath1.StartFigure()
			graphicsPath1.AddLine(bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom)
			graphicsPath1.StartFigure()
			graphicsPath1.AddLine(bounds.Left, Me.m_FibY1, bounds.Right, Me.m_FibY1)
			graphicsPath1.StartFigure()
			graphicsPath1.AddLine(bounds.Left, Me.m_FibY2, bounds.Right, Me.m_FibY2)
			graphicsPath1.StartFigure()
			graphicsPath1.AddLine(bounds.Left, Me.m_FibY3, bounds.Right, Me.m_FibY3)
			Dim pen1 As Pen = New Pen(Color.Transparent, CSng((Me.LineWidth + 2)))
			Dim flag As Boolean = graphicsPath1.IsOutlineVisible(pt, pen1)
			graphicsPath1.Dispose()
			pen1.Dispose()
			Return flag
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function

	Public Overrides Function IsAtGrabHandle(ByVal x As Single, ByVal y As Single) As Boolean
		Try
			Return IsAtGrabHandle(New PointF(x, y))
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function
	''' <summary>
	''' Corners are tested top-left, top-right, bottom-right, bottom-left, and the first match sets
	''' exactly one flag. With no match the function returns False and leaves the flags unchanged.
	''' </summary>
	Public Overrides Function IsAtGrabHandle(ByVal pt As PointF) As Boolean
		Try
			Dim clRect As RectangleF = GetBounds()
			If GetGrabRect(clRect.Left, clRect.Top).Contains(pt) Then
				TLGbhSel = True : TRGbhSel = False : BRGbhSel = False : BLGbhSel = False
				Return True
			End If
			If GetGrabRect(clRect.Right, clRect.Top).Contains(pt) Then
				TLGbhSel = False : TRGbhSel = True : BRGbhSel = False : BLGbhSel = False
				Return True
			End If
			If GetGrabRect(clRect.Right, clRect.Bottom).Contains(pt) Then
				TLGbhSel = False : TRGbhSel = False : BRGbhSel = True : BLGbhSel = False
				Return True
			End If

			If GetGrabRect(clRect.Left, clRect.Bottom).Contains(pt) Then
				TLGbhSel = False : TRGbhSel = False : BRGbhSel = False : BLGbhSel = True
				Return True
			End If
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function

	Public Overrides Function NewPoint(ByVal x As Single, ByVal y As Single, Optional ByVal bShiftPressed As Boolean = False) As Boolean
		Try
			' Only the second corner follows the pointer while drawing; X1, Y1 stay as the anchor.
			X2 = x : Y2 = y
			CalcFibPts()
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function
	Public Overrides Function NewPoint(ByVal pt As PointF, Optional ByVal bShiftPressed As Boolean = False) As Boolean
		Try
			NewPoint(pt.X, pt.Y, bShiftPressed)
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function
	Public Overrides Function NewPointExtended(ByVal b As RectangleF) As Boolean
		Try
			' A vertical figure (X1 = X2) is stretched from 0 to the full height of b; otherwise
			' only X changes, spanning b's width, so the cached levels are unchanged in that
			' branch.
			If X1 = X2 Then
				Y1 = 0 : Y2 = b.Height
			Else
				X1 = b.Left : X2 = b.Width + b.Left
			End If
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function

	Public Overrides Function IsEmpty() As Boolean
		Return (X1 = X2 AndAlso Y1 = Y2)
	End Function

	Public Overrides Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, Optional ByVal bShiftPressed As Boolean = False)
		Try
			' Passing True skips this class's Y swap, so Y1 and Y2 keep their order and the levels
			' keep their direction while a corner is dragged.
			ReorganizeXY(True)
			If TLGbhSel Then
				X1 += dx : Y1 += dy
				CalcFibPts()
			ElseIf TRGbhSel Then
				X2 += dx : Y1 += dy
				CalcFibPts()
			ElseIf BRGbhSel Then
				X2 += dx : Y2 += dy
				CalcFibPts()
			ElseIf BLGbhSel Then
				X1 += dx : Y2 += dy
				CalcFibPts()
			End If
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub
	Public Overrides Sub MoveRelative(ByVal dx As Single, ByVal dy As Single)
		Try
			MyBase.MoveRelative(dx, dy)
			CalcFibPts()
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub
	Public Overrides Sub ReorganizeXY(Optional ByVal bAtGrabHandle As Boolean = False)
		MyBase.ReorganizeXY(bAtGrabHandle)
		' Puts the smaller Y in Y1 so levels are measured downward from the top. For example, Y1 =
		' 300 and Y2 = 100 become 100 and 300.
		If bAtGrabHandle = False Then
			If Y1 > Y2 Then
				Dim tmp As Single = Y1
				Y1 = Y2 : Y2 = tmp
			End If
		End If
	End Sub
	Private Sub CalcFibPts()
		Try
			' Example: Y1 = 100 and Y2 = 300 give xx = 200 and levels 176.4, 200 and 223.6. If Y2
			' is less than Y1, xx is negative and the levels run upward from Y1.
			Dim xx As Single = Y2 - Y1
			m_FibY1 = CSng(xx * 0.382) + Y1
			m_FibY2 = CSng(xx * 0.5) + Y1
			m_FibY3 = CSng(xx * 0.618) + Y1
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub
	Public Overrides Sub Resize(ByVal newSize As RectangleF, ByVal stPt As PointF, ByVal enPt As PointF)
		Try
			MyBase.Resize(newSize, stPt, enPt)
			CalcFibPts()
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub

	''' <summary>
	''' Replaces all four coordinates with zoomed values and recomputes the levels first; an
	''' extended figure is then re-stretched to rect.
	''' </summary>
	Public Overrides Sub OnZoom(ByVal newX1 As Single, ByVal newY1 As Single, ByVal newX2 As Single, ByVal newY2 As Single, ByVal rect As Rectangle)
		Try
			X1 = newX1
			Y1 = newY1
			X2 = newX2
			Y2 = newY2

			CalcFibPts()

			If Extended Then
				Me.NewPointExtended(rect)
			End If
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub


End Class		'clsFibonacciLines
