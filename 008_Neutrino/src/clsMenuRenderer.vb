' Paints menus and tool strips in a scheme derived from one background colour passed to the
' constructor. The constructor picks lightened or black text depending on whether that colour
' counts as dark. Most render overrides call the base first and then paint over it: gradients for
' strip backgrounds, image margins and hover states, etched two-pixel lines for margins and
' separators, and rounded outlines from DrawRoundedRectangle. The item foreground colour is shared
' between two steps: background painting sets it for hovered or open items, and text painting sets
' it for the rest.
Option Explicit On
Option Strict On

Imports System
Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class clsMenuRenderer
    Inherits ToolStripRenderer

    ''' <summary>
    ''' Black text colour used for hovered and open items and as the starting colour of every strip
    ''' and item.
    ''' </summary>
    Private clrForeColor As Color = Color.Black
    ''' <summary>
    ''' Every item starts with clrForeColor. OnRenderItemText later replaces it with the enabled or
    ''' disabled colour, except on a hovered or open item.
    ''' </summary>
    Protected Overrides Sub InitializeItem(ByVal item As ToolStripItem)
        MyBase.InitializeItem(item)
        item.ForeColor = clrForeColor
    End Sub
    ''' <summary>
    ''' Gives the strip itself the same starting text colour as its items.
    ''' </summary>
    Protected Overrides Sub Initialize(ByVal toolStrip As ToolStrip)
        MyBase.Initialize(toolStrip)
        toolStrip.ForeColor = clrForeColor
    End Sub
    ''' <summary>
    ''' Field initialisers below run before this body, so the values set here replace their
    ''' defaults. Example: for BackColor (40,40,40) the sum 120 is under 350, so the colour counts
    ''' as dark and text is lightened from it.
    ''' </summary>
    Public Sub New(ByVal BackColor As Color)
        m_BkClrStart = ControlPaint.Light(BackColor, 1.5F)
        m_BkClrEnd = BackColor
        If IsDark(BackColor) Then
            m_EnabledForeColor = ControlPaint.Light(BackColor, 1.8F)
            m_DisabledForeColor = ControlPaint.Light(BackColor, 1.2F)
        Else
            m_EnabledForeColor = Color.Black
            m_DisabledForeColor = ControlPaint.Light(Color.Black, 1.2F)
        End If
        ' The hover border is the background passed through ControlPaint.Light at 1.0; the submenu
        ' and image-margin tones use LightLight.
        m_HoverBorder = ControlPaint.Light(BackColor, 1.0F)
        m_SubmenuBkClr = ControlPaint.LightLight(BackColor)
        m_ImgMgnBkClrStart = ControlPaint.LightLight(BackColor)
        m_ImgMgnBkClrEnd = BackColor
    End Sub

    Private m_EnabledForeColor As Color
    Private m_DisabledForeColor As Color
    Private m_BkClrStart As Color = Color.LightGray
    Private m_BkClrEnd As Color = Color.FromArgb(60, 60, 60)
    ''' <summary>
    ''' Hover, selection and check colours keep these fixed values and are not derived from the
    ''' constructor's colour.
    ''' </summary>
    Private m_HoverStart As Color = Color.FromArgb(255, 241, 248, 251)
    Private m_HoverEnd As Color = Color.Orange
    Private m_HoverBorder As Color = Color.Gray
    Private m_SelectedBkClr As Color = Color.DarkGray
    Private m_SelectedBorder As Color = Color.Gray
    Private m_SubmenuBkClr As Color = Color.DarkGray
    Private m_SubMenuHover As Color = Color.DarkGray
    Private m_SubMenuHoverBorder As Color = Color.Gray
    Private m_SubMenuBorder As Color = Color.FromArgb(255, 160, 160, 160)
    Private m_clrCheckBG As Color = Color.FromArgb(255, 206, 237, 250)
    Private m_ImgMgnBkClrStart As Color = Color.DarkGray
    Private m_ImgMgnBkClrEnd As Color = Color.Black
    ''' <summary>
    ''' Half-transparent black for the dark half of the etched lines in the image margin and
    ''' separators.
    ''' </summary>
    Private m_ImgMgnLine As Color = Color.FromArgb(128, 0, 0, 0)
    Private m_clrToolstripBtn_Border As Color = Color.Gray
    Private m_clrToolstripBtnGrad_Blue_Pressed As Color = Color.FromArgb(255, 124, 177, 204)
    Private m_clrToolstripBtnGrad_White_Pressed As Color = Color.FromArgb(255, 228, 245, 252)
    ''' <summary>
    ''' Outlines a rectangle with rounded corners. Four quarter arcs of diameter Dia sit in the
    ''' corners, clockwise from the top-left arc starting at 180 degrees, and straight edges join
    ''' them at a half-diameter offset. Example: X=2, Y=1, Width=54, Dia=4 gives a top edge from x=4
    ''' to x=54 at y=1.
    ''' </summary>
    Private Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal X As Integer, _
                                     ByVal Y As Integer, _
                                     ByVal Width As Integer, _
                                     ByVal Height As Integer, _
                                     ByVal Dia As Integer, _
                                     ByVal color As Color)

        Dim pen As Pen = New Pen(color)
        Dim rect As RectangleF = New RectangleF(X, Y, Width, Height)
        Dim size As SizeF = New SizeF(Dia, Dia)
        Dim arc As RectangleF = New RectangleF(rect.Location, size)

        g.DrawArc(pen, arc, 180, 90)
        g.DrawLine(pen, X + CInt(Dia / 2), Y, X + Width - CInt(Dia / 2), Y)

        ' One arc rectangle is moved from corner to corner instead of building four.
        arc.X = rect.Right - Dia
        g.DrawArc(pen, arc, 270, 90)
        g.DrawLine(pen, X + Width, Y + CInt(Dia / 2), X + Width, Y + Height - CInt(Dia / 2))

        arc.Y = rect.Bottom - Dia
        g.DrawArc(pen, arc, 0, 90)
        g.DrawLine(pen, X + CInt(Dia / 2), Y + Height, X + Width - CInt(Dia / 2), Y + Height)

        arc.X = rect.Left

        g.DrawArc(pen, arc, 90, 90)
        g.DrawLine(pen, X, Y + CInt(Dia / 2), X, Y + Height - CInt(Dia / 2))
        pen.Dispose()
    End Sub
    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        MyBase.OnRenderToolStripBackground(e)

        ' Vertical gradient from the lightened colour at the top to the constructor's colour at
        ' the bottom.
        Dim br As New LinearGradientBrush(e.AffectedBounds, m_BkClrStart, m_BkClrEnd, LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(br, e.AffectedBounds)
        br.Dispose()
    End Sub
    Protected Overrides Sub OnRenderImageMargin(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        MyBase.OnRenderImageMargin(e)
        Dim br As New LinearGradientBrush(e.AffectedBounds, m_ImgMgnBkClrEnd, m_ImgMgnBkClrStart, LinearGradientMode.Horizontal)
        Dim Pen As New SolidBrush(m_ImgMgnLine)
        ' Dark and light one-pixel columns just right of the margin form an etched divider;
        ' example: a 24-pixel-wide margin puts them at x=24 and x=25.
        Dim r1 As Rectangle = New Rectangle(e.AffectedBounds.Width, 2, 1, e.AffectedBounds.Height)
        Dim r2 As Rectangle = New Rectangle(e.AffectedBounds.Width + 1, 2, 1, e.AffectedBounds.Height)
        ' Covers the whole drop-down and is filled first, so the margin gradient and lines drawn
        ' after it stay visible.
        Dim rMDropDownBG As Rectangle = New Rectangle(0, 0, e.ToolStrip.Width, e.ToolStrip.Height)
        Dim rSubMenuBorder As Rectangle = New Rectangle(0, 1, e.ToolStrip.Width - 1, e.ToolStrip.Height - 2)
        Dim brSubMenuBG As New SolidBrush(m_SubmenuBkClr)
        Dim SubMenuBorder As Pen = New Pen(m_SubMenuBorder)
        Dim br2 As New SolidBrush(Color.FromArgb(128, 255, 255, 255))
        e.Graphics.FillRectangle(brSubMenuBG, rMDropDownBG)
        e.Graphics.FillRectangle(br, e.AffectedBounds)
        e.Graphics.FillRectangle(Pen, r1)
        e.Graphics.FillRectangle(br2, r2)
        e.Graphics.DrawRectangle(SubMenuBorder, rSubMenuBorder)
        br.Dispose() : Pen.Dispose() : brSubMenuBG.Dispose() : SubMenuBorder.Dispose() : br2.Dispose()


    End Sub

    Protected Overrides Sub OnRenderItemCheck(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)
        MyBase.OnRenderItemCheck(e)
        ''Handles selected and unselected checkbox
        Dim ImageBG As Rectangle
        Dim br As SolidBrush
        Dim brCheckBg As SolidBrush

        ' Both branches draw the same 20x20 frame at (3,1) with an 18x18 fill inset one pixel and
        ' the image at (5,3); only the frame colour differs.
        If e.Item.Selected Then
            ImageBG = New Rectangle(3, 1, 20, 20)
            Dim ImagePointC As Rectangle = New Rectangle(4, 2, 18, 18)
            br = New SolidBrush(m_clrToolstripBtn_Border)
            brCheckBg = New SolidBrush(m_clrCheckBG)

            e.Graphics.FillRectangle(br, ImageBG)
            e.Graphics.FillRectangle(brCheckBg, ImagePointC)
            e.Graphics.DrawImage(e.Image, New Point(5, 3))
            br.Dispose() : brCheckBg.Dispose()
        Else
            'drawing non-selected
            Dim ImageBG2 As Rectangle = New Rectangle(3, 1, 20, 20)
            Dim ImagePointC2 As Rectangle = New Rectangle(4, 2, 18, 18)
            Dim br2 As New SolidBrush(m_SelectedBorder)
            Dim br3 As New SolidBrush(m_clrCheckBG)
            e.Graphics.FillRectangle(br2, ImageBG2)
            e.Graphics.FillRectangle(br3, ImagePointC2)
            e.Graphics.DrawImage(e.Image, New Point(5, 3))
            br2.Dispose() : br3.Dispose()
        End If
    End Sub
    Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)
        MyBase.OnRenderSeparator(e)
        Dim br As New SolidBrush(m_ImgMgnLine)
        ' Starting at x=32 keeps the separator clear of the image margin; the dark row at y=3 and
        ' the translucent white row at y=4 repeat the margin's etched look.
        Dim r1 As Rectangle = New Rectangle(32, 3, e.Item.Width - 32, 1)
        Dim r2 As Rectangle = New Rectangle(32, 4, e.Item.Width - 32, 1)
        Dim br2 As New SolidBrush(Color.FromArgb(128, 255, 255, 255))
        e.Graphics.FillRectangle(br, r1)
        e.Graphics.FillRectangle(br2, r2)
        br.Dispose() : br2.Dispose()

    End Sub
    Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
        ' Set before the base call so the base draws the arrow in black.
        e.ArrowColor = Color.Black
        MyBase.OnRenderArrow(e)
    End Sub
    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        MyBase.OnRenderMenuItemBackground(e)
        ' Disabled items get only the base background.
        If e.Item.Enabled Then
            ''Checks if the menustrip is selected and on top level
            'Choose whether to render on main or drop down menu
            If (e.Item.IsOnDropDown OrElse e.Item.Selected = False) Then
                If e.Item.IsOnDropDown AndAlso e.Item.Selected Then
                    ''If clicked and selected from a Submenu
                    Dim rHover As Rectangle = New Rectangle(4, 2, e.Item.Width - 6, e.Item.Height - 4)
                    Dim brHover = New LinearGradientBrush(rHover, m_HoverStart, m_SubMenuHover, LinearGradientMode.Vertical)

                    e.Graphics.FillRectangle(brHover, rHover)
                    brHover.Dispose()
                    DrawRoundedRectangle(e.Graphics, rHover.Left - 1, rHover.Top - 1, rHover.Width, rHover.Height + 1, 6, m_SubMenuHoverBorder)
                    e.Item.ForeColor = clrForeColor
                End If
            Else
                'handles hover toolstrip menu item
                Dim rHover As Rectangle = New Rectangle(3, 2, e.Item.Width - 6, e.Item.Height - 4)
                Dim brHover = New LinearGradientBrush(rHover, m_HoverStart, m_HoverEnd, LinearGradientMode.Vertical)

                e.Graphics.FillRectangle(brHover, rHover)
                brHover.Dispose()
                DrawRoundedRectangle(e.Graphics, rHover.Left - 1, rHover.Top - 1, rHover.Width, rHover.Height + 1, 4, m_HoverBorder)
                DrawRoundedRectangle(e.Graphics, rHover.Left - 2, rHover.Top - 2, rHover.Width + 2, rHover.Height + 3, 4, Color.White)
                e.Item.ForeColor = clrForeColor
            End If
            'Handles selected color

            If CType(e.Item, ToolStripMenuItem).DropDown.Visible AndAlso e.Item.IsOnDropDown = False Then
                Dim r As Rectangle = New Rectangle(3, 2, e.Item.Width - 6, e.Item.Height - 4)
                Dim br As New LinearGradientBrush(r, Color.White, m_SelectedBkClr, LinearGradientMode.Vertical)

                e.Graphics.FillRectangle(br, r)
                br.Dispose()
                DrawRoundedRectangle(e.Graphics, r.Left - 1, r.Top - 1, r.Width, r.Height + 1, 4, m_SelectedBorder)
                DrawRoundedRectangle(e.Graphics, r.Left - 2, r.Top - 2, r.Width + 2, r.Height + 3, 4, Color.White)
                e.Item.ForeColor = clrForeColor
            Else
                'Don't execute anything
            End If
        End If
    End Sub
    Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
        ' Disabled text is drawn here with TextRenderer, using the event's own colour and format
        ' and bypassing the base text painter.
        If Not e.Item.Enabled Then
            ' Make sure disabled text is grey.
            e.Item.ForeColor = m_DisabledForeColor
            TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, e.TextColor, e.TextFormat)
        Else
            If TypeOf e.Item Is System.Windows.Forms.ToolStripMenuItem Then
                ' A hovered or open item keeps the colour its background paint chose; setting
                ' another would repaint it again without end.
                If Not (e.Item.Selected OrElse e.Item.Pressed) Then e.Item.ForeColor = m_EnabledForeColor
            Else
                e.Item.ForeColor = m_EnabledForeColor
            End If
            MyBase.OnRenderItemText(e)
        End If


    End Sub

    Private Function IsDark(ByVal clr As Color) As Boolean
        ' CInt widens R to Integer so the sum, up to 765, is not computed in Byte. A colour is
        ' light when the sum reaches 350 or green alone reaches 200; example: (0,210,0) sums to
        ' only 210 but counts as light.
        If CInt(clr.R) + clr.G + clr.B >= 350 OrElse clr.G >= 200 Then
            Return False
        Else
            Return True
        End If
    End Function
    Private Function IsLight(ByVal clr As Color) As Boolean
        Return Not IsDark(clr)
    End Function
End Class 'clsMenuRenderer
