' Stand-in for the broker's authentication server: pushes its certificate on connect, takes the
' RSA-encrypted session key, checks the login against users.txt and answers with the broker rights
' and the login response that points the terminal at the interactive and broadcast ports.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Public Module mdlAuth
    Public Class clsUser
        Public UserID, Password, PAN, Name, TrustedMachine As String
        ' The passwords as the terminal sends them (MD5), changed by mdlSession; the machine and time of the last login.
        Public PwdHash, TransPwdHash, MachineID As String
        Public LastLogin As Date
        Public ClientType As UShort
        Public Rights As Byte
        Public IDBound As Boolean
    End Class

    Private m_htUsers As New Hashtable(StringComparer.OrdinalIgnoreCase)
    Private m_oRSA As RSACryptoServiceProvider
    Private m_byCert() As Byte
    Private m_htSessionKeys As Hashtable = Hashtable.Synchronized(New Hashtable)

    Public Sub LoadUsers(ByVal sFile As String)
        For Each sLine As String In File.ReadAllLines(sFile)
            If sLine.Trim = "" OrElse sLine.TrimStart.StartsWith("#") Then Continue For
            Dim s() As String = sLine.Split(","c)
            Dim oUser As New clsUser With {.UserID = s(0).Trim, .Password = s(1).Trim, .PAN = s(2).Trim, .Name = s(3).Trim,
                .ClientType = CUShort(s(4)), .TrustedMachine = s(5).Trim, .IDBound = s(6).Trim.ToUpper = "Y", .Rights = CByte(s(7))}
            oUser.PwdHash = GetMD5Hash(oUser.Password)
            oUser.TransPwdHash = oUser.PwdHash
            m_htUsers(oUser.UserID) = oUser
        Next
    End Sub

    Public Function GetUser(ByVal sUserID As String) As clsUser
        Return CType(m_htUsers(sUserID), clsUser)
    End Function

    Public Function AllUsers() As ICollection
        Return m_htUsers.Values
    End Function

    Public Sub Init()
        m_oRSA = New RSACryptoServiceProvider(1024)
        m_byCert = MakeCertificate(m_oRSA, "Trade Server Stand-in")
    End Sub

    Public Sub OnAccept(ByVal oConn As clsConn)
        oConn.Send(MessageCodes.RequestBrokerPublicKey, m_byCert)
    End Sub

    Public Sub OnMessage(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)
        Log(oConn.Name & " <- " & MsgCd.ToString & " (" & byBody.Length & " bytes)")
        Select Case MsgCd
            Case MessageCodes.PreLoginKeyExchange
                TakeSessionKey(oConn, byBody)
            Case MessageCodes.LoginRequest
                CheckLogin(oConn, CType(Bytes2Struct(byBody, GetType(ClientLoginRequest)), ClientLoginRequest))
            Case MessageCodes.ForgotPwdRequest : mdlSession.ForgotPassword(oConn, byBody)
            Case MessageCodes.ClientDisconnectRequest
                oConn.Close()
        End Select
    End Sub

    ''' <summary>The body is RSA(Sender{ClientCode[10]}) followed by RSA(SessionKey{Key[32], IV[16]}),
    ''' each one block of the key's size.</summary>
    Private Sub TakeSessionKey(ByVal oConn As clsConn, ByVal byBody() As Byte)
        Dim iBlock As Integer = m_oRSA.KeySize \ 8
        Dim bySender() As Byte = Nothing, byKey() As Byte = Nothing
        If byBody.Length >= 2 * iBlock Then
            bySender = Decrypt(byBody, 0, iBlock)
            byKey = Decrypt(byBody, iBlock, iBlock)
        End If
        If bySender Is Nothing OrElse byKey Is Nothing OrElse byKey.Length <> 48 OrElse Array.Exists(bySender, Function(b) b >= &H80) Then
            SendError(oConn, "", "Session key could not be read")
            oConn.Close()
            Return
        End If
        oConn.UserID = Encoding.ASCII.GetString(bySender).Replace(ControlChars.NullChar, "").Trim
        m_htSessionKeys(oConn) = byKey
        oConn.Send(MessageCodes.AuthSessionKeyRequested, New Byte() {})
    End Sub

    ''' <summary>PKInfrastructure encrypts with OAEP padding; PKCS#1 v1.5 is tried after it.</summary>
    Private Function Decrypt(ByVal byData() As Byte, ByVal iStart As Integer, ByVal iLen As Integer) As Byte()
        Dim byBlock(iLen - 1) As Byte
        Array.Copy(byData, iStart, byBlock, 0, iLen)
        For Each bOAEP As Boolean In New Boolean() {True, False}
            Try
                Return m_oRSA.Decrypt(byBlock, bOAEP)
            Catch ex As CryptographicException
            End Try
        Next
        Return Nothing
    End Function

    Private Sub CheckLogin(ByVal oConn As clsConn, ByVal stReq As ClientLoginRequest)
        Dim oUser As clsUser = GetUser(stReq.ClientCode)
        If Not m_htSessionKeys.ContainsKey(oConn) OrElse String.Compare(stReq.ClientCode, oConn.UserID, True) <> 0 Then
            SendError(oConn, stReq.ClientCode, "Session key not exchanged")
            Return
        End If
        If oUser Is Nothing OrElse String.Compare(stReq.Password, oUser.PwdHash, True) <> 0 _
            OrElse (stReq.PanNo <> "" AndAlso oUser.PAN <> "" AndAlso String.Compare(stReq.PanNo, oUser.PAN, True) <> 0) Then
            Log(oConn.Name & " login refused for " & stReq.ClientCode)
            SendError(oConn, stReq.ClientCode, "Invalid User ID or Password")
            Return
        End If
        Dim stRights As New BrokerRights
        stRights.ShortBrokerName = "STANDIN"
        stRights.BrokerName = "Trade Server Stand-in"
        stRights.AllowSpread = True
        ' The terminal's panes: messages below, research on the right, indices strip, icon bar.
        stRights.BottHorizSplitterVisible = True
        stRights.RtSplitterVisible = True
        stRights.SeparateIndicesToolBar = True
        stRights.ICONTabVisible = True
        stRights.DockICONTabAt = eDockStyle.Left
        ' Margin summaries, and the broker's addresses (placeholders on this machine).
        stRights.ShowMgnSumm = True
        stRights.BrokerWebSite = "http://127.0.0.1/broker"
        stRights.BackOffURL = "http://127.0.0.1/backoffice"
        stRights.PayinSite = "http://127.0.0.1/funds"
        stRights.PayoutSite = "http://127.0.0.1/funds"
        oConn.Send(MessageCodes.BrokerRights, stRights)

        Dim stResp As New ClientLoginResponse
        stResp.Success = True
        stResp.ClientCode = oUser.UserID
        stResp.ClientName = oUser.Name
        stResp.ServerDt = Now
        ' The previous login while the stand-in runs; before the first, none (the field's zero, 1980).
        If oUser.LastLogin <> Nothing Then stResp.LastLogin = oUser.LastLogin
        oUser.LastLogin = Now
        stResp.Seg4Trading = SegBits()
        stResp.Seg4Viewing = SegBits()
        stResp.MaxScripsInMW = 250
        stResp.Auth_IP = "127.0.0.1"
        stResp.RCH_IP = "127.0.0.1"
        stResp.BCH_IP = "127.0.0.1"
        stResp.IntPort = CUShort(g_iRCPort)
        stResp.BCastPort = CUShort(g_iBCPort)
        stResp.ClientType = oUser.ClientType
        stResp.Rights = oUser.Rights
        stResp.BrokerID = "STANDIN"
        stResp.Msg = "Login successful"
        ' A bound ID on another machine: the terminal shows this text and closes.
        If oUser.IDBound AndAlso oUser.TrustedMachine <> "*" AndAlso String.Compare(oUser.TrustedMachine, stReq.MachineID, True) <> 0 Then stResp.Msg = oUser.UserID & " is bound to another machine"
        stResp.IsTMDefined = If(oUser.TrustedMachine = "", "N", "Y")
        stResp.IsTM = If(oUser.TrustedMachine = "*" OrElse String.Compare(oUser.TrustedMachine, stReq.MachineID, True) = 0, "Y", "N")
        stResp.IsIDBound = If(oUser.IDBound, "Y", "N")
        ' The transaction password (asked before modify/cancel from the books), at first the login password.
        stResp.TransPwd = oUser.TransPwdHash
        oUser.MachineID = stReq.MachineID
        oConn.Send(MessageCodes.AuthClientLoginResponse, stResp)
        Log(oConn.Name & " login of " & oUser.UserID)
    End Sub

    ''' <summary>One bit per segment that the scrips file lists.</summary>
    Private Function SegBits() As UInteger
        Dim uBits As UInteger = 0
        For Each Seg As ExchSegment In g_objMarket.Segments
            uBits = uBits Or CUInt(2 ^ CInt(Seg))
        Next
        Return uBits
    End Function

    Public Sub SendError(ByVal oConn As clsConn, ByVal sClientCode As String, ByVal sMsg As String)
        Dim stErr As New GeneralError
        stErr.ErrNo = ErrorCodes.UserAuthenticationFailed
        stErr.ClientCode = sClientCode
        stErr.Msg = sMsg
        oConn.Send(MessageCodes.GeneralError, stErr)
    End Sub

#Region "Self-signed X.509 certificate (DER)"
    Private Function MakeCertificate(ByVal oRSA As RSACryptoServiceProvider, ByVal sName As String) As Byte()
        Dim p As RSAParameters = oRSA.ExportParameters(False)
        Dim bySigAlg() As Byte = Der(&H30, Der(&H6, New Byte() {&H2A, &H86, &H48, &H86, &HF7, &HD, 1, 1, &HB}), New Byte() {5, 0})
        Dim byRSAAlg() As Byte = Der(&H30, Der(&H6, New Byte() {&H2A, &H86, &H48, &H86, &HF7, &HD, 1, 1, 1}), New Byte() {5, 0})
        Dim byName() As Byte = Der(&H30, Der(&H31, Der(&H30, Der(&H6, New Byte() {&H55, 4, 3}), Der(&HC, Encoding.UTF8.GetBytes(sName)))))
        Dim byValidity() As Byte = Der(&H30, Der(&H17, Encoding.ASCII.GetBytes(Now.ToUniversalTime.AddDays(-1).ToString("yyMMddHHmmss") & "Z")),
                                       Der(&H17, Encoding.ASCII.GetBytes(Now.ToUniversalTime.AddYears(1).ToString("yyMMddHHmmss") & "Z")))
        Dim byPubKey() As Byte = Der(&H30, DerInt(p.Modulus), DerInt(p.Exponent))
        Dim bySPKI() As Byte = Der(&H30, byRSAAlg, Der(&H3, New Byte() {0}, byPubKey))
        Dim byTBS() As Byte = Der(&H30, Der(&HA0, Der(2, New Byte() {2})), Der(2, BitConverter.GetBytes(CInt(Now.Ticks And &H7FFFFFFF)).Reverse.ToArray),
                                  bySigAlg, byName, byValidity, byName, bySPKI)
        Dim bySig() As Byte = oRSA.SignData(byTBS, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
        Return Der(&H30, byTBS, bySigAlg, Der(&H3, New Byte() {0}, bySig))
    End Function

    Private Function DerInt(ByVal byValue() As Byte) As Byte()
        If byValue(0) >= &H80 Then Return Der(2, New Byte() {0}, byValue)
        Return Der(2, byValue)
    End Function

    ''' <summary>One DER element: tag, length, and the parts as its content.</summary>
    Private Function Der(ByVal byTag As Byte, ByVal ParamArray aParts()() As Byte) As Byte()
        Dim oMS As New MemoryStream
        For Each byPart As Byte() In aParts
            oMS.Write(byPart, 0, byPart.Length)
        Next
        Dim iLen As Integer = CInt(oMS.Length)
        Dim alOut As New List(Of Byte) From {byTag}
        If iLen < &H80 Then
            alOut.Add(CByte(iLen))
        ElseIf iLen < &H100 Then
            alOut.AddRange(New Byte() {&H81, CByte(iLen)})
        Else
            alOut.AddRange(New Byte() {&H82, CByte(iLen >> 8), CByte(iLen And &HFF)})
        End If
        alOut.AddRange(oMS.ToArray)
        Return alOut.ToArray
    End Function
#End Region
End Module
