Public Class clsChgPwd
    ''' <summary>
    ''' Message passed to the password-change form; set Msg before calling OpenPwdChgForm.
    ''' </summary>
    Private m_sMsg As String

    Public Property Msg() As String
        Get
            Return m_sMsg
        End Get
        Set(ByVal Value As String)
            m_sMsg = Value
        End Set
    End Property

    Public Sub OpenPwdChgForm(ByVal state As Object)
        Try
            Call g_objMDINeutrino.OpenPwdChgForm(m_sMsg)
        Catch e As Exception
            ' Failures are logged, not rethrown, so the caller never sees them.
            ClassLibrary.mdlCommon.ErrorLog(e)
        End Try
    End Sub

End Class
