' Stand-in for ComponentOne C1FlexGrid: cell styles, their borders and the grid's style collection.
Namespace C1.Win.C1FlexGrid

    Public Class CellBorder
        Public Property Direction As BorderDirEnum = BorderDirEnum.Both
        Public Property Color As Color = SystemColors.ControlDark
        Public Property Width As Integer = 1
        Public Property Style As BorderStyleEnum = BorderStyleEnum.Flat
    End Class

    ''' <summary>
    ''' A style holds only what was set on it; what it leaves unset comes from the style it is based
    ''' on, and at paint time from the row, column and Normal (or Fixed) styles of the grid.
    ''' </summary>
    Public Class CellStyle
        Private m_sName As String
        Private m_Base As CellStyle
        Private m_clrBack As Color = Color.Empty
        Private m_clrFore As Color = Color.Empty
        Private m_Font As Font
        Private m_sFormat As String
        Private m_bWordWrap As Nullable(Of Boolean)
        Private m_eTextAlign As Nullable(Of TextAlignEnum)
        Private m_Border As CellBorder
        ' The grid whose font the Normal and Fixed styles give while they set none.
        Friend Owner As Control

        Friend Sub New(ByVal sName As String, ByVal objBase As CellStyle)
            m_sName = sName
            m_Base = objBase
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_sName
            End Get
        End Property

        Public Property BackColor() As Color
            Get
                If m_clrBack.IsEmpty AndAlso m_Base IsNot Nothing Then Return m_Base.BackColor
                Return m_clrBack
            End Get
            Set(ByVal value As Color)
                m_clrBack = value
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                If m_clrFore.IsEmpty AndAlso m_Base IsNot Nothing Then Return m_Base.ForeColor
                Return m_clrFore
            End Get
            Set(ByVal value As Color)
                m_clrFore = value
            End Set
        End Property

        Public Property Font() As Font
            Get
                If m_Font Is Nothing AndAlso m_Base IsNot Nothing Then Return m_Base.Font
                If m_Font Is Nothing AndAlso Owner IsNot Nothing Then Return Owner.Font
                Return m_Font
            End Get
            Set(ByVal value As Font)
                m_Font = value
            End Set
        End Property

        Public Property Format() As String
            Get
                If m_sFormat Is Nothing AndAlso m_Base IsNot Nothing Then Return m_Base.Format
                Return m_sFormat
            End Get
            Set(ByVal value As String)
                m_sFormat = value
            End Set
        End Property

        Public Property WordWrap() As Boolean
            Get
                Dim b As Nullable(Of Boolean) = WordWrapSet
                Return b.HasValue AndAlso b.Value
            End Get
            Set(ByVal value As Boolean)
                m_bWordWrap = value
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                Dim e As Nullable(Of TextAlignEnum) = TextAlignSet
                If e.HasValue Then Return e.Value
                Return TextAlignEnum.GeneralCenter
            End Get
            Set(ByVal value As TextAlignEnum)
                m_eTextAlign = value
            End Set
        End Property

        Public ReadOnly Property Border() As CellBorder
            Get
                If m_Border Is Nothing Then
                    m_Border = New CellBorder
                    ' A new border starts as a copy of the one it would otherwise inherit.
                    Dim objInherited As CellBorder = BorderSet
                    If objInherited IsNot Nothing Then
                        m_Border.Direction = objInherited.Direction
                        m_Border.Color = objInherited.Color
                        m_Border.Width = objInherited.Width
                        m_Border.Style = objInherited.Style
                    End If
                End If
                Return m_Border
            End Get
        End Property

        ' What this style (or its base) sets; Nothing when unset.
        Friend ReadOnly Property WordWrapSet() As Nullable(Of Boolean)
            Get
                If Not m_bWordWrap.HasValue AndAlso m_Base IsNot Nothing Then Return m_Base.WordWrapSet
                Return m_bWordWrap
            End Get
        End Property

        Friend ReadOnly Property TextAlignSet() As Nullable(Of TextAlignEnum)
            Get
                If Not m_eTextAlign.HasValue AndAlso m_Base IsNot Nothing Then Return m_Base.TextAlignSet
                Return m_eTextAlign
            End Get
        End Property

        Friend ReadOnly Property BorderSet() As CellBorder
            Get
                If m_Border Is Nothing AndAlso m_Base IsNot Nothing Then Return m_Base.BorderSet
                Return m_Border
            End Get
        End Property
    End Class

    Public Class CellStyleCollection
        Private m_htStyles As New Hashtable(StringComparer.OrdinalIgnoreCase)
        Private m_Normal As CellStyle
        Private m_Fixed As CellStyle
        Private m_Highlight As CellStyle

        ''' <summary>
        ''' The designer passes the saved style text from the form's resources, which are not in the
        ''' repo, so the text may be Nothing; the built-in styles are set up either way.
        ''' </summary>
        Public Sub New(ByVal sStyles As String)
            m_Normal = Add("Normal")
            m_Normal.BackColor = SystemColors.Window
            m_Normal.ForeColor = SystemColors.WindowText
            m_Normal.TextAlign = TextAlignEnum.GeneralCenter
            m_Normal.WordWrap = False
            m_Normal.Border.Color = SystemColors.ControlDark
            m_Fixed = Add("Fixed")
            m_Fixed.BackColor = SystemColors.Control
            m_Fixed.ForeColor = SystemColors.ControlText
            m_Fixed.Border.Color = SystemColors.ControlDark
            m_Highlight = Add("Highlight")
            m_Highlight.BackColor = SystemColors.Highlight
            m_Highlight.ForeColor = SystemColors.HighlightText
        End Sub

        Public ReadOnly Property Normal() As CellStyle
            Get
                Return m_Normal
            End Get
        End Property

        Public ReadOnly Property Fixed() As CellStyle
            Get
                Return m_Fixed
            End Get
        End Property

        Public ReadOnly Property Highlight() As CellStyle
            Get
                Return m_Highlight
            End Get
        End Property

        ''' <summary>Nothing when no style has that name.</summary>
        Default Public ReadOnly Property Item(ByVal sName As String) As CellStyle
            Get
                Return CType(m_htStyles(sName), CellStyle)
            End Get
        End Property

        ''' <summary>Adds (or replaces) a named style, based on objBase when given.</summary>
        Public Function Add(ByVal sName As String, Optional ByVal objBase As CellStyle = Nothing) As CellStyle
            Dim cs As New CellStyle(sName, objBase)
            m_htStyles(sName) = cs
            Return cs
        End Function
    End Class

End Namespace
