Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' TCP client of the protocol. Received bytes are raised raw, as they come off the socket, through
''' SocketDataArrival: the callers reassemble the frames themselves (GetCompHdr, GetBytes2Process).
''' ProcessDataPacket is never raised, so each message reaches the callers' dispatchers once.
''' Events come on socket threads, not on the UI thread.
''' </summary>
Public Class clsClient
    Public Event evtWriteLog(ByVal sLog As String)
    Public Event OnError(ByVal ex As Exception, ByVal AuxMsg As String)
    Public Event SocketConnected()
    Public Event ServerSocketNotAvailable()
    Public Event SocketDisconnected()
    Public Event SocketDataArrival(ByVal BytesRecd() As Byte)
    Public Event DataSent(ByVal BytesSent() As Byte)
    Public Event OnSendError(ByVal ex As Exception, ByVal Bytes() As Byte)
    Public Event ProcessDataPacket(ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort)
    Public Event RestartApp()
    Public Event ShowProgress(ByVal sFileName As String, ByVal iMax As Integer, ByVal iVal As Integer)

    Private m_oSocket As Socket
    Private m_bConnected As Boolean
    ''' <summary>
    ''' 1 once SocketDisconnected has been raised, so a close seen by both Disconnect and the
    ''' receive thread is reported once.
    ''' </summary>
    Private m_iClosed As Integer
    Private ReadOnly m_oSendLock As New Object

    Public Property SingleThread As Boolean
    Public Property PerformDnld As Boolean
    Public Property XtremServer As Boolean
    ''' <summary>
    ''' Outgoing frames are zlib-compressed when set.
    ''' </summary>
    Public Property SendCompressedPacketToServer As Boolean

    Public ReadOnly Property IsConnected As Boolean
        Get
            Return m_bConnected
        End Get
    End Property

    ''' <summary>
    ''' Starts connecting and returns True at once; SocketConnected or ServerSocketNotAvailable
    ''' follows. The four flags are always passed as True, False, True, True and are not used.
    ''' </summary>
    Public Function Connect(ByVal sIP As String, ByVal iPort As Integer, ByVal bFlag1 As Boolean, ByVal bFlag2 As Boolean, ByVal bFlag3 As Boolean, ByVal bFlag4 As Boolean) As Boolean
        Try
            m_oSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            m_oSocket.NoDelay = True
            m_iClosed = 0
            m_oSocket.BeginConnect(sIP, iPort, AddressOf OnConnect, m_oSocket)
            Return True
        Catch ex As Exception
            RaiseEvent OnError(ex, "Connect")
            Return False
        End Try
    End Function

    Private Sub OnConnect(ByVal ar As IAsyncResult)
        Dim oSocket As Socket = CType(ar.AsyncState, Socket)
        Try
            oSocket.EndConnect(ar)
        Catch ex As Exception
            oSocket.Close()
            RaiseEvent ServerSocketNotAvailable()
            Exit Sub
        End Try
        m_bConnected = True
        RaiseEvent evtWriteLog("Connected to " & oSocket.RemoteEndPoint.ToString)
        ' Receiving starts first: the server may speak as soon as it accepts (the certificate),
        ' while the handler of SocketConnected waits for it.
        Dim oThread As New Thread(AddressOf ReceiveLoop)
        oThread.IsBackground = True
        oThread.Start(oSocket)
        RaiseEvent SocketConnected()
    End Sub

    Private Sub ReceiveLoop(ByVal oState As Object)
        Dim oSocket As Socket = CType(oState, Socket)
        Dim byBuf(65535) As Byte
        Try
            Do
                Dim iRecd As Integer = oSocket.Receive(byBuf)
                If iRecd <= 0 Then Exit Do
                Dim BytesRecd(iRecd - 1) As Byte
                Array.Copy(byBuf, BytesRecd, iRecd)
                RaiseEvent SocketDataArrival(BytesRecd)
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            RaiseEvent OnError(ex, "ReceiveLoop")
        End Try
        CloseSocket("Connection closed")
    End Sub

    ''' <summary>
    ''' Frames the bytes (a MSG_HEADER and its body) and sends them. Returns False when not
    ''' connected or when the send fails; a failed send also raises OnSendError with the bytes.
    ''' </summary>
    Public Function SendFromQueue(ByVal Bytes() As Byte) As Boolean
        If Not m_bConnected Then Return False
        Try
            Dim byFrame() As Byte = MakeFrame(Bytes, SendCompressedPacketToServer)
            SyncLock m_oSendLock
                m_oSocket.Send(byFrame)
            End SyncLock
        Catch ex As Exception
            RaiseEvent OnSendError(ex, Bytes)
            Return False
        End Try
        ' Raised off the sender's thread as the other events, so a handler's message box leaves the sender's windows free.
        ThreadPool.QueueUserWorkItem(Sub(o) RaiseEvent DataSent(Bytes))
        Return True
    End Function

    Public Sub Disconnect(ByVal sReason As String)
        CloseSocket(sReason)
    End Sub

    Private Sub CloseSocket(ByVal sReason As String)
        If Interlocked.Exchange(m_iClosed, 1) = 1 Then Exit Sub
        m_bConnected = False
        Try
            If m_oSocket IsNot Nothing Then m_oSocket.Close()
        Catch ex As Exception
            RaiseEvent OnError(ex, "Close")
        End Try
        RaiseEvent evtWriteLog("Disconnected: " & sReason)
        RaiseEvent SocketDisconnected()
    End Sub
End Class
