' Stand-in for the broker's session services: login and transaction password changes, the
' forgotten-password reset, trusted machine and binding settings, and the full master reload.
' What it changes is kept in the users' records (mdlAuth) for the rest of the run.
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Public Module mdlSession
    Private m_oRandom As New Random

    ''' <summary>PwdChg / TransPwdChg: the old password (an MD5 hash, as the login sends it) must be
    ''' the one kept; the reply goes back under the request's code.</summary>
    Public Sub ChangePassword(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)
        Dim stReq As ClientPwdChgRequest = CType(Bytes2Struct(byBody, GetType(ClientPwdChgRequest)), ClientPwdChgRequest)
        Dim oUser As clsUser = GetUser(oConn.UserID)
        Dim bTrans As Boolean = (MsgCd = MessageCodes.TransPwdChg)
        Dim stResp As New ClientPwdChgResponse
        stResp.ClientCode = oConn.UserID
        If String.Compare(stReq.OldPassword, If(bTrans, oUser.TransPwdHash, oUser.PwdHash), True) <> 0 Then
            stResp.Msg = "Old " & If(bTrans, "transaction ", "") & "password is wrong"
        Else
            If bTrans Then oUser.TransPwdHash = stReq.NewPassword Else oUser.PwdHash = stReq.NewPassword
            stResp.Success = 1
            stResp.Msg = If(bTrans, "Transaction password", "Password") & " changed"
        End If
        Log(oConn.Name & " " & MsgCd.ToString & " of " & oConn.UserID & ": " & stResp.Msg)
        oConn.Send(MsgCd, stResp)
    End Sub

    ''' <summary>ForgotPwdRequest on the authentication server: with the user's PAN the chosen
    ''' password(s) get a new value, told in the reply (a RespMsg naming the request).</summary>
    Public Sub ForgotPassword(ByVal oConn As clsConn, ByVal byBody() As Byte)
        Dim stReq As ForgotPwd = CType(Bytes2Struct(byBody, GetType(ForgotPwd)), ForgotPwd)
        Dim oUser As clsUser = GetUser(stReq.ClientCode)
        Dim stResp As New RespMsg
        stResp.MsgCd = MessageCodes.ForgotPwd
        stResp.ClientCode = stReq.ClientCode
        If oUser Is Nothing OrElse String.Compare(stReq.PanNo, oUser.PAN, True) <> 0 Then
            stResp.Msg = "User ID and PAN do not match"
        Else
            Dim sNew As String = "pw" & m_oRandom.Next(100000, 999999)
            If (stReq.Pwd2Reset And ePwdType.LoginPwd) <> 0 Then oUser.PwdHash = GetMD5Hash(sNew)
            If (stReq.Pwd2Reset And ePwdType.TrxPwd) <> 0 Then oUser.TransPwdHash = GetMD5Hash(sNew)
            stResp.Success = True
            stResp.Password = sNew
            stResp.Msg = "New password for " & oUser.UserID & ": " & sNew
        End If
        Log(oConn.Name & " ForgotPwd of " & stReq.ClientCode & ": " & stResp.Msg)
        oConn.Send(MessageCodes.RespMsg, stResp)
    End Sub

    ''' <summary>RegisterTM / RemoveTM / BindID / RemoveBind: the machine is the one the user last
    ''' logged in from; removing the trusted machine removes its binding too.</summary>
    Public Sub SetTrustedMachine(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes)
        Dim oUser As clsUser = GetUser(oConn.UserID)
        Dim stResp As New RespMsg
        stResp.MsgCd = MsgCd
        stResp.ClientCode = oConn.UserID
        stResp.Success = True
        Select Case MsgCd
            Case MessageCodes.RegisterTM
                oUser.TrustedMachine = oUser.MachineID
                stResp.Msg = "This PC is registered as the trusted machine of " & oUser.UserID
            Case MessageCodes.RemoveTM
                oUser.TrustedMachine = ""
                oUser.IDBound = False
                stResp.Msg = "Trusted machine of " & oUser.UserID & " removed"
            Case MessageCodes.BindID
                oUser.IDBound = True
                stResp.Msg = oUser.UserID & " is bound to its trusted machine"
            Case MessageCodes.RemoveBind
                oUser.IDBound = False
                stResp.Msg = "Binding of " & oUser.UserID & " removed"
        End Select
        Log(oConn.Name & " " & stResp.Msg)
        oConn.Send(MessageCodes.RespMsg, stResp)
    End Sub

    ''' <summary>REQ_MASTER asks for one segment's master (or all) whole: the request that
    ''' SendMasters answers at login, from no date.</summary>
    Public Function FullMasterRequest(ByVal byBody() As Byte) As IncrMasterDownloadRequest
        Dim Seg As ExchSegment = CType(Bytes2Struct(byBody, GetType(MasterDownloadRequest)), MasterDownloadRequest).Segment
        Dim stReq As New IncrMasterDownloadRequest
        If Seg = ExchSegment.All Then stReq._SegPermitted = UInteger.MaxValue Else stReq(Seg) = True
        Return stReq
    End Function
End Module
