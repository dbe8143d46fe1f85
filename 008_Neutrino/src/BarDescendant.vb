''' <summary>
''' A DevExpress toolbar Bar that reports it cannot be moved, and otherwise behaves exactly as the
''' base Bar. Every constructor passes its arguments unchanged to the base constructor with the same
''' signature and adds no fields or setup of its own. So docking, options, links, colours and
''' indents all come from whatever the caller supplies, as the base class handles them. The only
''' change in behaviour is the CanMove override at the end. Its result does not depend on how the
''' instance was built.
''' </summary>
Public Class BarDescendant : Inherits DevExpress.XtraBars.Bar
    ''' <summary>
    ''' Forwards the manager and the name directly to the base class, so registering the bar with
    ''' that manager is left entirely to the base constructor.
    ''' </summary>
    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager, ByVal name As String)
        MyBase.New(manager, name)
    End Sub

    ''' <summary>
    ''' Parameterless form that does nothing beyond the base default, leaving the manager and the
    ''' name unset until a caller assigns them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager)
        MyBase.New(manager)
    End Sub

    ''' <summary>
    ''' The overloads from here on are positional pass-throughs of growing length, each matching one
    ''' base constructor argument for argument.
    ''' </summary>
    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager, ByVal name As String, ByVal ADockStyle As DevExpress.XtraBars.BarDockStyle, ByVal AOptions As DevExpress.XtraBars.BarOptionFlags, ByVal floatRect As System.Drawing.Rectangle, ByVal linksInfo As DevExpress.XtraBars.LinksInfo)
        MyBase.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo)

    End Sub

    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager, ByVal name As String, ByVal ADockStyle As DevExpress.XtraBars.BarDockStyle, ByVal AOptions As DevExpress.XtraBars.BarOptionFlags, ByVal floatRect As System.Drawing.Rectangle, ByVal linksInfo As DevExpress.XtraBars.LinksInfo, ByVal dockPos As System.Drawing.Point, ByVal offset As Integer)
        MyBase.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset)

    End Sub

    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager, ByVal name As String, ByVal ADockStyle As DevExpress.XtraBars.BarDockStyle, ByVal AOptions As DevExpress.XtraBars.BarOptionFlags, ByVal floatRect As System.Drawing.Rectangle, ByVal linksInfo As DevExpress.XtraBars.LinksInfo, ByVal dockPos As System.Drawing.Point, ByVal offset As Integer, ByVal canDockStyle As DevExpress.XtraBars.BarCanDockStyle)
        MyBase.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle)

    End Sub

    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager, ByVal name As String, ByVal ADockStyle As DevExpress.XtraBars.BarDockStyle, ByVal AOptions As DevExpress.XtraBars.BarOptionFlags, ByVal floatRect As System.Drawing.Rectangle, ByVal linksInfo As DevExpress.XtraBars.LinksInfo, ByVal dockPos As System.Drawing.Point, ByVal offset As Integer, ByVal canDockStyle As DevExpress.XtraBars.BarCanDockStyle, ByVal backColor As System.Drawing.Color)
        MyBase.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle, backColor)

    End Sub

    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager, ByVal name As String, ByVal ADockStyle As DevExpress.XtraBars.BarDockStyle, ByVal AOptions As DevExpress.XtraBars.BarOptionFlags, ByVal floatRect As System.Drawing.Rectangle, ByVal linksInfo As DevExpress.XtraBars.LinksInfo, ByVal dockPos As System.Drawing.Point, ByVal offset As Integer, ByVal canDockStyle As DevExpress.XtraBars.BarCanDockStyle, ByVal backColor As System.Drawing.Color, ByVal backImage As System.Drawing.Image)
        MyBase.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle, backColor, backImage)

    End Sub

    ''' <summary>
    ''' This overload takes the item indents but no back image, while the one below takes both.
    ''' Callers choose between them only by the number and types of arguments.
    ''' </summary>
    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager, ByVal name As String, ByVal ADockStyle As DevExpress.XtraBars.BarDockStyle, ByVal AOptions As DevExpress.XtraBars.BarOptionFlags, ByVal floatRect As System.Drawing.Rectangle, ByVal linksInfo As DevExpress.XtraBars.LinksInfo, ByVal dockPos As System.Drawing.Point, ByVal offset As Integer, ByVal canDockStyle As DevExpress.XtraBars.BarCanDockStyle, ByVal backColor As System.Drawing.Color, ByVal barItemHorzIndent As Integer, ByVal barItemVertIndent As Integer)
        MyBase.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle, backColor, barItemHorzIndent, barItemVertIndent)

    End Sub

    Public Sub New(ByVal manager As DevExpress.XtraBars.BarManager, ByVal name As String, ByVal ADockStyle As DevExpress.XtraBars.BarDockStyle, ByVal AOptions As DevExpress.XtraBars.BarOptionFlags, ByVal floatRect As System.Drawing.Rectangle, ByVal linksInfo As DevExpress.XtraBars.LinksInfo, ByVal dockPos As System.Drawing.Point, ByVal offset As Integer, ByVal canDockStyle As DevExpress.XtraBars.BarCanDockStyle, ByVal backColor As System.Drawing.Color, ByVal backImage As System.Drawing.Image, ByVal barItemHorzIndent As Integer, ByVal barItemVertIndent As Integer)
        MyBase.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle, backColor, backImage, barItemHorzIndent, barItemVertIndent)

    End Sub
    ''' <summary>
    ''' Returns False whatever dock style, options or position the constructor received, so any base
    ''' or manager logic that checks CanMove sees every instance as unmovable.
    ''' </summary>
    Overrides ReadOnly Property CanMove() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
