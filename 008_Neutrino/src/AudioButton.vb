Namespace MyControls

    ''' <summary>
    ''' The number picks the symbol OnPaint draws; a value outside these three falls through the
    ''' Select and draws no symbol.
    ''' </summary>
    Public Enum AudioButtonType As Integer
        PlayOff = 0
        Pause = 1
        SpeedIncr = 2
    End Enum

    ''' <summary>
    ''' A flat button that draws a player symbol (play, pause, faster) of IconSize at IconLocation,
    ''' as the ticker's play/pause/speed buttons show.
    ''' </summary>
    Public Class AudioButton
        Inherits System.Windows.Forms.Button

        ''' <summary>
        ''' Left unset it is PlayOff (0), so a new button shows the play triangle.
        ''' </summary>
        Private m_ButtonType As AudioButtonType
        ''' <summary>
        ''' With the default 8 by 8 size at (5, 5), the icon covers x and y from 5 to 13.
        ''' </summary>
        Private m_ptIconLocation As New Point(5, 5)
        Private m_szIconSize As New Size(8, 8)

        Public Property ButtonType() As AudioButtonType
            Get
                Return m_ButtonType
            End Get
            Set(ByVal value As AudioButtonType)
                m_ButtonType = value
                ' Invalidate makes the new symbol appear on the next paint; the same holds for the
                ' two properties below.
                Invalidate()
            End Set
        End Property

        Public Property IconLocation() As Point
            Get
                Return m_ptIconLocation
            End Get
            Set(ByVal value As Point)
                m_ptIconLocation = value
                Invalidate()
            End Set
        End Property

        Public Property IconSize() As Size
            Get
                Return m_szIconSize
            End Get
            Set(ByVal value As Size)
                m_szIconSize = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
            ' The base button paints first, so the symbol lies over its face and text.
            MyBase.OnPaint(pevent)
            Dim r As New Rectangle(m_ptIconLocation, m_szIconSize)
            ' A disabled button draws the symbol in GrayText; Using disposes the brush after each
            ' paint.
            Using br As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
                Select Case m_ButtonType
                    Case AudioButtonType.PlayOff
                        ' One triangle pointing right: with the default rectangle its corners are
                        ' (5, 5), (13, 9) and (5, 13).
                        pevent.Graphics.FillPolygon(br, New Point() {New Point(r.Left, r.Top), New Point(r.Right, r.Top + r.Height \ 2), New Point(r.Left, r.Bottom)})
                    Case AudioButtonType.Pause
                        ' Two bars each a third of the width, at least 1 pixel: a width of 8 gives
                        ' bars of 2 at x 5 and x 11.
                        Dim w As Integer = Math.Max(1, r.Width \ 3)
                        pevent.Graphics.FillRectangle(br, r.Left, r.Top, w, r.Height)
                        pevent.Graphics.FillRectangle(br, r.Right - w, r.Top, w, r.Height)
                    Case AudioButtonType.SpeedIncr
                        ' Two triangles, each half the width: with the defaults, hw is 4, giving
                        ' (5, 5), (9, 9), (5, 13) and then (9, 5), (13, 9), (9, 13).
                        Dim hw As Integer = r.Width \ 2
                        pevent.Graphics.FillPolygon(br, New Point() {New Point(r.Left, r.Top), New Point(r.Left + hw, r.Top + r.Height \ 2), New Point(r.Left, r.Bottom)})
                        pevent.Graphics.FillPolygon(br, New Point() {New Point(r.Left + hw, r.Top), New Point(r.Right, r.Top + r.Height \ 2), New Point(r.Left + hw, r.Bottom)})
                End Select
            End Using
        End Sub

    End Class

End Namespace
