#Region " Imports "

Imports System.Windows.Forms
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports Microsoft.VisualBasic
Imports System.IO

#End Region


Partial Public Module mdlCommon1

    ''' <summary>
    ''' Held for the whole session; ApplicationClose, OnLogout, SendSessionKey, CheckTrustedMachine
    ''' and SetTrustedMachineMenuStatus all call into this main MDI form without checking for
    ''' Nothing, so it must be assigned before any of them runs.
    ''' </summary>
    Public g_objMDINeutrino As MDINeutrino
    ''' <summary>
    ''' Created lazily by CheckTrustedMachine and reused while it is not disposed; Level2Restriction
    ''' also shows its prompts through it.
    ''' </summary>
    Public g_objFrmSplMsgBox As frmSplMsgBox

    ''' <summary>
    ''' The only object field here created at declaration; the other objects are assigned elsewhere.
    ''' WithEvents lets event handlers be bound to these fields.
    ''' </summary>
    Public WithEvents g_objChartForms As New clsChartForm
    Public WithEvents g_objfrmMktAlert As frmMarketAlert
    Public WithEvents g_objAbacus As clsAbacus

    Public g_objSL As CollectionMgmt.clsSL
    Public WithEvents g_oNeutrino As ClientServer.clsClient
    Public WithEvents g_objRngAlgos As clsRunningAlgos
    Public g_alcfdTrades As ArrayList
    Public gblVar As GlobalVars
    Public gblPref As GlobalPrefs

    Public WithEvents g_oSMOld As clsScripMaster

    Public WithEvents g_objScripMaster As clsScripMaster
    Public g_objOrderBook As clsOrderBook
    Public g_objTradeBook As clsTradeBook
    Public WithEvents g_objNetPosn As clsNetPosn
    ''' <summary>
    ''' GetDate uses this as its base time while its Ticks are non-zero; until then the Ticks value
    ''' is 0.
    ''' </summary>
    Public g_dLoginDt As DateTime
    ''' <summary>
    ''' While this is Nothing, GetDate returns the plain local clock.
    ''' </summary>
    Public g_StopWatch As Stopwatch
    ''' <summary>
    ''' SendSessionKey encrypts both the sender block and the session key with this value.
    ''' </summary>
    Public g_sBrokerPublicKey As String
    Public g_sBrokerCertDetails As String
    ''' <summary>
    ''' CheckTrustedMachine shows this text before closing the application when the ID is bound but
    ''' this PC is not a trusted machine.
    ''' </summary>
    Public g_sLoginRestriction As String

    Public g_bIsTranPwdValidated As Boolean
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, and OnLogout resets it to an empty array, so
    ''' callers can read Length without a null check.
    ''' </summary>
    Public g_acsClientCodes() As ClassLibrary.clsValDescPair = New ClassLibrary.clsValDescPair() {}

#Region " Condition Orders & Alerts Enums Functions "

    ''' <summary>
    ''' Builds the seven operator choices for a list, with "none" first and shown as a single blank
    ''' so an empty selection is possible. Any exception gives an empty array instead of a partial
    ''' one.
    ''' </summary>
    Public Function GetAllComparisonOper() As ClassLibrary.clsValDescPair()

        Try
            Dim acsVal(6) As ClassLibrary.clsValDescPair

            acsVal(0) = New ClassLibrary.clsValDescPair(eComparisonOper.none, " ")
            acsVal(1) = New ClassLibrary.clsValDescPair(eComparisonOper.gteq, ">=")
            acsVal(2) = New ClassLibrary.clsValDescPair(eComparisonOper.lteq, "<=")
            acsVal(3) = New ClassLibrary.clsValDescPair(eComparisonOper.gt, ">")
            acsVal(4) = New ClassLibrary.clsValDescPair(eComparisonOper.lt, "<")
            acsVal(5) = New ClassLibrary.clsValDescPair(eComparisonOper.eq, "=")
            acsVal(6) = New ClassLibrary.clsValDescPair(eComparisonOper.neq, "<>")

            Return acsVal

        Catch ex As Exception
            ErrorLog(ex)
            Return New ClassLibrary.clsValDescPair() {}
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as GetAllComparisonOper: three entries, "none" first with a blank label, and an
    ''' empty array on error.
    ''' </summary>
    Public Function GetAllBooleanOper() As ClassLibrary.clsValDescPair()

        Try
            Dim acsVal(2) As ClassLibrary.clsValDescPair

            acsVal(0) = New ClassLibrary.clsValDescPair(eBooleanOper.none, " ")
            acsVal(1) = New ClassLibrary.clsValDescPair(eBooleanOper.AND, "AND")
            acsVal(2) = New ClassLibrary.clsValDescPair(eBooleanOper.OR, "OR")

            Return acsVal

        Catch ex As Exception
            ErrorLog(ex)
            Return New ClassLibrary.clsValDescPair() {}
        End Try

    End Function

    ''' <summary>
    ''' The symbols are padded with spaces so they can be joined directly between two operands, e.g.
    ''' "A" &amp; GetCompOperStr(gt) &amp; "100" gives "A &gt; 100". For none or any unlisted value
    ''' the result is empty.
    ''' </summary>
    Public Function GetCompOperStr(ByVal Oper As eComparisonOper) As String

        Try
            Select Case Oper
                Case eComparisonOper.gteq
                    Return " >= "
                Case eComparisonOper.lteq
                    Return " <= "
                Case eComparisonOper.gt
                    Return " > "
                Case eComparisonOper.lt
                    Return " < "
                Case eComparisonOper.eq
                    Return " = "
                Case eComparisonOper.neq
                    Return " <> "
                Case eComparisonOper.none
                    Return String.Empty
                Case Else
                    Return String.Empty
            End Select

        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Padded like GetCompOperStr, so two condition strings joined with eBooleanOper.AND read "X
    ''' AND Y".
    ''' </summary>
    Public Function GetBoolOperStr(ByVal Oper As eBooleanOper) As String

        Try
            Select Case Oper
                Case eBooleanOper.AND
                    Return " AND "
                Case eBooleanOper.OR
                    Return " OR "
                Case eBooleanOper.none
                    Return String.Empty
                Case Else
                    Return String.Empty
            End Select

        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Gives readable phrases for the same operators, e.g. lt gives " has fallen below ", so a
    ''' message can read "&lt;name&gt; has fallen below &lt;value&gt;".
    ''' </summary>
    Public Function GetCompText(ByVal Oper As eComparisonOper) As String

        Try
            Select Case Oper
                Case eComparisonOper.gteq
                    Return " has touched/ risen above "
                Case eComparisonOper.lteq
                    Return " has touched/ fallen below "
                Case eComparisonOper.gt
                    Return " has risen above "
                Case eComparisonOper.lt
                    Return " has fallen below "
                Case eComparisonOper.eq
                    Return " has touched "
                Case eComparisonOper.neq
                    Return " is not equal to "
                Case eComparisonOper.none
                    Return String.Empty
                Case Else
                    Return String.Empty
            End Select

        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Evaluates dLHS Cond dRHS. For none or any value not listed, and after a logged exception, no
    ''' Return runs and the function yields the Boolean default False. For example, ChkCond(101,
    ''' gteq, 100) is True, and ChkCond(100, lt, 100) is False.
    ''' </summary>
    Public Function ChkCond(ByVal dLHS As Double, ByVal Cond As eComparisonOper, ByVal dRHS As Double) As Boolean

        Try
            Select Case Cond
                Case eComparisonOper.gteq
                    Return (dLHS >= dRHS)
                Case eComparisonOper.lteq
                    Return (dLHS <= dRHS)
                Case eComparisonOper.gt
                    Return (dLHS > dRHS)
                Case eComparisonOper.lt
                    Return (dLHS < dRHS)
                Case eComparisonOper.eq
                    Return (dLHS = dRHS)
                Case eComparisonOper.neq
                    Return (dLHS <> dRHS)
            End Select

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

#End Region

#Region " ..:: CLI FUNCTIONS ::.. "

    '---------------------------------------

    Public Sub ObtainMachineID(ByVal State As Object)

        ' The Object parameter matches the shape of a thread-pool or timer callback; the
        ' ObtainingMachID flag stays True for as long as GetMachineID is running.
        Try

            gblVar.ObtainingMachID = True

            Dim oMachID As New ClassLibrary.clsMachineID

            gblVar.MachineID = oMachID.GetMachineID()
            If gblVar.MachineID = "E6C45AF86C05069F" Then gblVar.MachineID = "E6C45AF86C05069E"

            gblVar.ObtainingMachID = False

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a session clock from elapsed stopwatch time. With a login time set, e.g. 10:00:00 and
    ''' 90 s elapsed, it returns 10:01:30. If the stopwatch is Nothing it returns Now. After a
    ''' logged exception it returns the DateTime default.
    ''' </summary>
    Public Function GetDate() As DateTime

        Try
            If g_StopWatch Is Nothing Then

                Return Now

            ElseIf g_dLoginDt.Ticks = 0 Then

                Return Now.AddMilliseconds(g_StopWatch.Elapsed.TotalMilliseconds)

            Else

                Return g_dLoginDt.AddMilliseconds(g_StopWatch.Elapsed.TotalMilliseconds)

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Formats GetDate in 24-hour form, e.g. "14:05:09", and returns "" if that fails.
    ''' </summary>
    Public Function GetTimeF() As String

        Try
            Return GetDate.ToString("HH:mm:ss")

        Catch ex As Exception
            ErrorLog(ex)
            Return ""
        End Try

    End Function

    '---------------------------------------

#End Region

    ''' <summary>
    ''' AppClosing is set first because OnLogout reads it to skip the MDI menu and connection
    ''' updates during shutdown. Logoff and closing child forms happen only when a login is active.
    ''' </summary>
    Public Sub ApplicationClose()

        Try
            gblVar.AppClosing = True

            If gblVar.AppLoginStatus Then

                RequestLogOff()
                g_objMDINeutrino.CloseFormsOnLogOff()

            End If

            Application.Exit()

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Public Sub OnLogout()

        Try
            ' Resource Cleanup
            If g_objRC.IsConnected Then
                ' The auto-reconnect preference for each server is cleared before that server is
                ' disconnected.
                gblPref.AutoReconnectRC = False
                g_objRC.Disconnect("Unknown Reason")
            End If
            If g_objBC.IsConnected Then
                gblPref.AutoReconnectBC = False
                g_objBC.Disconnect("Unknown Reason")
            End If

            ' ResetGblVar sets AppLoginStatus to False, so the ChangeMDIMenuStatus call below
            ' always receives False, False.
            ResetGblVar()
            ' The SL collection is released here rather than cleared, so it must be assigned again
            ' before the next session uses it.
            g_objSL = Nothing
            g_objOrderBook.ClearDT()
            g_objTradeBook.ClearDT()
            g_objNetPosn.ClearDT()
            g_alcfdTrades.Clear()
            g_bIsTranPwdValidated = False
            g_acsClientCodes = New ClassLibrary.clsValDescPair() {}

            If Not gblVar.AppClosing Then
                g_objMDINeutrino.ChangeMDIMenuStatus(gblVar.AppLoginStatus, gblVar.AppLoginStatus)
                g_objMDINeutrino.OnConnect(GalneVex.Custom.eServer.Resource, False)
                g_objMDINeutrino.OnConnect(GalneVex.Custom.eServer.Broadcast, False)
                g_objMDINeutrino.OnLogout()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns session fields to their logged-out values: MaxMWScrips goes back to 5 and ClientType
    ''' to -1. UserInfo entries are blanked in place, keeping the array and its length.
    ''' </summary>
    Private Sub ResetGblVar()

        Try
            gblVar.AppLoginStatus = False
            gblVar.Password = ""

            gblVar.Seg4Trading = 0
            gblVar.Seg4Viewing = 0

            gblVar.ClientCode = ""
            gblVar.LocalOrderID = 0

            gblVar.MaxMWScrips = 5

            gblVar.ClientType = -1

            gblVar.Auth_IP = ""
            gblVar.RCH_IP = ""
            gblVar.BCH_IP = ""
            gblVar.IntPort = 0
            gblVar.BCastPort = 0

            If Not gblVar.UserInfo Is Nothing Then
                For i As Int32 = 0 To gblVar.UserInfo.Length - 1
                    gblVar.UserInfo(i).UserInfo = ""
                    gblVar.UserInfo(i).TerminalID = ""
                Next
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub CloseAllOpenForms()

        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#Region " Last Thursday Functions "
    ''' <summary>
    ''' Steps back from the month's last day to a Thursday (DayOfWeek 4). If the last day is a
    ''' Saturday (6), 6 - 4 = 2 days back. If it is a Monday (1), 1 - 4 = -3, plus 7 gives 4 days
    ''' back. If it is already a Thursday, 0.
    ''' </summary>
    Public Function LastThurOfMonth(ByVal dtNow As Date) As Date

        ' Assign last date of current month
        ' Then go back by appropriate number of days
        Dim LastOfMonth As Date = LastDateOfMonth(dtNow)
        ' The last Thursday can be as early in the month as day 25 or as late as day 31.
        ' Adjust for the Thursday
        Dim iDaysBack As Integer = CInt(LastOfMonth.DayOfWeek) - 4
        ' A negative difference means the last day falls before Thursday in the week, so the step
        ' wraps back into the previous week.
        If iDaysBack < 0 Then iDaysBack += 7
        ' Now subtract that number of days to get desired date.
        Return DateAdd(DateInterval.Day, -1 * iDaysBack, LastOfMonth)

    End Function

    ''' <summary>
    ''' Passes the first day of month nMon + 1 of the current year, so the Date overload works on
    ''' that month. For nMon = 3 it receives April 1 and returns April's last Thursday.
    ''' </summary>
    Private Function LastThurOfMonth(ByVal nMon As Int16) As Date
        ' Return the last Thursday of month that is month [nMon] in current year
        Return LastThurOfMonth(DateSerial(Now.Year, nMon + 1, 1))
    End Function

    ''' <summary>
    ''' Takes the first of the following month and subtracts one day. For December, DateSerial turns
    ''' month 13 into January 1 of the next year, giving December 31.
    ''' </summary>
    Private Function LastDateOfMonth(ByVal dtNow As Date) As Date

        Return DateAdd(DateInterval.Day, -1, DateSerial(dtNow.Year, dtNow.Month + 1, 1))

    End Function

    ''' <summary>
    ''' As with the LastThurOfMonth overload, this passes the first of month nMon + 1, so nMon = 3
    ''' yields April 30.
    ''' </summary>
    Private Function LastDateOfMonth(ByVal nMon As Int16) As Date

        ' Return the last date of month that is month nMon in current year.
        Return LastDateOfMonth(DateSerial(Now.Year, nMon + 1, 1))

    End Function

#End Region

#Region " IP Functions "

    ''' <summary>
    ''' Returns the first IPv4 address in the host's DNS entry and skips IPv6 entries. It returns an
    ''' empty string when there is none or the lookup fails.
    ''' </summary>
    Public Function GetLocalIP() As String

        Try
            Dim Hst As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)

            For i As Int32 = 0 To Hst.AddressList.Length - 1

                If Hst.AddressList(i).AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                    Return Hst.AddressList(i).ToString
                End If

            Next

            Hst = Nothing

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Downloads a web page to IP.txt in the startup folder and cuts out the text between the
    ''' marker "Your IP Address Is " and the next "&lt;/h1&gt;". It returns an empty string if
    ''' either marker is missing or anything fails.
    ''' </summary>
    Public Function GetPublicIP() As String

        Dim oWClient As New System.Net.WebClient
        Dim sFileName As String = String.Empty
        Dim oFStrm As FileStream = Nothing
        Dim oSW As StreamReader = Nothing

        GetPublicIP = String.Empty

        Try
            sFileName = Application.StartupPath & "\IP.txt"

            oWClient.DownloadFile("http://www.whatismyip.com/", sFileName)

            oFStrm = New FileStream(sFileName, FileMode.Open)
            oSW = New StreamReader(oFStrm)
            Dim sBuf As String = oSW.ReadToEnd
            Dim iPos As Integer

            iPos = sBuf.IndexOf("Your IP Address Is ")

            If iPos <> -1 Then
                Dim iNewPos As Integer = sBuf.IndexOf("</h1>", iPos)
                If iNewPos <> -1 Then
                    ' The marker is 19 characters long. If it starts at 100 and "</h1>" is at 131,
                    ' the address is the 12 characters from 119.
                    Dim sIPAddress As String = sBuf.Substring(iPos + 19, iNewPos - (iPos + 19))
                    GetPublicIP = sIPAddress
                End If
            End If

            oSW.Close()
            oFStrm.Close()

            Kill(sFileName)

        Catch ex As Exception
            ErrorLog(ex)
        Finally
            ' Repeats the close and delete for the case where the main path threw before reaching
            ' them; closing an already-closed reader or stream is harmless, and the Exists check
            ' covers a file that was already deleted.
            Try
                If oSW IsNot Nothing Then oSW.Close()
                If oFStrm IsNot Nothing Then oFStrm.Close()
                If sFileName.Length > 0 AndAlso File.Exists(sFileName) Then File.Delete(sFileName)
            Catch ex As Exception
                ErrorLog(ex)
            End Try
            oWClient.Dispose()
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Generates a symmetric session key and IV and encrypts them with the broker public key. A
    ''' separately encrypted sender block holding the user ID goes first, and the two are joined and
    ''' sent to the authentication server as the pre-login key exchange. True only means the send
    ''' raised no exception.
    ''' </summary>
    Public Function SendSessionKey() As Boolean

        Try

            Dim oKeyGen As New PKInfrastructure.clsKeyGen
            Dim oSessionKey As PKInfrastructure.clsSessionKeys = oKeyGen.GenSessionKey

            Dim oSymKey As New mdlNewStruct.SessionKey

            With oSymKey
                .c = oSessionKey.Key
                .SessionIV = oSessionKey.IV
            End With

            g_objMDINeutrino.WriteSysMsg(g_sBrokerCertDetails, True, False)
            g_objMDINeutrino.WriteSysMsg("Creating and sending Session Key", False, True)

            Dim oCrypt As New PKInfrastructure.clsCryptFunc
            Dim byData() As Byte = oCrypt.Encrypt(g_sBrokerPublicKey, Struct2Bytes(oSymKey))

            Dim oSender As New mdlNewStruct.Sender
            oSender.ClientCode = gblVar.UserID

            Dim byOurDetails() As Byte = oCrypt.Encrypt(g_sBrokerPublicKey, Struct2Bytes(oSender))

            Dim byFinal() As Byte = ClientServer.mdlCommon.AddUp(byOurDetails, byData)

            SendData2AS(byFinal, GalneVex.Custom.MessageCodes.PreLoginKeyExchange)

            Return True

        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try

    End Function

#Region "Sends request to login"

    ''' <summary>
    ''' Sends the full login request to the authentication server. The password goes as its MD5
    ''' hash, and PublicIP keeps the structure's default when none was obtained.
    ''' </summary>
    Public Sub SendLoginRequest()

        Try
            'Include new information to have in the authentication server.
            Dim oClientLogin As GalneVex.Custom.ClientLoginRequest

            With oClientLogin
                .ClientCode = gblVar.UserID
                .Password = GetMD5Hash(gblVar.Password)
                .PanNo = gblVar.PANNo
                .ConnType = gblVar.ConnType
                .LocalIP = gblVar.LocalIP
                If Not gblVar.PublicIP Is Nothing Then .PublicIP = gblVar.PublicIP
                .HDSerialNumber = gblVar.HDDSrNo
                .MACAddress = gblVar.MACAddress
                .VersionNo = gblVar.VersionNo
                .MachineID = gblVar.MachineID
                .UpdateNo = gblVar.UpdateNo
                .AppID = GalneVex.Custom.eAppID.CosmosGUI
            End With

            SendData2AS(Struct2Bytes(oClientLogin), GalneVex.Custom.MessageCodes.LoginRequest)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same structure as SendLoginRequest but without PanNo and UpdateNo. It sends it
    ''' over the SendMsg2RC path with the GenericLogin code instead of to the authentication server.
    ''' </summary>
    Public Sub SendLoginDetails()

        Try
            'Include new information to have in the authentication server.
            Dim oClientLogin As GalneVex.Custom.ClientLoginRequest

            With oClientLogin
                .ClientCode = gblVar.UserID
                .Password = GetMD5Hash(gblVar.Password)
                .ConnType = gblVar.ConnType
                .LocalIP = gblVar.LocalIP
                If Not gblVar.PublicIP Is Nothing Then .PublicIP = gblVar.PublicIP
                .HDSerialNumber = gblVar.HDDSrNo
                .MACAddress = gblVar.MACAddress
                .VersionNo = gblVar.VersionNo
                .MachineID = gblVar.MachineID
                .AppID = GalneVex.Custom.eAppID.CosmosGUI
            End With

            SendMsg2RC(Struct2Bytes(oClientLogin), GalneVex.Custom.MessageCodes.GenericLogin)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region

#Region " Trusted Machine Part "

    ''' <summary>
    ''' There are three cases. With no trusted-machine setting, two confirmations lead to
    ''' registration and then a binding prompt. A trusted machine whose ID is unbound gets the
    ''' binding prompt. A bound ID on a PC that is not trusted gets the restriction message and the
    ''' application closes. The menu is refreshed afterwards in every case.
    ''' </summary>
    Public Sub CheckTrustedMachine()

        Try

            If Not gblVar.isTMDefined Then      ' This PC is not a trusted machine

                ' Reuses the existing prompt form while it is alive and builds a new one with an
                ' empty bounds rectangle otherwise.
                If Not g_objFrmSplMsgBox Is Nothing AndAlso Not g_objFrmSplMsgBox.IsDisposed Then
                Else
                    Dim rcBounds As New Rectangle(0, 0, 0, 0)
                    g_objFrmSplMsgBox = New frmSplMsgBox(rcBounds)
                End If

                If g_objFrmSplMsgBox.ShowSplMsgBox(0) = Windows.Forms.DialogResult.Yes Then

                    If g_objFrmSplMsgBox.ShowSplMsgBox(1) = Windows.Forms.DialogResult.Yes Then

                        RequestTM(GalneVex.Custom.MessageCodes.RegisterTM)
                        Level2Restriction()

                    End If

                End If

            ElseIf gblVar.isTM AndAlso Not gblVar.isIDBound Then

                Level2Restriction()

            ElseIf Not gblVar.isTM AndAlso gblVar.isIDBound Then

                MsgBox(g_sLoginRestriction, vbExclamation, "Secure Login")
                g_objMDINeutrino.ConfirmedExit = True
                ApplicationClose()

            End If

            SetTrustedMachineMenuStatus()

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The trusted-machine flags are set before the binding prompt, so they stay set even if the
    ''' user declines binding; isIDBound becomes True only after RequestBind is sent.
    ''' </summary>
    Private Sub Level2Restriction()

        Try
            gblVar.isTMDefined = True
            gblVar.isTM = True

            If g_objFrmSplMsgBox.ShowSplMsgBox(2) = Windows.Forms.DialogResult.Yes Then

                mdlRequests.RequestBind(GalneVex.Custom.MessageCodes.BindID)

                gblVar.isIDBound = True

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Public Sub SetTrustedMachineMenuStatus()

        Try
            With g_objMDINeutrino

                ' The trusted-machine item is enabled unless the machine is both defined and
                ' bound. It is enabled when not defined, enabled when defined but unbound, and
                ' disabled when defined and bound.
                .mnuTool_TM.Enabled = If((gblVar.isTMDefined AndAlso Not gblVar.isIDBound), True, Not gblVar.isTMDefined)
                ' Binding can be toggled only once a trusted-machine setting exists, and that item
                ' is shown only on a trusted machine.
                .mnuTool_Bind.Enabled = gblVar.isTMDefined
                .mnuTool_Bind.Visible = gblVar.isTM

                If gblVar.isTMDefined Then
                    .mnuTool_TM.Text = "Remove Trusted Machine Settings"
                Else
                    .mnuTool_TM.Text = "Set this PC as Trusted Machine"
                End If

                If gblVar.isIDBound Then
                    .mnuTool_Bind.Text = "Remove Binding Settings"
                Else
                    .mnuTool_Bind.Text = "Bind this Trusted Machine to my Login ID"
                End If

            End With

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#End Region

End Module
