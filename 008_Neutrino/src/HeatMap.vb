' Renders one market-watch tile. UpdateMW takes a quote record and a symbol, works out the change
' and percent change against the previous close, stores them in m_Data and calls DrawHeatMap.
' DrawHeatMap picks a background band from the percent change and clears the shared bitmap m_bmp
' through m_gr. It then draws the symbol, rate, change, percent and an up or down triangle, and
' shows the result in pic. Gaining focus draws a dashed outline over the current image, and losing
' focus repaints the tile to remove it. Clicks raise events carrying the stored token.
Imports GalneVex

Public Class HeatMap
    ''' <summary>
    ''' Holds the values last drawn; Token is what the Token property returns and what both click
    ''' events carry.
    ''' </summary>
    Public Structure Data
        Dim Token As UInt32
        Dim Symbol As String
        Dim LastRate As Single
        Dim Change As Single
        Dim ChgPerc As Single
    End Structure

    ''' <summary>
    ''' Both events pass m_Data.Token, which stays zero until UpdateMW has run once.
    ''' </summary>
    Public Event UserClick(ByVal Token As UInt32)
    Public Event UserDblClick(ByVal Token As UInt32)
    Dim m_bmp As Bitmap
    Dim m_gr As Graphics
    Dim m_rect As Rectangle
    Dim m_rSymbol As Rectangle
    Dim m_rLastRate As Rectangle
    Dim m_rChg As Rectangle
    Dim m_fSymbol As Font
    Dim m_fLastRate As Font
    Dim m_fChg As Font
    Dim m_Data As Data

    ''' <summary>
    ''' Indices into m_BackColor, one per percent-change band; cZERO is only for an exact zero,
    ''' while cMINUS0 and cPLUS0 cover the open ranges just below and above it.
    ''' </summary>
    Const cMINUS4 As Integer = 0
    Const cMINUS3 As Integer = 1
    Const cMINUS2 As Integer = 2
    Const cMINUS1 As Integer = 3
    Const cMINUS0 As Integer = 4
    Const cZERO As Integer = 5
    Const cPLUS0 As Integer = 6
    Const cPLUS1 As Integer = 7
    Const cPLUS2 As Integer = 8
    Const cPLUS3 As Integer = 9
    Const cPLUS4 As Integer = 10
    Const cELEMENTS As Integer = 11
    Dim m_BackColor() As Color

    Public ReadOnly Property Token() As UInt32
        Get
            Return m_Data.Token
        End Get
    End Property

    Public Sub New()
        ' The array must exist before DrawCanvas indexes it at cZERO below.
        ReDim m_BackColor(cELEMENTS - 1)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitVars()
        DrawCanvas()
    End Sub

    Private Sub pic_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic.MouseClick
        ' Focusing first lets the GotFocus outline appear before listeners handle the click.
        Me.Focus()
        RaiseEvent UserClick(m_Data.Token)
    End Sub

    Private Sub pic_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic.MouseDoubleClick
        Me.Focus()
        RaiseEvent UserDblClick(m_Data.Token)
    End Sub
    Private Sub HeatMap_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' The outline is drawn on top of the current tile image, so it stays until the canvas is
        ' next cleared.
        DrawDottedOutline()
    End Sub
    Private Sub HeatMap_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' DrawHeatMap clears the canvas before drawing, which is what erases the focus outline.
        DrawHeatMap()
    End Sub


    Private Sub HeatMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Me.Focus()
    End Sub


    ''' <summary>
    ''' Drawing into m_bmp does not notify the picture box, so the image is reassigned and
    ''' invalidated to force a repaint.
    ''' </summary>
    Private Sub DrawCanvas(Optional ByVal iBkClrElem As Integer = cZERO)
        m_gr.Clear(m_BackColor(iBkClrElem))
        pic.Image = m_bmp
        pic.Invalidate()
    End Sub

    Private Sub DrawHeatMap()
        Dim iBkClrElem As Integer
        Dim ClrMinus As Color
        Dim ClrFor As Color
        Dim Bmp4Sym As Bitmap
        Dim rSym As RectangleF
        Dim b As SolidBrush

        ' For example, a ChgPerc of -2.5 fails the -4 and -3 tests and matches < -2, giving
        ' cMINUS2.
        iBkClrElem = GetBackColorElem(m_Data.ChgPerc)
        ClrMinus = m_BackColor(iBkClrElem)
        DrawCanvas(iBkClrElem)

        b = New SolidBrush(Color.Black)

        Bmp4Sym = GetBMP4Symbol(m_Data.Symbol, ClrMinus, Color.Black)
        rSym = New RectangleF(1, 1, pic.Width + 1, 15)
        Using br As New SolidBrush(ClrMinus)
            m_gr.FillRectangle(br, rSym)
        End Using

        ' Symbols measured wider than 98 pixels are drawn from the pre-rendered bitmap, scaled
        ' into the 15-pixel strip; narrower ones are drawn directly as text.
        If Bmp4Sym.Width > 98 Then
            Dim r As New Rectangle(1, 1, Bmp4Sym.Width, Bmp4Sym.Height)
            m_gr.DrawImage(Bmp4Sym, rSym, r, GraphicsUnit.Pixel)
        Else
            m_gr.DrawString(m_Data.Symbol, m_fSymbol, b, rSym.X - 1, rSym.Y - 1)
        End If
        ' Layout is fixed: the symbol strip is at the top, the last rate at y 14, change and
        ' percent at y 34, and the triangle to their right.
        m_gr.DrawString(m_Data.LastRate.ToString("#,##0.00"), m_fLastRate, b, -1, 14)
        m_gr.DrawString(m_Data.Change.ToString("#,##0.00"), m_fChg, b, 1, 34)
        m_gr.DrawString(m_Data.ChgPerc.ToString("#0.0") & "%", m_fChg, b, 40, 34)
        ' An exactly unchanged price gets no triangle.
        If m_Data.Change <> 0 Then
            Using bmpTri As Bitmap = DrawTriangle(m_Data.Change > 0, iBkClrElem)
                m_gr.DrawImage(bmpTri, 78, 35)
            End Using
        End If

        pic.Image = m_bmp
        pic.Invalidate()
        b.Dispose() : Bmp4Sym.Dispose()
    End Sub

    Private Function GetBackColorElem(ByVal sngPerc As Single) As Integer
        ' The bands are one percent wide and use strict less-than, so exactly -4.0 lands in
        ' cMINUS3 and exactly 4.0 in cPLUS4. NaN fails every comparison and falls through to
        ' cPLUS4.
        If sngPerc < -4.0F Then Return cMINUS4
        If sngPerc < -3.0F Then Return cMINUS3
        If sngPerc < -2.0F Then Return cMINUS2
        If sngPerc < -1.0F Then Return cMINUS1
        If sngPerc < 0.0F Then Return cMINUS0
        If sngPerc = 0.0F Then Return cZERO
        If sngPerc < 1.0F Then Return cPLUS0
        If sngPerc < 2.0F Then Return cPLUS1
        If sngPerc < 3.0F Then Return cPLUS2
        If sngPerc < 4.0F Then Return cPLUS3
        Return cPLUS4
    End Function
    ''' <summary>
    ''' The text is measured with the control's Graphics, then drawn centred in FrClr on a bitmap
    ''' one pixel wider than measured and 15 high. The caller owns and disposes the returned bitmap.
    ''' </summary>
    Private Function GetBMP4Symbol(ByVal sContract As String, ByVal BkClr As Color, ByVal FrClr As Color) As Bitmap
        Dim SymSize As SizeF
        Dim Bmp As Bitmap
        Dim Gr As Graphics
        Dim bkBrush As SolidBrush
        Dim sf As StringFormat
        Dim Rect As Rectangle

        Using g As Graphics = Me.CreateGraphics
            SymSize = g.MeasureString(sContract, m_fSymbol)
        End Using
        Rect = New Rectangle(0, -1, SymSize.Width + 1, 15)

        Bmp = New Bitmap(Rect.Width, Rect.Height)
        Gr = Graphics.FromImage(Bmp)
        bkBrush = New SolidBrush(FrClr)
        sf = New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        Gr.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Gr.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        Gr.DrawString(sContract, m_fSymbol, bkBrush, Rect, sf)
        Gr.Dispose()
        bkBrush.Dispose() : sf.Dispose()
        Return Bmp
    End Function

    ''' <summary>
    ''' Returns a 19x11 transparent bitmap with a triangle filled by a gradient from a lighter to a
    ''' 30% darker band colour, edged in near-white. The caller disposes it.
    ''' </summary>
    Private Function DrawTriangle(ByVal bUp As Boolean, ByVal iBkClrElm As Integer) As Bitmap
        Dim Bmp As Bitmap
        Dim Gr As Graphics
        Bmp = New Bitmap(19, 11)
        Gr = Graphics.FromImage(Bmp)

        Gr.Clear(Color.Transparent)
        Gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        Dim c As Color = GetDarkerShade(m_BackColor(iBkClrElm), 0.3)
        Dim p As New Pen(Color.FromArgb(210, 255, 255, 255))
        p.LineJoin = Drawing2D.LineJoin.Round

        Dim lb As New Drawing2D.LinearGradientBrush(New Point(0, 0), _
            New Point(0, 9), ControlPaint.Light(c, 0.5F), c)
        Dim gp As New Drawing2D.GraphicsPath
        gp.AddPolygon(New PointF() {New PointF(9, 0), New PointF(0, 10), New PointF(18, 10)})

        If Not (bUp) Then
            Dim m As New Drawing2D.Matrix()
            ' The rotation centre is ((19-1)/2, (11-1)/2) = (9, 5), so the apex (9,0) moves to
            ' (9,10) and the base to y 0, keeping the flipped triangle inside the bitmap.
            m.RotateAt(180, New PointF(CDbl(Bmp.Width - 1) / 2, CDbl(Bmp.Height - 1) / 2))
            gp.Transform(m)
        End If

        Dim i As Integer
        ' Pens of widths 1 to 3 at alpha 32 overlap, so the soft shadow is darkest right at the
        ' edge and fades outward.
        For i = 1 To 3

            Dim sp As New Pen(Color.FromArgb(32, c.R, c.G, c.B), i)
            sp.LineJoin = Drawing2D.LineJoin.Round
            Gr.DrawPath(sp, gp)
            sp.Dispose()
        Next

        Gr.FillPath(lb, gp)
        Gr.DrawPath(p, gp)
        Gr.Dispose()
        p.Dispose() : lb.Dispose() : gp.Dispose()
        Return Bmp
    End Function
    ''' <summary>
    ''' Scales each channel by (1 - f); with f 0.3 a red of 200 becomes 140. The three-argument
    ''' FromArgb makes the result fully opaque.
    ''' </summary>
    Public Function GetDarkerShade(ByVal OrgColor As Color, Optional ByVal f As Single = 0.5F) As Color
        Return Color.FromArgb((1.0F - f) * OrgColor.R, (1.0F - f) * OrgColor.G, (1.0F - f) * OrgColor.B)
    End Function
    ''' <summary>
    ''' Blends toward white as channel * (1 - f) + 255 * f; with f 0.5 a channel of 101 becomes 50.5
    ''' + 127.5 = 178.
    ''' </summary>
    Public Function GetLighterShade(ByVal OrgColor As Color, Optional ByVal f As Single = 0.5F) As Color
        Dim m As Single = f * 255.0F
        Return Color.FromArgb(((1.0F - f) * OrgColor.R) + m, ((1.0F - f) * OrgColor.G) + m, _
            ((1.0F - f) * OrgColor.B) + m)
    End Function
    Public Sub DrawDottedOutline()
        Dim sngOuterRect As RectangleF = pic.Bounds
        sngOuterRect.Inflate(-1, -1)
        Dim P As New Pen(Color.Black)
        P.DashStyle = Drawing.Drawing2D.DashStyle.Dash
        ' Draws on m_bmp itself, so the dashes persist until the next DrawCanvas clears the
        ' bitmap.
        m_gr.DrawRectangle(P, 0, 0, pic.Width - 1, pic.Height - 1)
        pic.Image = m_bmp
        pic.Invalidate()
        P.Dispose()
    End Sub

    Private Delegate Sub dgUpdateMW(ByVal stMW As Custom.MktWatch, ByVal sSymbol As String)
    Public Sub UpdateMW(ByVal stMW As Custom.MktWatch, ByVal sSymbol As String)
        ' Calls from other threads are marshalled to the UI thread, re-entering this method there
        ' before any drawing happens.
        If Me.InvokeRequired Then
            Me.Invoke(New dgUpdateMW(AddressOf UpdateMW), New Object() {stMW, sSymbol})
            Return
        End If

        Dim Chg As Single
        Dim ChgPerc As Single

        DrawCanvas()

        ' For example, a LastRate of 105 with a PClose of 100 gives Chg 5 and ChgPerc 5, which
        ' selects cPLUS4.
        Chg = stMW.LastRate - stMW.PClose
        ChgPerc = (Divide(Chg, stMW.PClose) * 100)

        m_Data.Token = stMW.Token
        m_Data.Symbol = sSymbol
        m_Data.LastRate = stMW.LastRate
        m_Data.Change = Chg
        m_Data.ChgPerc = ChgPerc
        DrawHeatMap()
    End Sub
End Class
