Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Neutrino
Imports Xunit

' WinForms under Mono is not safe to drive from several test threads at once: the test classes
' run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Neutrino's start sets process-wide state (globals, the working folder, one message loop), so
' this runs alone, after the other tests.
<CollectionDefinition("Neutrino start", DisableParallelization:=True)>
Public Class NeutrinoStartCollection
End Class

<Collection("Neutrino start")>
Public Class LoginTests

    Private Shared Function FreePorts(ByVal n As Integer) As Integer()
        Dim aListeners(n - 1) As TcpListener, aiPorts(n - 1) As Integer
        For i As Integer = 0 To n - 1
            aListeners(i) = New TcpListener(IPAddress.Loopback, 0)
            aListeners(i).Start()
            aiPorts(i) = CType(aListeners(i).LocalEndpoint, IPEndPoint).Port
        Next
        For Each oListener As TcpListener In aListeners
            oListener.Stop()
        Next
        Return aiPorts
    End Function

    Private Shared Sub WaitFor(ByVal fnDone As Func(Of Boolean), ByVal sWhat As String, Optional ByVal iSecs As Integer = 30)
        Dim dtEnd As Date = Now.AddSeconds(iSecs)
        While Not fnDone()
            If Now > dtEnd Then Throw New TimeoutException(sWhat)
            Thread.Sleep(100)
        End While
    End Sub

    Private Shared Function OnUI(Of T)(ByVal fn As Func(Of T)) As T
        Return CType(g_objMDINeutrino.Invoke(fn), T)
    End Function

    ' A Friend control of the login window, read by reflection from this other assembly.
    Private Shared Function LoginCtl(ByVal sName As String) As Control
        Return CType(GetType(frmLogin).GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(g_objFrmLogin, Nothing), Control)
    End Function

    Private Shared Sub Login(ByVal sPassword As String)
        OnUI(Function()
                 LoginCtl("txtUserID").Text = "DEMO1"
                 LoginCtl("txtPassword").Text = sPassword
                 LoginCtl("txtPAN").Text = "ABCDE1234F"
                 CType(LoginCtl("btnLogin"), Button).PerformClick()
                 Return True
             End Function)
    End Sub

    <Fact>
    Public Sub Login_WrongPasswordIsRefused_RightOneLogsInConnectsAndDownloadsTheMasters()
        Dim aiPorts() As Integer = FreePorts(3)
        Dim sDataDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim oServer As New Thread(Sub() TradeServer.mdlMain.Main(New String() {"--auth", aiPorts(0).ToString, "--rc", aiPorts(1).ToString, "--bc", aiPorts(2).ToString, "--seed", "1", "--data", sDataDir}))
        oServer.IsBackground = True
        oServer.Start()
        WaitFor(Function() TradeServer.mdlMain.g_objOrders IsNot Nothing, "stand-in server start")

        ' The start folder of this run: config.cfg points the login at the stand-in.
        Dim sStartDir As String = Path.Combine(Path.GetTempPath(), "LoginTests" & aiPorts(0))
        Directory.CreateDirectory(sStartDir)
        Dim asCfg As New List(Of String)
        For Each sLine As String In File.ReadAllLines(Path.Combine(sDataDir, "config.cfg"))
            If Not sLine.StartsWith("SERVERPORT=") Then asCfg.Add(sLine)
        Next
        asCfg.Add("SERVERPORT=" & aiPorts(0))
        File.WriteAllLines(Path.Combine(sStartDir, "config.cfg"), asCfg)
        Dim sOldDir As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = sStartDir
        Try
            Neutrino.Program.CreateGlobals()
            Dim oUI As New Thread(Sub()
                                      g_objMDINeutrino = New MDINeutrino
                                      Application.Run(g_objMDINeutrino)
                                  End Sub)
            oUI.SetApartmentState(ApartmentState.STA)
            oUI.IsBackground = True
            oUI.Start()
            WaitFor(Function() g_objMDINeutrino IsNot Nothing AndAlso g_objMDINeutrino.IsHandleCreated AndAlso g_objFrmLogin IsNot Nothing, "login window")
            WaitFor(Function() OnUI(Function() g_objFrmLogin.Visible), "login window shown")

            ' A wrong password: the server's message comes in a message box; once it is closed
            ' the login window takes input again.
            Login("wrong")
            Dim frmMsg As Form = Nothing
            WaitFor(Function()
                        frmMsg = OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal))
                        Return frmMsg IsNot Nothing
                    End Function, "refusal message")
            OnUI(Function()
                     frmMsg.Close()
                     Return True
                 End Function)
            WaitFor(Function() OnUI(Function() LoginCtl("btnLogin").Enabled), "login window back")
            Assert.False(gblVar.AppLoginStatus)
            Assert.False(g_objRC.IsConnected)

            ' The right password.
            Login("demo@123")
            WaitFor(Function() gblVar.AppLoginStatus AndAlso g_objRC.IsConnected, "login and interactive server")
            ' The masters come down and the market watch's NSE list takes the stand-in's scrips.
            WaitFor(Function() g_objScripMaster.GetNSEScrips().Contains("RELIANCE"), "masters")
        Finally
            ' The session ends here, so that the tests after this one meet no live window or link.
            If g_objRC IsNot Nothing AndAlso g_objRC.IsConnected Then g_objRC.Disconnect("Test over")
            If g_objBC IsNot Nothing AndAlso g_objBC.IsConnected Then g_objBC.Disconnect("Test over")
            If g_objMDINeutrino IsNot Nothing AndAlso g_objMDINeutrino.IsHandleCreated Then
                g_objMDINeutrino.Invoke(New MethodInvoker(AddressOf Application.ExitThread))
            End If
            g_objMDINeutrino = Nothing
            Environment.CurrentDirectory = sOldDir
            Try
                Directory.Delete(sStartDir, True)
            Catch
            End Try
        End Try
    End Sub

End Class
