' Builds small 16x16 toolbar images in code with GDI+, one public function per image. Each
' function follows the same sequence: create a new bitmap, clear it to transparent, turn on
' anti-aliasing, draw its shapes, dispose the Graphics, and hand the bitmap to the caller, who
' then owns it. Any exception inside a function goes to ErrorLog, and the function returns an
' empty 16x16 bitmap instead of throwing. Most chart images share the two module colors below for
' outline and fill. StarIcon gets its outline from the private GetStarPoints helper. PeriodIcon is
' the only function that takes input: it renders the text it is given.
Imports System.Drawing
Imports ClassLibrary.mdlCommon

Public Module mdlIcons
    ''' <summary>
    ''' Outline and text color for most of the chart and drawing images. It is private and never
    ''' reassigned in this module, so it stays black.
    ''' </summary>
    Private m_ForeColor As Color = Color.Black
    ''' <summary>
    ''' Fill color used under the outlines in ArrowIcon, RectIcon, CircleIcon and StarIcon.
    ''' </summary>
    Private m_BackColor As Color = Color.LightGray

#Region "General Icons"
    ''' <summary>
    ''' Draws a blue ring that is open on the right, with a left-pointing arrow passing through the
    ''' gap toward the ring's center.
    ''' </summary>
    Public Function LoginIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'color
            Dim oPen As New Pen(Color.Blue, 2)
            ' The box 1,1,12,12 puts the center at (7,7). GDI+ measures angles clockwise from the
            ' positive x axis, so starting at 30 and sweeping 300 ends at 330. That leaves a
            ' 60-degree gap centered on the right side. The two thin arcs share the same center,
            ' with boxes 14 and 10 wide, so they edge the 2-pixel blue stroke inside and out.
            oGr.DrawArc(oPen, 1, 1, 12, 12, 30, 300)
            oGr.DrawArc(Pens.DarkSlateGray, 0, 0, 14, 14, 30, 300)
            oGr.DrawArc(Pens.DarkSlateGray, 2, 2, 10, 10, 30, 300)
            ' The tip is at (5,7), left of the ring center, and the shaft runs from x 8 to x 15
            ' through the open gap. The brush reuses the pen's color, so changing the pen color
            ' recolors both the ring and the arrow.
            oGr.FillPolygon(New SolidBrush(oPen.Color), New Point() {New Point(5, 7), _
                New Point(8, 10), New Point(8, 8), New Point(15, 8), New Point(15, 6), _
                New Point(8, 6), New Point(8, 4)})

            ' Only the Graphics is released here; the bitmap must stay alive because it is the
            ' return value.
            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ' Whatever fails above, the caller still gets an image of the expected size, just with
            ' nothing drawn on it.
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Mirror image of LoginIcon in red: the ring is open on the right and the arrow points
    ''' outward, away from the ring.
    ''' </summary>
    Public Function LogoutIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'color
            Dim oPen As New Pen(Color.Red, 2)
            ' The box 1,2,10,10 centers the ring at (6,7). Starting at 40 and sweeping 280 ends at
            ' 320, leaving an 80-degree gap on the right. The black arcs at 0,1,12,12 and 2,3,8,8
            ' share the same center.
            oGr.DrawArc(oPen, 1, 2, 10, 10, 40, 280)
            oGr.DrawArc(Pens.Black, 0, 1, 12, 12, 40, 280)
            oGr.DrawArc(Pens.Black, 2, 3, 8, 8, 40, 280)
            ' The arrow tip is at (15,7), on the right edge, and the shaft runs back from x 12 to
            ' x 5 into the ring.
            oGr.FillPolygon(New SolidBrush(oPen.Color), New Point() {New Point(15, 7), _
                New Point(12, 10), New Point(12, 8), New Point(5, 8), New Point(5, 6), _
                New Point(12, 6), New Point(12, 4)})

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a pointer-arrow shape from a single polygon, filled with the back color and outlined
    ''' with the fore color.
    ''' </summary>
    Public Function ArrowIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            Dim oGraphicsPath As New System.Drawing.Drawing2D.GraphicsPath
            'draw arrow
            With oGraphicsPath
                ' AddPolygon closes the figure back to (3,0), so the last point does not need to
                ' repeat the first.
                .AddPolygon(New Point() {New Point(3, 0), New Point(3, 12), New Point(6, 9), _
                    New Point(9, 15), New Point(11, 15), New Point(8, 8), New Point(12, 8)})
            End With

            ' The fill is drawn before the outline so the fill does not paint over the outline
            ' pixels.
            oGr.FillPath(New SolidBrush(m_BackColor), oGraphicsPath)
            oGr.DrawPath(New Pen(m_ForeColor), oGraphicsPath)

            oGr.Dispose()
            oGraphicsPath.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function
#End Region

#Region "ChartControl Icons"
    ''' <summary>
    ''' A single diagonal from the bottom-left corner (0,15) to the top-right corner (15,0).
    ''' </summary>
    Public Function TrendLineIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            oGr.DrawLine(New Pen(m_ForeColor), 0, 15, 15, 0)

            oGr.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' A filled square outlined to the edges of the bitmap.
    ''' </summary>
    Public Function RectIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            oGr.FillRectangle(New SolidBrush(m_BackColor), 0, 0, 15, 15)
            ' DrawRectangle covers width plus one pixels, so width 15 at x 0 puts the right edge
            ' on column 15, the last column. FillRectangle with the same numbers covers only
            ' columns 0 to 14, which keeps the fill inside the outline.
            oGr.DrawRectangle(New Pen(m_ForeColor), 0, 0, 15, 15)

            oGr.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Same layout as RectIcon, with an ellipse inscribed in the 0,0,15,15 box.
    ''' </summary>
    Public Function CircleIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            oGr.FillEllipse(New SolidBrush(m_BackColor), 0, 0, 15, 15)
            oGr.DrawEllipse(New Pen(m_ForeColor), 0, 0, 15, 15)

            oGr.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a five-pointed star that fills the image.
    ''' </summary>
    Public Function StarIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            Dim gPoints() As System.Drawing.PointF = GetStarPoints(0, 0, 15, 15)
            oGr.FillPolygon(New SolidBrush(m_backColor), gPoints)
            oGr.DrawPolygon(New Pen(m_ForeColor), gPoints)

            oGr.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws horizontal level lines: solid at the top and bottom, dotted at y 3, 7 and 11, plus a
    ''' small "F" in the lower right.
    ''' </summary>
    Public Function FibRetIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            Dim oPen As New Pen(m_ForeColor)
            oGr.DrawLine(oPen, 0, 0, 15, 0)
            ' The bottom line and the last dotted line stop at x 11, which leaves the corner clear
            ' for the "F" drawn at (11,9).
            oGr.DrawLine(oPen, 0, 15, 11, 15)
            Dim oFont As New Font("Arial", 6, FontStyle.Regular)
            Dim oBrush As New SolidBrush(m_ForeColor)
            oGr.DrawString("F", oFont, oBrush, 11, 9)

            ' The dash style applies only to lines drawn after this change, so the two solid lines
            ' above are not affected.
            oPen.DashStyle = Drawing.Drawing2D.DashStyle.Dot
            oGr.DrawLine(oPen, 0, 3, 15, 3)
            oGr.DrawLine(oPen, 0, 7, 15, 7)
            oGr.DrawLine(oPen, 0, 11, 11, 11)

            oGr.Dispose()
            oPen.Dispose()
            oFont.Dispose()
            oBrush.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a fan of lines spreading out from the bottom-left corner (0,15): one line in the fore
    ''' color and three in gray, plus an "F".
    ''' </summary>
    Public Function FibFanIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            Dim oPen As New Pen(m_ForeColor)
            oGr.DrawLine(oPen, 0, 15, 8, 0)
            oGr.DrawString("F", New Font("Arial", 6, FontStyle.Regular), New SolidBrush(m_ForeColor), 11, 9)

            ' Recoloring the same pen makes only the three later lines gray. They end at (14,0),
            ' (15,3) and (15,7), so the fan opens toward the right edge.
            oPen.Color = Color.Gray
            oGr.DrawLine(oPen, 0, 15, 14, 0)
            oGr.DrawLine(oPen, 0, 15, 15, 3)
            oGr.DrawLine(oPen, 0, 15, 15, 7)

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a diagonal with three arcs centered on its upper end, plus an "F".
    ''' </summary>
    Public Function FibArcIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            Dim oPen As New Pen(m_ForeColor)
            oGr.DrawLine(oPen, 3, 15, 12, 0)

            ' The arcs are centered on (12,0), the top end of the line. Despite its name,
            ' oHalfRadius is the full radius: each bounding box starts one radius before the
            ' center and is twice the radius wide.
            Dim oPoint As Point = New Point(12, 0)
            Dim oHalfRadius As Integer = 4
            ' With radius 4, the box is (8,-4,8,8). Sweeping 0 to 180 clockwise covers the lower
            ' half, which is the part that falls at positive y and is visible in the bitmap.
            oGr.DrawArc(oPen, oPoint.X - oHalfRadius, oPoint.Y - oHalfRadius, _
                                oHalfRadius * 2, oHalfRadius * 2, 0, 180)
            oHalfRadius = 7
            oGr.DrawArc(oPen, oPoint.X - oHalfRadius, oPoint.Y - oHalfRadius, _
                                oHalfRadius * 2, oHalfRadius * 2, 0, 180)
            oHalfRadius = 11
            ' With radius 11, the box is (1,-11,22,22). The sweep from 95 to 185 keeps only the
            ' lower-left quarter, because the right side would reach x 23, far outside the image.
            oGr.DrawArc(oPen, oPoint.X - oHalfRadius, oPoint.Y - oHalfRadius, _
                                oHalfRadius * 2, oHalfRadius * 2, 95, 90)
            oGr.DrawString("F", New Font("Arial", 6, FontStyle.Regular), New SolidBrush(m_ForeColor), 11, 9)

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a crosshair through (8,8) whose four arms stop one pixel short of the center, leaving
    ''' a small hole there.
    ''' </summary>
    Public Function CrosshairIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            Dim oPen As New Pen(m_ForeColor)

            'y
            oGr.DrawLine(oPen, 8, 0, 8, 7)
            oGr.DrawLine(oPen, 8, 9, 8, 15)
            'x
            oGr.DrawLine(oPen, 0, 8, 7, 8)
            oGr.DrawLine(oPen, 9, 8, 15, 8)

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' A single vertical line down column 8.
    ''' </summary>
    Public Function VertLineIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            oGr.DrawLine(New Pen(m_ForeColor), 8, 0, 8, 15)

            oGr.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' A single horizontal line across row 8.
    ''' </summary>
    Public Function HorizLineIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            oGr.DrawLine(New Pen(m_ForeColor), 0, 8, 15, 8)

            oGr.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws chart axes with a three-segment price line above them.
    ''' </summary>
    Public Function LineChartIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw base
            Dim oPen As Pen
            oPen = New Pen(m_ForeColor)
            ' Axes shared by all the chart images: a vertical axis at x 1 with a tick at its top
            ' (y 1), and a horizontal axis at y 14 with a tick at its right end (x 14).
            oGr.DrawLine(oPen, 1, 0, 1, 15)
            oGr.DrawLine(oPen, 0, 1, 2, 1)
            oGr.DrawLine(oPen, 0, 14, 15, 14)
            oGr.DrawLine(oPen, 14, 13, 14, 15)

            'draw the icon
            oGr.DrawLine(Pens.Blue, 3, 12, 6, 9)
            oGr.DrawLine(Pens.Red, 6, 9, 9, 11)
            oGr.DrawLine(Pens.Blue, 9, 11, 12, 4)

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws two bars with side ticks over the shared axes.
    ''' </summary>
    Public Function BarChartIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw base
            Dim oPen As Pen
            oPen = New Pen(m_ForeColor)
            oGr.DrawLine(oPen, 1, 0, 1, 15)
            oGr.DrawLine(oPen, 0, 1, 2, 1)
            oGr.DrawLine(oPen, 0, 14, 15, 14)
            oGr.DrawLine(oPen, 14, 13, 14, 15)

            'draw the icon
            oGr.DrawLine(Pens.Red, 5, 12, 5, 6)
            oGr.DrawLine(oPen, 5, 8, 6, 8)
            oGr.DrawLine(oPen, 4, 11, 5, 11)
            oGr.DrawLine(Pens.Blue, 10, 9, 10, 2)
            oGr.DrawLine(oPen, 10, 2, 11, 2)
            oGr.DrawLine(oPen, 9, 8, 10, 8)

            oGr.Dispose()
            oPen.Dispose()


            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws two candles over the shared axes. Each has a filled body, an outline and wicks above
    ''' and below.
    ''' </summary>
    Public Function CandleChartIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw base
            Dim oPen As Pen
            oPen = New Pen(m_ForeColor)
            oGr.DrawLine(oPen, 1, 0, 1, 15)
            oGr.DrawLine(oPen, 0, 1, 2, 1)
            oGr.DrawLine(oPen, 0, 14, 15, 14)
            oGr.DrawLine(oPen, 14, 13, 14, 15)

            'draw the icon
            oGr.FillRectangle(Brushes.Red, 4, 6, 2, 4)
            oGr.DrawRectangle(oPen, 4, 6, 2, 4)
            oGr.DrawLine(oPen, 5, 5, 5, 4)
            oGr.DrawLine(oPen, 5, 10, 5, 12)
            ' The blue body outlines columns 8 to 10 and rows 2 to 8, with wicks at x 9 up to y 1
            ' and down to y 9.
            oGr.FillRectangle(Brushes.Blue, 8, 2, 2, 6)
            oGr.DrawRectangle(oPen, 8, 2, 2, 6)
            oGr.DrawLine(oPen, 9, 2, 9, 1)
            oGr.DrawLine(oPen, 9, 8, 9, 9)

            oGr.Dispose()
            oPen.Dispose()


            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a three-by-three light blue grid over the shared axes.
    ''' </summary>
    Public Function ChartGridIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw base
            Dim oPen As Pen
            oPen = New Pen(m_ForeColor)
            oGr.DrawLine(oPen, 1, 0, 1, 15)
            oGr.DrawLine(oPen, 0, 1, 2, 1)
            oGr.DrawLine(oPen, 0, 14, 15, 14)
            oGr.DrawLine(oPen, 14, 13, 14, 15)

            'draw the icon
            oPen.Color = Color.LightBlue
            ' Step 3 from 5 to 11 gives x 5, 8 and 11. The loop below gives y 4, 7 and 10, so the
            ' grid lines fall inside the axis box.
            For x As Integer = 5 To 11 Step 3
                oGr.DrawLine(oPen, x, 2, x, 12)
            Next

            For y As Integer = 4 To 10 Step 3
                oGr.DrawLine(oPen, 3, y, 13, y)
            Next

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws ten blue volume bars over the shared axes.
    ''' </summary>
    Public Function ChartVolIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw base
            Dim oPen As Pen
            oPen = New Pen(m_ForeColor)
            oGr.DrawLine(oPen, 1, 0, 1, 15)
            oGr.DrawLine(oPen, 0, 1, 2, 1)
            oGr.DrawLine(oPen, 0, 14, 15, 14)
            oGr.DrawLine(oPen, 14, 13, 14, 15)

            'draw the icon
            oPen.Color = Color.Blue
            ' There is one bar top per column from x 3 to x 12, so the array length must match the
            ' loop's ten passes. A longer loop would index past the end, fall into the Catch and
            ' return a blank image.
            Dim iHeight() As Integer = New Integer() {9, 12, 6, 8, 10, 12, 9, 11, 8, 12}
            For x As Integer = 3 To 12
                ' Each bar runs from its top value down to y 13, just above the axis at y 14. For
                ' example, x 5 reads iHeight(2) = 6, which makes the tallest bar, from y 6 to y
                ' 13.
                oGr.DrawLine(oPen, x, iHeight(x - 3), x, 13)
            Next

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a circle with four thin spikes radiating from its center toward the four edges.
    ''' </summary>
    Public Function DataWndIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            Dim oPen As New Pen(m_ForeColor)
            ' The box 3,2,10,10 centers the circle on (8,7), the same point used as oPoint for the
            ' rotations below.
            oGr.DrawEllipse(oPen, 3, 2, 10, 10)
            Dim oPoint As Point = New Point(8, 7)

            oPen.Color = Color.FromArgb(100, 100, 100)
            Dim oGraphicsPath As New System.Drawing.Drawing2D.GraphicsPath
            With oGraphicsPath
                ' A narrow triangle from just above the center, at (8,6), up to the top edge
                ' between x 7 and x 9.
                .AddPolygon(New Point() {New Point(oPoint.X, oPoint.Y - 1), _
                    New Point(oPoint.X - 1, 0), New Point(oPoint.X + 1, 0)})
            End With
            oGr.DrawPath(oPen, oGraphicsPath)

            Dim oMatrix As System.Drawing.Drawing2D.Matrix
            For i As Integer = 1 To 3
                ' Transform changes the path in place, so the rotations add up: after three passes
                ' the spike has pointed up, right, down and left. For example, a 90-degree turn
                ' about (8,7) moves (7,0) to (15,6) and (8,6) to (9,7).
                oMatrix = New Drawing2D.Matrix
                oMatrix.RotateAt(90, oPoint)
                oGraphicsPath.Transform(oMatrix)
                oGr.DrawPath(oPen, oGraphicsPath)
            Next

            oGr.Dispose()
            oPen.Dispose()
            oGraphicsPath.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function
#End Region

#Region "Drawing Icons"
    ''' <summary>
    ''' Draws a small window holding a six-row price table. Each row has high, open, close and low
    ''' cells.
    ''' </summary>
    Public Function MarketWatchIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            Dim oPen As New Pen(m_ForeColor)
            ' The window body is filled with the fore color. Cells outlined in the same color
            ' therefore blend into the background, and only the colored cells show.
            oGr.FillRectangle(New SolidBrush(m_ForeColor), 0, 0, 15, 15)
            oGr.DrawRectangle(New Pen(Color.SkyBlue), 0, 0, 15, 15)
            oGr.DrawRectangle(New Pen(Color.Blue), 1, 1, 13, 1)

            Dim oRed, oBlue, oBlack, oGray As Color
            oRed = Color.Red
            oBlue = Color.Blue
            oBlack = Color.Black
            oGray = Color.Gray
            ' Rows are table rows and columns are high, open, close and low. Columns 1 and 2 are
            ' drawn in their listed color. Columns 0 and 3 are only tested for gray, so any other
            ' color there shows as the background.
            Dim oColor(,) As Color = {{oGray, oRed, oBlue, oGray}, _
                                      {oBlack, oRed, oBlack, oBlack}, _
                                      {oGray, oBlack, oBlue, oBlack}, _
                                      {oBlack, oBlue, oRed, oGray}, _
                                      {oGray, oRed, oBlue, oBlack}, _
                                      {oBlack, oBlack, oRed, oBlack}}
            Dim y As Integer
            ' GetUpperBound(0) is 5, so six rows are drawn.
            For i As Integer = 0 To oColor.GetUpperBound(0)
                ' Row i sits at y = i*2+4, so the rows run from y 4 to y 14, below the title bar
                ' at y 1 to 2.
                y = i * 2 + 4

                'high
                oGr.DrawRectangle(oPen, 1, y, 4, 1)
                If oColor(i, 0) = oGray Then
                    oGr.DrawLine(Pens.Gray, 1, y, 4, y)
                End If

                'open
                Using oCellPen As New Pen(oColor(i, 1))
                    oGr.DrawRectangle(oCellPen, 5, y, 3, 1)
                End Using
                'close
                Using oCellPen As New Pen(oColor(i, 2))
                    oGr.DrawRectangle(oCellPen, 8, y, 3, 1)
                End Using

                'low
                oGr.DrawRectangle(oPen, 11, y, 2, 1)
                If oColor(i, 3) = oGray Then
                    oGr.DrawLine(Pens.Gray, 11, y, 14, y)
                End If
            Next

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a page outline with rule lines and a blue plus sign in its lower right.
    ''' </summary>
    Public Function BuyIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            Dim oPen As New Pen(m_ForeColor)

            Dim oGraphicsPath As New System.Drawing.Drawing2D.GraphicsPath
            With oGraphicsPath
                ' The open polyline traces the page edges and a folded corner. It runs down the
                ' right side from (8,4) only to (8,5) and then back, which leaves the lower right
                ' open where the plus sits.
                .AddLines(New Point() {New Point(3, 12), New Point(0, 12), New Point(0, 0), _
                    New Point(4, 0), New Point(8, 4), New Point(8, 5), New Point(8, 4), _
                    New Point(5, 4), New Point(5, 1)})
                .StartFigure()
            End With
            oGr.DrawPath(oPen, oGraphicsPath)
            oGraphicsPath.CloseFigure()
            oGr.DrawRectangle(oPen, 2, 2, 1, 1)
            oGr.DrawLine(oPen, 2, 6, 6, 6)
            oGr.DrawLine(oPen, 2, 8, 6, 8)
            oGr.DrawLine(oPen, 2, 10, 3, 10)

            ' The old path is released and a new one is started so the plus is not joined to the
            ' page outline.
            oGraphicsPath.Dispose()
            oGraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
            With oGraphicsPath
                ' The plus spans x 5 to 13 and y 7 to 15: a vertical bar at x 8 to 10 and a
                ' horizontal bar at y 10 to 12.
                .AddPolygon(New Point() {New Point(8, 7), New Point(10, 7), _
                    New Point(10, 10), New Point(13, 10), New Point(13, 12), _
                    New Point(10, 12), New Point(10, 15), New Point(8, 15), _
                    New Point(8, 12), New Point(5, 12), New Point(5, 10), New Point(8, 10)})
            End With
            oGr.DrawPath(oPen, oGraphicsPath)
            oGr.FillPath(New SolidBrush(Color.Blue), oGraphicsPath)

            oGr.Dispose()
            oPen.Dispose()
            oGraphicsPath.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Same page drawing as BuyIcon, with a red minus bar instead of the plus.
    ''' </summary>
    Public Function SellIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            Dim oPen As New Pen(m_ForeColor)

            Dim oGraphicsPath As New System.Drawing.Drawing2D.GraphicsPath
            With oGraphicsPath
                ' Here the right edge reaches down to (8,9) before turning back, because the flat
                ' minus bar sits lower than the plus and leaves more room.
                .AddLines(New Point() {New Point(3, 12), New Point(0, 12), New Point(0, 0), _
                    New Point(4, 0), New Point(8, 4), New Point(8, 9), New Point(8, 4), _
                    New Point(5, 4), New Point(5, 1)})
                .StartFigure()
            End With
            oGr.DrawPath(oPen, oGraphicsPath)
            oGraphicsPath.CloseFigure()
            oGr.DrawRectangle(oPen, 2, 2, 1, 1)
            oGr.DrawLine(oPen, 2, 6, 6, 6)
            oGr.DrawLine(oPen, 2, 8, 6, 8)
            oGr.DrawLine(oPen, 2, 10, 3, 10)

            oGraphicsPath.Dispose()
            oGraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
            With oGraphicsPath
                ' The minus bar covers x 5 to 13 and y 11 to 13.
                .AddPolygon(New Point() {New Point(5, 11), New Point(13, 11), _
                    New Point(13, 13), New Point(5, 13)})
            End With
            oGr.DrawPath(oPen, oGraphicsPath)
            oGr.FillPath(New SolidBrush(Color.Red), oGraphicsPath)

            oGr.Dispose()
            oPen.Dispose()
            oGraphicsPath.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Renders sStr as text in the fore color. A null sStr fails on Length, falls into the Catch
    ''' and returns a blank image.
    ''' </summary>
    Public Function PeriodIcon(ByVal sStr As String) As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            Dim oFont As New Font("Tahoma", 7, FontStyle.Regular, GraphicsUnit.Point)
            Dim oBrush As New SolidBrush(m_ForeColor)
            ' Text longer than two characters switches to a pixel-sized font of the same family,
            ' with anti-aliased text. It starts at x -2 so that more characters fit in the
            ' 16-pixel width.
            If sStr.Length > 2 Then
                oGr.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                oGr.DrawString(sStr, New Font(oFont.FontFamily, 8.9, FontStyle.Regular, GraphicsUnit.Pixel), oBrush, -2, 2)
            Else
                oGr.DrawString(sStr, oFont, oBrush, 0, 2)
            End If

            oGr.Dispose()
            oFont.Dispose()
            oBrush.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' Draws a small form window: a light gray face, black border, blue title bar, a label line, a
    ''' small white field and a large white box with faint rows.
    ''' </summary>
    Public Function RepFormIcon() As Bitmap
        Try
            Dim oBitmap As New Bitmap(16, 16)
            Dim oGr As Graphics = Graphics.FromImage(oBitmap)

            oGr.Clear(Color.Transparent)
            oGr.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            'draw the icon
            Dim oPen As New Pen(Color.FromArgb(100, 100, 100))
            oGr.FillRectangle(New SolidBrush(Color.LightGray), 0, 0, 15, 15)
            oGr.DrawRectangle(New Pen(Color.Black), 0, 0, 15, 15)
            oGr.DrawRectangle(New Pen(Color.Blue), 1, 1, 13, 1)
            oGr.DrawLine(oPen, 2, 4, 5, 4)
            oGr.FillRectangle(Brushes.White, 8, 3, 5, 2)
            oGr.DrawRectangle(oPen, 8, 3, 5, 2)
            oGr.FillRectangle(Brushes.White, 2, 7, 11, 6)
            oGr.DrawRectangle(oPen, 2, 7, 11, 6)

            ' The first pen is released before the variable is pointed at a new one; otherwise the
            ' first pen would be left undisposed.
            oPen.Dispose()
            ' Alpha 100 on black gives translucent gray row lines over the white box.
            oPen = New Pen(Color.FromArgb(100, 0, 0, 0))
            ' Each of the three loops draws at y 9 and y 11, giving three short column segments
            ' per row.
            For i As Integer = 9 To 11 Step 2
                oGr.DrawLine(oPen, 3, i, 5, i)
            Next
            For i As Integer = 9 To 11 Step 2
                oGr.DrawLine(oPen, 7, i, 10, i)
            Next
            For i As Integer = 9 To 11 Step 2
                oGr.DrawLine(oPen, 12, i, 13, i)
            Next

            oGr.Dispose()
            oPen.Dispose()

            Return oBitmap
        Catch ex As Exception
            ErrorLog(ex)
            Return New Bitmap(16, 16)
        End Try
    End Function

#Region "Private Functions & Subroutines"
    ''' <summary>
    ''' Returns ten points of a five-pointed star that fits the box from (X1,Y1) to (X2,Y2). It
    ''' builds the star on a unit circle first, then scales and moves it into the box.
    ''' </summary>
    Private Function GetStarPoints(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As System.Drawing.PointF()
        Dim outer_radius As Double = 1
        Dim inner_radius As Double = 0.5
        ' The step is 36 degrees, so ten steps make a full turn. Starting at -90 degrees puts the
        ' first outer point straight up, because y grows downward.
        Dim da As Double = Math.PI / 5
        Dim a As Double = -Math.PI / 2
        Dim cx, cy, rx, ry As Double
        Dim i As Integer
        ' A VB upper bound of 9 gives ten elements, indexed 0 to 9.
        Dim gPointFs(9) As System.Drawing.PointF

        ' i starts at 0, and each pass writes one outer point and one inner point. The condition i
        ' < 9 lets the last pass, at i = 8, fill indices 8 and 9.
        Do While i < 9
            gPointFs(i).X = CSng(outer_radius * Math.Cos(a))
            gPointFs(i).Y = CSng(outer_radius * Math.Sin(a))
            a += da

            ' The inner points use half the outer radius. For example, point 1 at -54 degrees is
            ' about (0.294, -0.405).
            gPointFs(i + 1).X = CSng(inner_radius * Math.Cos(a))
            gPointFs(i + 1).Y = CSng(inner_radius * Math.Sin(a))
            a += da
            i += 2
        Loop

        ' Abs makes the radius independent of corner order, and / gives a Double. For
        ' (0,0)-(15,15) this gives rx = ry = 7.5 and cx = cy = 7.5.
        rx = Math.Abs(X2 - X1) / 2
        ry = Math.Abs(Y2 - Y1) / 2
        cx = (X2 + X1) / 2
        cy = (Y2 + Y1) / 2

        ' Each unit point is scaled by the half-width and half-height, then shifted to the center.
        ' Point 1 becomes about (9.70, 4.47). Because rx and ry are separate, a box that is not
        ' square gives a stretched star.
        For i = 0 To 9
            gPointFs(i).X = CSng(gPointFs(i).X * rx + cx)
            gPointFs(i).Y = CSng(gPointFs(i).Y * ry + cy)
        Next

        Return gPointFs
    End Function
#End Region
End Module
