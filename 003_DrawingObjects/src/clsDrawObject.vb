' Abstract base for shapes drawn on a chart canvas. Each shape is two corner points
' (X1,Y1)-(X2,Y2) in canvas pixels, plus colours, line style, chart anchoring data, snap flags and
' four corner grab-handle flags. Subclasses supply drawing, bounds, hit testing and emptiness. The
' base moves the points, rescales them when the canvas changes size, and reorders them with
' ReorganizeXY, which also swaps the grab-handle flags so that a drag keeps the same physical
' corner. XML output goes through the public properties, with colours written as ARGB integers.
' Errors are logged through ErrorLog instead of being thrown.
Option Strict On
Option Explicit On

Imports System.Xml.Serialization

Imports ClassLibrary

<Serializable()> Public MustInherit Class clsDrawObject
    Implements ICloneable

    Public Event OnElemChanged(ByVal sender As Object, ByVal iElem As Integer, ByVal bStart As Boolean)

    ''' <summary>
    ''' Backing fields are excluded from XML; the persisted form comes from the public properties
    ''' marked XmlAttribute.
    ''' </summary>
    <XmlIgnore()> Private m_bSelected As Boolean
    <XmlIgnore()> Private m_bHighlight As Boolean
    <XmlIgnore()> Private m_X1 As Single
    <XmlIgnore()> Private m_Y1 As Single
    <XmlIgnore()> Private m_X2 As Single
    <XmlIgnore()> Private m_Y2 As Single
    <XmlIgnore()> Private m_ForeColor As Color
    <XmlIgnore()> Private m_FillColor As Color
    ''' <summary>
    ''' Default of 1 survives only for the canvas-only constructor; the other constructor overwrites
    ''' it.
    ''' </summary>
    <XmlIgnore()> Private m_iLineWidth As Integer = 1
    <XmlIgnore()> Private m_Stroke As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    <XmlIgnore()> Private m_CanvasBackColor As Color
    <XmlIgnore()> Private m_Canvas As RectangleF


    <XmlIgnore()> Private m_iStartElem As Integer
    <XmlIgnore()> Private m_iEndElem As Integer
    <XmlIgnore()> Private m_iStDataPt As Integer
    <XmlIgnore()> Private m_iEnDataPt As Integer

    ''' <summary>
    ''' Chart anchoring values kept beside the pixel coordinates. This class only stores them;
    ''' neither Resize overload reads them.
    ''' </summary>
    <XmlIgnore()> Private m_Price1 As Single
    <XmlIgnore()> Private m_Price2 As Single
    <XmlIgnore()> Private m_HighestHigh As Single
    <XmlIgnore()> Private m_LowestLow As Single
    <XmlIgnore()> Private m_PaddingTop As Single
    <XmlIgnore()> Private m_bLogScale As Boolean

    ''' <summary>
    ''' In the three-argument Resize, these decide whether each end takes the caller's Y or is
    ''' scaled with the canvas height.
    ''' </summary>
    <XmlIgnore()> Private m_bSnap2AtStart As Boolean
    <XmlIgnore()> Private m_bSnap2AtEnd As Boolean

    ''' <summary>
    ''' Corner grab-handle selections, read by ReorganizeXY and mirrored by SwitchXGrabHandle and
    ''' SwitchYGrabHandle when the corners are reordered.
    ''' </summary>
    <XmlIgnore()> Private m_bTLGbhSel As Boolean
    <XmlIgnore()> Private m_bTRGbhSel As Boolean
    <XmlIgnore()> Private m_bBLGbhSel As Boolean
    <XmlIgnore()> Private m_bBRGbhSel As Boolean
    <XmlIgnore()> Private m_bExtended As Boolean

    ''' <summary>
    ''' Axis label text stored as given; clsCrosshair draws it and converts YAxisValue for its
    ''' measurement.
    ''' </summary>
    <XmlIgnore()> Private m_XAxisValue As String
    <XmlIgnore()> Private m_YAxisValue As String

    Public MustOverride Sub Draw(ByVal g As Graphics)
    Public MustOverride Function GetBounds() As RectangleF
    Public MustOverride Function IsAt(ByVal x As Single, ByVal y As Single) As Boolean
    Public MustOverride Function IsAt(ByVal pt As PointF) As Boolean
    Public MustOverride Function IsEmpty() As Boolean
    ''' <summary>
    ''' Picks random fore and fill colours. Random.Next(255) yields 0 to 254, so no channel reaches
    ''' 255 and alpha stays opaque. Seeding with Now.Millisecond gives objects created in the same
    ''' millisecond identical colours.
    ''' </summary>
    Public Sub New(ByVal canvas As RectangleF)
        Try
            Me.m_Canvas = canvas

            Dim rnd As New Random(Now.Millisecond)
            Me.m_ForeColor = Color.FromArgb(rnd.Next(255), rnd.Next(255), rnd.Next(255))
            Me.m_FillColor = Color.FromArgb(rnd.Next(255), rnd.Next(255), rnd.Next(255))


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Takes the colours and width as given; Stroke keeps its Solid default.
    ''' </summary>
    Public Sub New(ByVal canvas As RectangleF, ByVal fore_color As Color, ByVal fill_color As Color, _
        Optional ByVal line_width As Integer = 1)

        Try
            Me.m_Canvas = canvas
            Me.m_iLineWidth = line_width
            Me.m_ForeColor = fore_color
            Me.m_FillColor = fill_color


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    <XmlAttribute()> _
    Public Property Selected() As Boolean
        Get
            Return m_bSelected
        End Get
        Set(ByVal value As Boolean)
            m_bSelected = value
        End Set
    End Property
    <XmlAttribute()> _
    Public Property Highlight() As Boolean
        Get
            Return m_bHighlight
        End Get
        Set(ByVal value As Boolean)
            m_bHighlight = value
        End Set
    End Property

    <XmlAttribute()> Property X1() As Single
        Get
            Return m_X1
        End Get
        Set(ByVal Value As Single)
            m_X1 = Value
        End Set
    End Property
    <XmlAttribute()> Property Y1() As Single
        Get
            Return m_Y1
        End Get
        Set(ByVal Value As Single)
            m_Y1 = Value
        End Set
    End Property
    <XmlAttribute()> Property X2() As Single
        Get
            Return m_X2
        End Get
        Set(ByVal Value As Single)
            m_X2 = Value
        End Set
    End Property
    <XmlAttribute()> Property Y2() As Single
        Get
            Return m_Y2
        End Get
        Set(ByVal Value As Single)
            m_Y2 = Value
        End Set
    End Property
    <XmlIgnore()> Property ForeColor() As Color
        Get
            Return m_ForeColor
        End Get
        Set(ByVal Value As Color)
            m_ForeColor = Value
        End Set
    End Property
    ''' <summary>
    ''' ForeColor itself is excluded from XML; this integer carries it under the attribute name
    ''' ForeColor. ToArgb and FromArgb round-trip all four channels but not a named-colour identity.
    ''' </summary>
    <XmlAttribute("ForeColor")> Property ForeColorArgb() As Integer
        Get
            Return m_ForeColor.ToArgb
        End Get
        Set(ByVal Value As Integer)
            m_ForeColor = Color.FromArgb(Value)
        End Set
    End Property
    <XmlIgnore()> Property FillColor() As Color
        Get
            Return m_FillColor
        End Get
        Set(ByVal Value As Color)
            m_FillColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Fill colour round-trips the same way, under the attribute name BackColor.
    ''' </summary>
    <XmlAttribute("BackColor")> Property FillColorArgb() As Integer
        Get
            Return m_FillColor.ToArgb
        End Get
        Set(ByVal Value As Integer)
            m_FillColor = Color.FromArgb(Value)
        End Set
    End Property
    Property LineWidth() As Integer
        Get
            Return m_iLineWidth
        End Get
        Set(ByVal Value As Integer)
            m_iLineWidth = Value
        End Set
    End Property

    Property Stroke() As Drawing2D.DashStyle
        Get
            Return m_Stroke
        End Get
        Set(ByVal Value As Drawing2D.DashStyle)
            m_Stroke = Value
        End Set
    End Property
    <XmlAttribute()> Property CanvasBackColor() As Color
        Get
            Return m_CanvasBackColor
        End Get
        Set(ByVal Value As Color)
            m_CanvasBackColor = Value
        End Set
    End Property
    <XmlAttribute()> Property Canvas() As RectangleF
        Get
            Return m_Canvas
        End Get
        Set(ByVal Value As RectangleF)
            m_Canvas = Value
        End Set
    End Property
    <XmlAttribute()> Property StartElem() As Integer
        Get
            Return m_iStartElem
        End Get
        Set(ByVal Value As Integer)
            m_iStartElem = Value
        End Set
    End Property
    <XmlAttribute()> Property EndElem() As Integer
        Get
            Return m_iEndElem
        End Get
        Set(ByVal Value As Integer)
            m_iEndElem = Value
        End Set
    End Property


    <XmlAttribute()> Property StDataPt() As Integer
        Get
            Return m_iStDataPt
        End Get
        Set(ByVal Value As Integer)
            m_iStDataPt = Value
        End Set
    End Property
    <XmlAttribute()> Property EnDataPt() As Integer
        Get
            Return m_iEnDataPt
        End Get
        Set(ByVal Value As Integer)
            m_iEnDataPt = Value
        End Set
    End Property

    <XmlAttribute()> Property Price1() As Single
        Get
            Return m_Price1
        End Get
        Set(ByVal Value As Single)
            m_Price1 = Value
        End Set
    End Property
    <XmlAttribute()> Property Price2() As Single
        Get
            Return m_Price2
        End Get
        Set(ByVal Value As Single)
            m_Price2 = Value
        End Set
    End Property
    <XmlAttribute()> Property HighestHigh() As Single
        Get
            Return m_HighestHigh
        End Get
        Set(ByVal Value As Single)
            m_HighestHigh = Value
        End Set
    End Property
    <XmlAttribute()> Property LowestLow() As Single
        Get
            Return m_LowestLow
        End Get
        Set(ByVal Value As Single)
            m_LowestLow = Value
        End Set
    End Property
    <XmlAttribute()> Property PaddingTop() As Single
        Get
            Return m_PaddingTop
        End Get
        Set(ByVal Value As Single)
            m_PaddingTop = Value
        End Set
    End Property

    <XmlAttribute()> Property LogScale() As Boolean
        Get
            Return m_bLogScale
        End Get
        Set(ByVal Value As Boolean)
            m_bLogScale = Value
        End Set
    End Property

    <XmlAttribute()> Property Snap2AtStart() As Boolean
        Get
            Return m_bSnap2AtStart
        End Get
        Set(ByVal Value As Boolean)
            m_bSnap2AtStart = Value
        End Set
    End Property
    <XmlAttribute()> Property Snap2AtEnd() As Boolean
        Get
            Return m_bSnap2AtEnd
        End Get
        Set(ByVal Value As Boolean)
            m_bSnap2AtEnd = Value
        End Set
    End Property

    <XmlAttribute()> Property TLGbhSel() As Boolean
        Get
            Return m_bTLGbhSel
        End Get
        Set(ByVal Value As Boolean)
            m_bTLGbhSel = Value
        End Set
    End Property
    <XmlAttribute()> Property TRGbhSel() As Boolean
        Get
            Return m_bTRGbhSel
        End Get
        Set(ByVal Value As Boolean)
            m_bTRGbhSel = Value
        End Set
    End Property
    <XmlAttribute()> Property BLGbhSel() As Boolean
        Get
            Return m_bBLGbhSel
        End Get
        Set(ByVal Value As Boolean)
            m_bBLGbhSel = Value
        End Set
    End Property
    <XmlAttribute()> Property BRGbhSel() As Boolean
        Get
            Return m_bBRGbhSel
        End Get
        Set(ByVal Value As Boolean)
            m_bBRGbhSel = Value
        End Set
    End Property

    <XmlAttribute()> Property Extended() As Boolean
        Get
            Return m_bExtended
        End Get
        Set(ByVal Value As Boolean)
            m_bExtended = Value
        End Set
    End Property

    <XmlAttribute()> Property XAxisValue() As String
        Get
            Return m_XAxisValue
        End Get
        Set(ByVal Value As String)
            m_XAxisValue = Value
        End Set
    End Property
    <XmlAttribute()> Property YAxisValue() As String
        Get
            Return m_YAxisValue
        End Get
        Set(ByVal Value As String)
            m_YAxisValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Base versions of the grab-handle members return False or do nothing.
    ''' </summary>
    Public Overridable Function IsAtGrabHandle(ByVal x As Single, ByVal y As Single) As Boolean

    End Function
    Public Overridable Function IsAtGrabHandle(ByVal pt As PointF) As Boolean

    End Function
    Public Overridable Sub MoveFromGrabHandle(ByVal dx As Single, ByVal dy As Single, Optional ByVal bShiftPressed As Boolean = False)

    End Sub
    ''' <summary>
    ''' Brings X1 to the left of X2. Without a grab handle, whole points swap when X1 &gt; X2, so
    ''' each X keeps its own Y and Y order is left alone. With a handle selected, swapping both
    ''' points and moving a selected side pair to the opposite side keeps the dragged edge selected.
    ''' A single corner or top/bottom selection is handled instead by mirroring X and Y separately.
    ''' </summary>
    Public Overridable Sub ReorganizeXY(Optional ByVal bAtGrabHandle As Boolean = False)
        Try
            If bAtGrabHandle Then
                'Different algo: we allow negative rectangles
                If (Me.TLGbhSel AndAlso Me.BLGbhSel) OrElse (Me.TRGbhSel AndAlso Me.BRGbhSel) Then
                    'We have either left or right grabhandles
                    If Me.X1 > Me.X2 Then
                        'Switch
                        Dim sngTemp As Single
                        sngTemp = Me.X1
                        Me.X1 = Me.X2
                        Me.X2 = sngTemp
                        sngTemp = Me.Y1
                        Me.Y1 = Me.Y2
                        Me.Y2 = sngTemp

                        ' After the swap, the dragged edge is stored on the other side. Moving the
                        ' selection with it lets the next drag step keep moving the same edge.
                        If Me.TLGbhSel Then
                            'Simply switch the grabhandles
                            Me.TLGbhSel = False
                            Me.BLGbhSel = False
                            Me.TRGbhSel = True
                            Me.BRGbhSel = True
                        Else
                            'Simply switch the grabhandles
                            Me.TLGbhSel = True
                            Me.BLGbhSel = True
                            Me.TRGbhSel = False
                            Me.BRGbhSel = False
                        End If
                    End If
                Else
                    'We have either top or bottom grabhandles
                    Dim xMin As Single = Math.Min(Me.X1, Me.X2)
                    Dim yMin As Single = Math.Min(Me.Y1, Me.Y2)

                    ' xMin differs from X1 only when X1 > X2 strictly, so equal values cause no
                    ' swap. For example, a dragged top-right corner with X1 = 100 and X2 = 60
                    ' becomes X1 = 60 and X2 = 100, with top-left selected.
                    If xMin <> Me.X1 Then Me.SwitchXGrabHandle()
                    If yMin <> Me.Y1 Then Me.SwitchYGrabHandle()
                End If
            Else
                ' Only X order is enforced; with X1 = 50, Y1 = 10, X2 = 20, Y2 = 90, the result is
                ' (20,90)-(50,10).
                If Me.X1 > Me.X2 Then
                    'Switch
                    Dim sngTemp As Single
                    sngTemp = Me.X1
                    Me.X1 = Me.X2
                    Me.X2 = sngTemp
                    sngTemp = Me.Y1
                    Me.Y1 = Me.Y2
                    Me.Y2 = sngTemp
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub
    ''' <summary>
    ''' Base versions return the default False.
    ''' </summary>
    Public Overridable Overloads Function NewPoint(ByVal x As Single, ByVal y As Single, Optional ByVal bShiftPressed As Boolean = False) As Boolean

    End Function
    Public Overridable Overloads Function NewPoint(ByVal pt As PointF, Optional ByVal bShiftPressed As Boolean = False) As Boolean


    End Function
    ''' <summary>
    ''' Only sets the extended flag; b is not read here, and the result is the default False.
    ''' </summary>
    Public Overridable Function NewPointExtended(ByVal b As RectangleF) As Boolean
        Me.m_bExtended = True
    End Function
    ''' <summary>
    ''' Shifts both points by the same offset, so the size is unchanged; dx = 5 moves X1 from 10 to
    ''' 15 and X2 from 40 to 45.
    ''' </summary>
    Public Overridable Sub MoveRelative(ByVal dx As Single, ByVal dy As Single)
        Try
            Me.X1 += dx
            Me.X2 += dx

            Me.Y1 += dy
            Me.Y2 += dy
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub
    ''' <summary>
    ''' Scales all four coordinates by the ratio of the new canvas size to the old one; only width
    ''' and height count, not the canvas origin. Shrinking a canvas from 800 to 400 wide gives a
    ''' ratio of 0.5, so X1 = 200 becomes 100.
    ''' </summary>
    Public Overloads Overridable Sub Resize(ByVal newSize As RectangleF)
        Try
            'ratio to be applied to multiply x1, x2, y1 & y2
            Dim widthRatio As Double = newSize.Width / Me.Canvas.Width
            ' Both ratios must be computed before Canvas is replaced, since they divide by the old
            ' size.
            Dim heightRatio As Double = newSize.Height / Me.Canvas.Height

            'apply new width/height
            Me.Canvas = newSize

            'multiply x & y (value relative to width/height - so quite logically relative to same ratio)
            Me.X1 = CSng(Me.X1 * widthRatio)
            Me.Y1 = CSng(Me.Y1 * heightRatio)
            Me.X2 = CSng(Me.X2 * widthRatio)
            Me.Y2 = CSng(Me.Y2 * heightRatio)
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub
    ''' <summary>
    ''' X values are taken straight from the supplied points. Each Y either snaps to the supplied
    ''' point or scales by the old-to-new height ratio. With a height going from 300 to 600 and no
    ''' snap, Y1 = 50 becomes 100.
    ''' </summary>
    Public Overloads Overridable Sub Resize(ByVal newSize As RectangleF, ByVal stPt As PointF, ByVal enPt As PointF)

        Try
            'ratio to be applied to multiply x1, x2, y1 & y2
            Dim widthRatio As Double = newSize.Width / Me.Canvas.Width
            ' Computed before Canvas is reassigned, for the same reason as in the other overload.
            Dim heightRatio As Double = newSize.Height / Me.Canvas.Height

            'apply new width/height
            Me.Canvas = newSize

            Me.X1 = stPt.X
            If Me.Snap2AtStart Then
                Me.Y1 = stPt.Y
            Else
                Me.Y1 = CSng(Me.Y1 * heightRatio)
            End If


            Me.X2 = enPt.X
            If Me.Snap2AtEnd Then
                Me.Y2 = enPt.Y
            Else
                Me.Y2 = CSng(Me.Y2 * heightRatio)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'new coordinates based on zoomed canvas
    Public Overridable Sub OnZoom(ByVal newX1 As Single, ByVal newY1 As Single, ByVal newX2 As Single, ByVal newY2 As Single, ByVal rect As Rectangle)

        ' Takes the caller's precomputed coordinates as they are; Canvas is left unchanged.
        Try
            Me.X1 = newX1
            Me.Y1 = newY1
            Me.X2 = newX2
            Me.Y2 = newY2

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Swaps X only and mirrors the selected handle horizontally. The checks run in the order TR,
    ''' BR, TL, BL, and only the first set flag moves, so at most one handle flips per call.
    ''' </summary>
    Private Sub SwitchXGrabHandle()
        Try
            Dim sngTemp As Single = Me.X1
            Me.X1 = Me.X2
            Me.X2 = sngTemp

            If Me.TRGbhSel Then
                Me.TRGbhSel = False
                Me.TLGbhSel = True
            ElseIf Me.BRGbhSel Then
                Me.BRGbhSel = False
                Me.BLGbhSel = True
            ElseIf Me.TLGbhSel Then
                Me.TLGbhSel = False
                Me.TRGbhSel = True
            ElseIf Me.BLGbhSel Then
                Me.BLGbhSel = False
                Me.BRGbhSel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Swaps Y only and mirrors the selected handle vertically, checking TL, TR, BL, BR in that
    ''' order and flipping only the first set flag.
    ''' </summary>
    Private Sub SwitchYGrabHandle()
        Try
            Dim sngTemp As Single = Me.Y1
            Me.Y1 = Me.Y2
            Me.Y2 = sngTemp

            If Me.TLGbhSel Then
                Me.TLGbhSel = False
                Me.BLGbhSel = True
            ElseIf Me.TRGbhSel Then
                Me.TRGbhSel = False
                Me.BRGbhSel = True
            ElseIf Me.BLGbhSel Then
                Me.BLGbhSel = False
                Me.TLGbhSel = True
            ElseIf Me.BRGbhSel Then
                Me.BRGbhSel = False
                Me.TRGbhSel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy of every field, including subclass fields and the
    ''' event's delegate field. The clone therefore starts with the same OnElemChanged subscribers.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        'Implements Clone method
        Clone = Me.MemberwiseClone
    End Function

End Class
