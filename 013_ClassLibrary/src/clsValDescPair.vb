''' <summary>A value with the text shown for it in lists and combo boxes.</summary>
Public Class clsValDescPair
    Private m_objValue As Object
    Private m_sDescription As String

    Public Sub New(ByVal value As Object, ByVal desc As String)
        m_objValue = value
        m_sDescription = desc
    End Sub

    Public ReadOnly Property Value() As Object
        Get
            Return m_objValue
        End Get
    End Property

    Public Property Description() As String
        Get
            Return m_sDescription
        End Get
        Set(ByVal Value As String)
            m_sDescription = Value
        End Set
    End Property

    ''' <summary>A pair also equals its own value or its text, so a list selects it by either
    ''' (SelectedItem = value, SelectedItem = "Day").</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return MyBase.Equals(obj) OrElse Object.Equals(m_objValue, obj) OrElse (TypeOf obj Is String AndAlso m_sDescription = CStr(obj))
    End Function

    Public Overrides Function ToString() As String
        Return m_sDescription
    End Function
End Class
