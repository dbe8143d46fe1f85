' Stand-in for DevExpress (DevExpress.Utils): appearance and display format settings that the
' editors, forms and grid columns apply to the WinForms controls they are built on.
Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    Public Enum FormatType
        None = 0
        Numeric = 1
        DateTime = 2
        Custom = 3
    End Enum

    ''' <summary>How a value is turned into text: FormatString applies unless FormatType is None.</summary>
    Public Class FormatInfo
        Private m_eFormatType As FormatType
        Private m_sFormatString As String = String.Empty

        Friend Event Changed As EventHandler

        Public Property FormatType() As FormatType
            Get
                Return m_eFormatType
            End Get
            Set(ByVal value As FormatType)
                m_eFormatType = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property FormatString() As String
            Get
                Return m_sFormatString
            End Get
            Set(ByVal value As String)
                m_sFormatString = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The .NET format string in effect, or "" when none applies.</summary>
        Friend ReadOnly Property EffectiveFormat() As String
            Get
                If m_eFormatType = FormatType.None OrElse m_sFormatString Is Nothing Then Return String.Empty
                Return m_sFormatString
            End Get
        End Property
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor() As Boolean
        Public Property UseFont() As Boolean
        Public Property UseForeColor() As Boolean
    End Class

    ''' <summary>
    ''' Colours and font of an editor, label or form. Setting one marks it as used and tells the
    ''' owner, which applies it to its control.
    ''' </summary>
    Public Class AppearanceObject
        Private m_oFont As Font
        Private m_clrBack As Color = Color.Empty
        Private m_clrFore As Color = Color.Empty
        Private ReadOnly m_oOptions As New AppearanceOptions

        Friend Event Changed As EventHandler

        Public Property Font() As Font
            Get
                Return m_oFont
            End Get
            Set(ByVal value As Font)
                m_oFont = value
                m_oOptions.UseFont = True
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return m_clrBack
            End Get
            Set(ByVal value As Color)
                m_clrBack = value
                m_oOptions.UseBackColor = True
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return m_clrFore
            End Get
            Set(ByVal value As Color)
                m_clrFore = value
                m_oOptions.UseForeColor = True
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property Options() As AppearanceOptions
            Get
                Return m_oOptions
            End Get
        End Property

        ''' <summary>Copies the used settings onto a control.</summary>
        Friend Sub ApplyTo(ByVal ctl As Control)
            If m_oOptions.UseFont AndAlso m_oFont IsNot Nothing Then ctl.Font = m_oFont
            If m_oOptions.UseBackColor AndAlso Not m_clrBack.IsEmpty Then ctl.BackColor = m_clrBack
            If m_oOptions.UseForeColor AndAlso Not m_clrFore.IsEmpty Then ctl.ForeColor = m_clrFore
        End Sub
    End Class

End Namespace
