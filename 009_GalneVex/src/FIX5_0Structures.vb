' Builds the body fields of a FIX logon request as tag=value pairs, each ended by vgFS, from fixed
' module-level field strings. The two builders differ only in whether fields 22001 and 22002 are
' included.
Imports ClassLibrary.mdlCommon
Public Module FIX5_0Structures
#Region " Constants "
    Private Const cFIXVER As String = "FIXT.1.1"
    Private Const cTARGETCOMPID As String = "FGW"
    'Offsets
    Private Const cBODYLENPOSN As Integer = 1
    Private Const cMSGTYPEPOSN As Integer = 2
    Private Const cSEQNOPOSN As Integer = 5
#End Region

#Region "Variables"
    ''' <summary>
    ''' These header templates keep literal angle-bracket placeholder text, which this module never
    ''' fills in.
    ''' </summary>
    Private m_sBeginString As String = "8=" & cFIXVER & vgFS
    Private m_sBodyLen As String = "9=<bodylen>" & vgFS
    Private m_sTargetCompID As String = "56=" & cTARGETCOMPID & vgFS
    Private m_sSendingTime As String = "52=<time>" & vgFS
    Private m_sCheckSum As String = "10=<chksum>" & vgFS
    Private m_sNoEncryption As String = "98=0" & vgFS
    Private m_sHeartBtInt As String = "108=1" & vgFS
    Private m_sAppVerID As String = "1128=9" & vgFS
    Private m_sDefAppVerID As String = "1137=9" & vgFS
    Private m_sConnType As String = "22001=1" & vgFS
    Private m_sWkStnType As String = "22002=2" & vgFS
#End Region
    Public Function FixLogonRequest(ByVal sPwd As String, ByVal sNewPwd As String, ByVal iHeartBtInt As Integer) As String
        Dim sPwdString As String
        Try

            ' An empty sNewPwd yields only tag 554; tag 925 is added only for a non-empty
            ' replacement.
            sPwdString = "554=" & sPwd & vgFS
            If sNewPwd <> String.Empty Then sPwdString = sPwdString & "925=" & sNewPwd & vgFS
            ' Heartbeat comes from iHeartBtInt, not m_sHeartBtInt, so 30 gives "108=30".
            FixLogonRequest = m_sNoEncryption & "108=" & iHeartBtInt & vgFS & m_sDefAppVerID & m_sConnType & m_sWkStnType & sPwdString

        Catch ex As Exception
            ' Any exception is logged and the caller gets an empty string.
            ErrorLog(ex)

            FixLogonRequest = String.Empty
        End Try
    End Function
    Public Function FixLogonRequestDC(ByVal sPwd As String, ByVal sNewPwd As String, ByVal iHeartBtInt As Integer) As String
        Dim sPwdString As String
        Try

            sPwdString = "554=" & sPwd & vgFS
            If sNewPwd <> String.Empty Then sPwdString = sPwdString & "925=" & sNewPwd & vgFS
            ' Same field order as FixLogonRequest, minus 22001 and 22002.
            FixLogonRequestDC = m_sNoEncryption & "108=" & iHeartBtInt & vgFS & m_sDefAppVerID & sPwdString

        Catch ex As Exception
            ErrorLog(ex)

            FixLogonRequestDC = String.Empty
        End Try
    End Function

End Module
