Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' TCP listener of the protocol (the local order gateway). It reassembles the frames of each
''' connection itself and raises each message once, through ProcessDataPacket, with the header
''' taken off. Events come on socket threads.
''' </summary>
Public Class clsListener1
    ''' <summary>
    ''' The AuxMsg argument names the method that failed: "Start", "Send2All", "AcceptLoop" or
    ''' "ReceiveLoop".
    ''' </summary>
    Public Event OnError(ByVal ex As Exception, ByVal AuxMsg As String)
    ''' <summary>
    ''' SocketData is the message the caller passed, before framing and compression. PktCount is
    ''' always 1.
    ''' </summary>
    Public Event DataSent(ByVal SocketID As Integer, ByVal SocketData() As Byte, ByVal PktCount As Integer)
    Public Event ListeningStarted()
    Public Event ListeningStopped()
    Public Event onConnectionAccept(ByVal SocketID As Integer)
    Public Event onDataArrival(ByVal SocketID As Integer, ByVal BytesRecd() As Byte)
    ''' <summary>
    ''' Raised on the connection's own receive thread, once per complete frame. Bytes2Process is the
    ''' body after the MSG_HEADER, and MsgCd comes from that header.
    ''' </summary>
    Public Event ProcessDataPacket(ByVal SocketID As Integer, ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort)
    Public Event onSocketDisconnected(ByVal SocketID As Integer)

    Private ReadOnly m_iPort As Integer
    Private m_oListener As TcpListener
    Private m_bListening As Boolean
    ''' <summary>
    ''' Raised with Interlocked by the accept thread, so the first connection gets ID 1. IDs are not
    ''' reused within one listener.
    ''' </summary>
    Private m_iLastID As Integer
    ''' <summary>
    ''' Maps connection ID to socket. The accept thread, every receive thread and Send2All all use
    ''' it, so each access takes a lock on it. Each receive thread removes its own entry when its
    ''' connection ends.
    ''' </summary>
    Private ReadOnly m_htSockets As New Dictionary(Of Integer, Socket)

    Public Property SendHtBt As Boolean

    ''' <summary>
    ''' Only the port is used; the flags and the count are always passed as True, False, False,
    ''' False, 2.
    ''' </summary>
    Public Sub New(ByVal iPort As Integer, ByVal bFlag1 As Boolean, ByVal bFlag2 As Boolean, ByVal bFlag3 As Boolean, ByVal bFlag4 As Boolean, ByVal iCount As Integer)
        m_iPort = iPort
    End Sub

    Public ReadOnly Property IsListening As Boolean
        Get
            Return m_bListening
        End Get
    End Property

    ''' <summary>
    ''' If the port cannot be bound, OnError is raised and m_bListening stays False, so
    ''' StopListening does nothing. ListeningStarted is raised before the accept thread runs.
    ''' </summary>
    Public Sub Start()
        Try
            m_oListener = New TcpListener(IPAddress.Any, m_iPort)
            m_oListener.Start()
            m_bListening = True
            RaiseEvent ListeningStarted()
            Dim oThread As New Thread(AddressOf AcceptLoop)
            oThread.IsBackground = True
            oThread.Start()
        Catch ex As Exception
            RaiseEvent OnError(ex, "Start")
        End Try
    End Sub

    Public Sub StopListening()
        If Not m_bListening Then Exit Sub
        ' Cleared before the listener is stopped, so the exception this causes in AcceptLoop is
        ' not reported through OnError.
        m_bListening = False
        m_oListener.Stop()
        Dim aSockets() As Socket
        SyncLock m_htSockets
            aSockets = m_htSockets.Values.ToArray
        End SyncLock
        ' Closing each socket ends its blocked Receive. Each receive thread then removes its own
        ' entry and raises onSocketDisconnected.
        For Each oSocket As Socket In aSockets
            oSocket.Close()
        Next
        RaiseEvent ListeningStopped()
    End Sub

    ''' <summary>
    ''' Frames the bytes and sends them to every open connection. sAux is not used.
    ''' </summary>
    Public Sub Send2All(ByVal Bytes() As Byte, ByVal sAux As String)
        ' Built once, with compression requested, and the same bytes go to every connection.
        Dim byFrame() As Byte = MakeFrame(Bytes, True)
        Dim aIDs() As Integer
        SyncLock m_htSockets
            aIDs = m_htSockets.Keys.ToArray
        End SyncLock
        For Each iID As Integer In aIDs
            Try
                Dim oSocket As Socket = Nothing
                SyncLock m_htSockets
                    ' A connection that ended after the snapshot was taken is skipped.
                    If Not m_htSockets.TryGetValue(iID, oSocket) Then Continue For
                End SyncLock
                ' The per-socket lock keeps the frames of concurrent Send2All calls from
                ' interleaving on one connection.
                SyncLock oSocket
                    oSocket.Send(byFrame)
                End SyncLock
                RaiseEvent DataSent(iID, Bytes, 1)
            Catch ex As Exception
                RaiseEvent OnError(ex, "Send2All")
            End Try
        Next
    End Sub

    Private Sub AcceptLoop()
        Try
            Do While m_bListening
                Dim oSocket As Socket = m_oListener.AcceptSocket
                Dim iID As Integer = Interlocked.Increment(m_iLastID)
                SyncLock m_htSockets
                    ' Registered before onConnectionAccept is raised, so a handler can already
                    ' reach the new connection through Send2All.
                    m_htSockets(iID) = oSocket
                End SyncLock
                RaiseEvent onConnectionAccept(iID)
                ' iID and oSocket are declared inside the loop, so each thread's lambda captures
                ' its own pair.
                Dim oThread As New Thread(Sub() ReceiveLoop(iID, oSocket))
                oThread.IsBackground = True
                oThread.Start()
            Loop
        Catch ex As Exception
            ' Stop closes the listener, which ends AcceptSocket with an exception.
            If m_bListening Then RaiseEvent OnError(ex, "AcceptLoop")
        End Try
    End Sub

    Private Sub ReceiveLoop(ByVal iID As Integer, ByVal oSocket As Socket)
        Dim byBuf(65535) As Byte
        ' Holds received bytes not yet consumed. GetBytes2Process trims each frame it takes off
        ' the front.
        Dim BytesRecd() As Byte = New Byte() {}
        Dim iCompHdrLen As Integer = Marshal.SizeOf(GetType(MSG_HEADERCOMP))
        Dim iMsgHdrLen As Integer = Marshal.SizeOf(GetType(MSG_HEADER))
        Try
            Do
                Dim iRecd As Integer = oSocket.Receive(byBuf)
                ' Zero means the peer closed the connection in an orderly way.
                If iRecd <= 0 Then Exit Do
                Dim byChunk(iRecd - 1) As Byte
                Array.Copy(byBuf, byChunk, iRecd)
                BytesRecd = AddUp(BytesRecd, byChunk)
                ' Takes as many complete frames as are buffered. With the 8-byte MSG_HEADERCOMP
                ' and MsgCompLen 100, it waits until 108 bytes are buffered.
                Do While BytesRecd.Length >= iCompHdrLen
                    Dim compHdr As MSG_HEADERCOMP = GetCompHdr(BytesRecd)
                    ' A negative length could never complete, so the connection is ended through
                    ' the general handler.
                    If compHdr.MsgCompLen < 0 Then Throw New IO.InvalidDataException("Negative frame length")
                    If BytesRecd.Length < iCompHdrLen + compHdr.MsgCompLen Then Exit Do
                    ' The frame is taken off BytesRecd even when Nothing comes back, so Continue
                    ' Do moves on to the next frame rather than looping on the same one.
                    Dim bytes() As Byte = GetBytes2Process(BytesRecd, compHdr, GetOSVersion)
                    If bytes Is Nothing OrElse bytes.Length < iMsgHdrLen Then Continue Do
                    Dim msgHdr As MSG_HEADER = GetMsgHdr(bytes)
                    ' MsgLen counts the 8-byte header. A MsgLen of 20 gives a 12-byte body copied
                    ' from offset 8, and any bytes past MsgLen are dropped.
                    If msgHdr.MsgLen < iMsgHdrLen OrElse msgHdr.MsgLen > bytes.Length Then Continue Do
                    Dim Bytes2Process(msgHdr.MsgLen - iMsgHdrLen - 1) As Byte
                    Array.Copy(bytes, iMsgHdrLen, Bytes2Process, 0, Bytes2Process.Length)
                    RaiseEvent ProcessDataPacket(iID, Bytes2Process, msgHdr.MsgCd)
                Loop
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            ' Exceptions thrown by ProcessDataPacket handlers also land here and end the
            ' connection.
            RaiseEvent OnError(ex, "ReceiveLoop")
        End Try
        ' Reached on every exit path. The entry is removed before the socket is closed, so
        ' Send2All no longer finds it.
        SyncLock m_htSockets
            m_htSockets.Remove(iID)
        End SyncLock
        oSocket.Close()
        RaiseEvent onSocketDisconnected(iID)
    End Sub
End Class
