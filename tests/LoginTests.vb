Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports Neutrino
Imports Xunit

' WinForms under Mono is not safe to drive from several test threads: the test classes run one
' after another, on one thread (the windows a test makes are on the thread the next test runs on).
<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>
<Assembly: TestCollectionOrderer("Tests.NeutrinoStartFirst", "Tests")>

' One Neutrino session a test run, shared by the tests of this collection: a second session in
' one process would meet the links and timers of the first.
<CollectionDefinition("Neutrino start", DisableParallelization:=True)>
Public Class NeutrinoStartCollection
    Implements ICollectionFixture(Of NeutrinoSession)
End Class

' The session runs first, as the program starts: on globals that no other test has set (a
' window another test left, made on a thread with no message loop, would hang its Invokes).
Public Class NeutrinoStartFirst
    Implements ITestCollectionOrderer
    Public Function OrderTestCollections(ByVal aColl As IEnumerable(Of Abstractions.ITestCollection)) As IEnumerable(Of Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return aColl.OrderBy(Function(c) c.DisplayName <> "Neutrino start")
    End Function
End Class

' Starts the stand-in server on free ports and Neutrino on its own STA thread, in a start folder
' whose config.cfg points the login at the stand-in; ends both when the collection is done.
Public Class NeutrinoSession
    Implements IDisposable

    Private m_sStartDir As String, m_sOldDir As String
    Private m_oUI As Thread
    Private m_bLoggedIn As Boolean
    Public WrongPasswordRefused As Boolean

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

    ' Each check runs on a pool thread: one that never returns (a book the program keeps busy)
    ' times the wait out as a false one does.
    Public Shared Sub WaitFor(ByVal fnDone As Func(Of Boolean), ByVal sWhat As String, Optional ByVal iSecs As Integer = 30)
        Dim dtEnd As Date = Now.AddSeconds(iSecs)
        Do
            Dim tDone As Task(Of Boolean) = Task.Run(fnDone)
            If Not tDone.Wait(dtEnd.AddSeconds(30) - Now) Then Throw New TimeoutException(sWhat & ": the check never returned")
            If tDone.Result Then Exit Sub
            If Now > dtEnd Then Throw New TimeoutException(sWhat)
            Thread.Sleep(100)
        Loop
    End Sub

    ' A call on the window thread, given up after a minute (a window thread that never answers
    ' fails the test instead of holding the run): the message names the windows open then.
    Public Shared Function OnUI(Of T)(ByVal fn As Func(Of T)) As T
        Dim ar As IAsyncResult = g_objMDINeutrino.BeginInvoke(fn)
        If Not ar.AsyncWaitHandle.WaitOne(60000) Then
            Throw New TimeoutException("window thread busy; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType.Name)))
        End If
        Return CType(g_objMDINeutrino.EndInvoke(ar), T)
    End Function

    ' A Friend control of the login window, read by reflection from this other assembly.
    Private Shared Function LoginCtl(ByVal sName As String) As Control
        Return CType(GetType(frmLogin).GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(g_objFrmLogin, Nothing), Control)
    End Function

    Public Shared Sub TryLogin(ByVal sPassword As String, Optional ByVal sUserID As String = "DEMO1", Optional ByVal sPAN As String = "ABCDE1234F")
        OnUI(Function()
                 LoginCtl("txtUserID").Text = sUserID
                 LoginCtl("txtPassword").Text = sPassword
                 LoginCtl("txtPAN").Text = sPAN
                 CType(LoginCtl("btnLogin"), Button).PerformClick()
                 Return True
             End Function)
    End Sub

    Public Sub New()
        Dim aiPorts() As Integer = FreePorts(3)
        Dim sDataDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim oServer As New Thread(Sub() TradeServer.mdlMain.Main(New String() {"--auth", aiPorts(0).ToString, "--rc", aiPorts(1).ToString, "--bc", aiPorts(2).ToString, "--seed", "1", "--data", sDataDir}))
        oServer.IsBackground = True
        oServer.Start()
        WaitFor(Function() TradeServer.mdlMain.g_objOrders IsNot Nothing, "stand-in server start")

        m_sStartDir = Path.Combine(Path.GetTempPath(), "LoginTests" & aiPorts(0))
        Directory.CreateDirectory(m_sStartDir)
        Dim asCfg As New List(Of String)
        For Each sLine As String In File.ReadAllLines(Path.Combine(sDataDir, "config.cfg"))
            If Not sLine.StartsWith("SERVERPORT=") Then asCfg.Add(sLine)
        Next
        asCfg.Add("SERVERPORT=" & aiPorts(0))
        File.WriteAllLines(Path.Combine(m_sStartDir, "config.cfg"), asCfg)
        ' A new user on a new install: what an earlier run left in the program's folder (the user's
        ' folder, workspace, watches, lists, layouts, masters) goes.
        For Each sLeft As String In {"DEMO1", "DEMO2", "WorkSpace.dat", "frmTabsMW.dat", "DefaultStockList.dat", "ChartSettings.dat", "MarketWatch.grd", ".gst", "ScripMaster.bin", "SpreadMaster.bin"}
            Dim sPath As String = Path.Combine(Application.StartupPath, sLeft)
            If Directory.Exists(sPath) Then Directory.Delete(sPath, True) Else File.Delete(sPath)
        Next
        m_sOldDir = Environment.CurrentDirectory
        Environment.CurrentDirectory = m_sStartDir

        Neutrino.Program.CreateGlobals()
        m_oUI = New Thread(Sub()
                               g_objMDINeutrino = New MDINeutrino
                               Application.Run(g_objMDINeutrino)
                           End Sub)
        m_oUI.SetApartmentState(ApartmentState.STA)
        m_oUI.IsBackground = True
        m_oUI.Start()
        WaitFor(Function() g_objMDINeutrino IsNot Nothing AndAlso g_objMDINeutrino.IsHandleCreated AndAlso g_objFrmLogin IsNot Nothing, "login window")
        WaitFor(Function() OnUI(Function() g_objFrmLogin.Visible), "login window shown")
    End Sub

    ' The first call tries a wrong password (the server's message comes in a message box; once it
    ' is closed the login window takes input again), then the right one; later calls find the
    ' session logged in. Whichever test runs first, the wrong password meets a fresh login window.
    Public Sub LogIn()
        If m_bLoggedIn Then Exit Sub
        TryLogin("wrong")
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
        WrongPasswordRefused = Not gblVar.AppLoginStatus AndAlso Not g_objRC.IsConnected

        TryLogin("demo@123")
        WaitFor(Function() gblVar.AppLoginStatus AndAlso g_objRC.IsConnected, "login and interactive server")
        m_bLoggedIn = True
    End Sub

    ' As Neutrino's own logout: no reconnect once the links are closed.
    Public Sub Dispose() Implements IDisposable.Dispose
        gblPref.AutoReconnectRC = False
        gblPref.AutoReconnectBC = False
        If g_objRC IsNot Nothing AndAlso g_objRC.IsConnected Then g_objRC.Disconnect("Test over")
        If g_objBC IsNot Nothing AndAlso g_objBC.IsConnected Then g_objBC.Disconnect("Test over")
        If g_objMDINeutrino IsNot Nothing AndAlso g_objMDINeutrino.IsHandleCreated Then
            g_objMDINeutrino.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread)).AsyncWaitHandle.WaitOne(60000)
        End If
        ' The window thread ends and its fonts and brushes are finalized before the next tests draw
        ' on theirs: GDI+ under Mono corrupts its heap when two threads free fonts at once.
        m_oUI.Join(60000)
        GC.Collect()
        GC.WaitForPendingFinalizers()
        g_objMDINeutrino = Nothing
        Environment.CurrentDirectory = m_sOldDir
        Try
            Directory.Delete(m_sStartDir, True)
        Catch
        End Try
    End Sub

End Class

<Collection("Neutrino start")>
Public Class LoginTests

    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    <Fact>
    Public Sub Login_WrongPasswordIsRefused_RightOneLogsInConnectsAndDownloadsTheMasters()
        ' LogIn waits for the login and the interactive server's link.
        m_oSession.LogIn()
        Assert.True(m_oSession.WrongPasswordRefused)
        ' The masters come down and the market watch's NSE list takes the stand-in's scrips.
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetNSEScrips().Contains("RELIANCE"), "masters")
    End Sub

End Class
