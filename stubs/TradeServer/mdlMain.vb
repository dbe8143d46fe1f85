' Stand-in for the broker's authentication, interactive (orders, books, masters) and broadcast
' (quotes, depth) servers, as one small program that listens on 127.0.0.1 only.
' Usage: TradeServer.exe [--auth 47001] [--rc 47002] [--bc 47003] [--seed n] [--tick ms] [--data dir]
' The data folder (default: the program's folder) holds users.txt and scrips.csv.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module mdlMain
    Public g_iAuthPort As Integer = 47001
    Public g_iRCPort As Integer = 47002
    Public g_iBCPort As Integer = 47003
    Public g_objMarket As clsMarket
    Public g_objOrders As clsOrders
    Private m_oLogLock As New Object
    Private m_alConns As New ArrayList

    Public Sub Main(ByVal args() As String)
        Dim iSeed As Integer = -1
        Dim iTickMs As Integer = 1000
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        For i As Integer = 0 To args.Length - 2
            Select Case args(i).ToLower
                Case "--auth" : g_iAuthPort = CInt(args(i + 1))
                Case "--rc" : g_iRCPort = CInt(args(i + 1))
                Case "--bc" : g_iBCPort = CInt(args(i + 1))
                Case "--seed" : iSeed = CInt(args(i + 1))
                Case "--tick" : iTickMs = CInt(args(i + 1))
                Case "--data" : sDir = args(i + 1)
            End Select
        Next
        LoadUsers(Path.Combine(sDir, "users.txt"))
        g_objMarket = New clsMarket(Path.Combine(sDir, "scrips.csv"), iSeed)
        g_objOrders = New clsOrders
        mdlAuth.Init()
        Listen(g_iAuthPort, "AS", AddressOf mdlAuth.OnMessage)
        Listen(g_iRCPort, "RC", AddressOf mdlRC.OnMessage)
        Listen(g_iBCPort, "BC", AddressOf mdlBC.OnMessage)
        Log("Trade server stand-in on 127.0.0.1: authentication " & g_iAuthPort & ", interactive " & g_iRCPort & ", broadcast " & g_iBCPort & ", " & g_objMarket.Count & " scrips")
        Do
            Thread.Sleep(iTickMs)
            g_objMarket.Tick()
            g_objOrders.MatchOpenOrders()
            mdlBC.Publish(GetConns("BC"))
        Loop
    End Sub

    Private Sub Listen(ByVal iPort As Integer, ByVal sName As String, ByVal oHandler As clsConn.MsgHandler)
        Dim oListener As New TcpListener(IPAddress.Loopback, iPort)
        oListener.Start()
        Dim oThread As New Thread(Sub()
                                      Dim iNo As Integer = 0
                                      Do
                                          Dim oClient As TcpClient = oListener.AcceptTcpClient
                                          iNo += 1
                                          Dim oConn As New clsConn(oClient, sName & "#" & iNo, oHandler)
                                          SyncLock m_alConns
                                              m_alConns.Add(oConn)
                                          End SyncLock
                                          Log(oConn.Name & " connected")
                                          If sName = "AS" Then mdlAuth.OnAccept(oConn)
                                          oConn.Start()
                                      Loop
                                  End Sub)
        oThread.IsBackground = True
        oThread.Start()
    End Sub

    ''' <summary>The open connections of one server ("AS", "RC" or "BC").</summary>
    Public Function GetConns(ByVal sName As String) As clsConn()
        SyncLock m_alConns
            Dim al As New ArrayList
            For Each oConn As clsConn In m_alConns.ToArray
                If Not oConn.IsOpen Then
                    m_alConns.Remove(oConn)
                ElseIf oConn.Name.StartsWith(sName & "#") Then
                    al.Add(oConn)
                End If
            Next
            Return CType(al.ToArray(GetType(clsConn)), clsConn())
        End SyncLock
    End Function

    ''' <summary>The user's latest interactive connection, where order and trade messages go.</summary>
    Public Function GetRCConn(ByVal sUserID As String) As clsConn
        Dim oFound As clsConn = Nothing
        For Each oConn As clsConn In GetConns("RC")
            If SameClient(oConn.UserID, sUserID) Then oFound = oConn
        Next
        Return oFound
    End Function

    ''' <summary>Client codes travel padded to their field's width.</summary>
    Public Function SameClient(ByVal sCode1 As String, ByVal sCode2 As String) As Boolean
        Return String.Compare(sCode1.Trim(" "c, ControlChars.NullChar), sCode2.Trim(" "c, ControlChars.NullChar), True) = 0
    End Function

    Public Sub Log(ByVal sMsg As String)
        SyncLock m_oLogLock
            Console.WriteLine(Now.ToString("HH:mm:ss.fff") & " " & sMsg)
        End SyncLock
    End Sub
End Module
