' Stand-in for the broker's authentication, interactive and broadcast servers: one client
' connection. Frames in both directions are a MSG_HEADERCOMP and then a MSG_HEADER and its body,
' as ClientServer.mdlCommon reads them.
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ClientServer
Imports GalneVex.Custom

Public Class clsConn
    Public Delegate Sub MsgHandler(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)

    Private m_oClient As TcpClient
    Private m_oStream As NetworkStream
    Private m_oHandler As MsgHandler
    Private m_oSendLock As New Object
    Public ReadOnly Name As String
    Public UserID As String = ""
    Public IsOpen As Boolean = True
    ''' <summary>Broadcast subscriptions: market watch tokens, depth tokens, spread pairs.</summary>
    Public htTokens As New Hashtable
    Public htDepth As New Hashtable
    Public htSpreads As New Hashtable
    Public htSpreadDepth As New Hashtable

    Public Sub New(ByVal oClient As TcpClient, ByVal sName As String, ByVal oHandler As MsgHandler)
        m_oClient = oClient
        m_oClient.NoDelay = True
        m_oStream = oClient.GetStream
        m_oHandler = oHandler
        Name = sName
    End Sub

    Public Sub Start()
        Dim oThread As New Thread(AddressOf ReadLoop)
        oThread.IsBackground = True
        oThread.Start()
    End Sub

    Private Sub ReadLoop()
        Dim byBuf(65535) As Byte
        Dim byPending() As Byte = New Byte() {}
        Try
            Do
                Dim iRead As Integer = m_oStream.Read(byBuf, 0, byBuf.Length)
                If iRead <= 0 Then Exit Do
                Dim byNew(iRead - 1) As Byte
                Array.Copy(byBuf, byNew, iRead)
                byPending = AddUp(byPending, byNew)
                byPending = ProcessFrames(byPending)
            Loop
        Catch ex As Exception
            If IsOpen Then Log(Name & " read: " & ex.Message)
        End Try
        Close()
    End Sub

    ''' <summary>Handles every whole frame in byRecd and returns the bytes of an unfinished one.</summary>
    Private Function ProcessFrames(ByVal byRecd() As Byte) As Byte()
        Dim iCompHdrLen As Integer = Marshal.SizeOf(GetType(MSG_HEADERCOMP))
        Dim iHdrLen As Integer = Marshal.SizeOf(GetType(MSG_HEADER))
        Do While byRecd.Length >= iCompHdrLen
            Dim compHdr As MSG_HEADERCOMP = GetCompHdr(byRecd)
            If compHdr.MsgCompLen < 0 Then Throw New InvalidOperationException("bad frame length")
            If byRecd.Length < iCompHdrLen + compHdr.MsgCompLen Then Exit Do
            Dim byMsg() As Byte = GetBytes2Process(byRecd, compHdr, GetOSVersion)
            If byMsg Is Nothing OrElse byMsg.Length < iHdrLen Then
                Log(Name & ": undecodable frame dropped")
                Continue Do
            End If
            Dim hdr As MSG_HEADER = GetMsgHdr(byMsg)
            Dim iBodyLen As Integer = Math.Min(hdr.MsgLen, byMsg.Length) - iHdrLen
            Dim byBody(Math.Max(iBodyLen, 0) - 1) As Byte
            If iBodyLen > 0 Then Array.Copy(byMsg, iHdrLen, byBody, 0, iBodyLen)
            Try
                m_oHandler(Me, CType(hdr.MsgCd, MessageCodes), byBody)
            Catch ex As Exception
                Log(Name & " " & CType(hdr.MsgCd, MessageCodes).ToString & ": " & ex.ToString)
            End Try
        Loop
        Return byRecd
    End Function

    Public Function Send(ByVal MsgCd As MessageCodes, ByVal byBody() As Byte) As Boolean
        If Not IsOpen Then Return False
        Dim hdr As New MSG_HEADER
        hdr.MsgCd = CUShort(MsgCd)
        hdr.MsgLen = byBody.Length + Marshal.SizeOf(hdr)
        Dim byMsg() As Byte = AddUp(Struct2Bytes(hdr), byBody)
        Dim compHdr As New MSG_HEADERCOMP
        compHdr.MsgCompLen = byMsg.Length
        compHdr.MsgOrigLen = byMsg.Length
        Dim byFrame() As Byte = AddUp(Struct2Bytes(compHdr), byMsg)
        Try
            SyncLock m_oSendLock
                m_oStream.Write(byFrame, 0, byFrame.Length)
            End SyncLock
            Return True
        Catch ex As Exception
            Log(Name & " send " & MsgCd.ToString & ": " & ex.Message)
            Close()
            Return False
        End Try
    End Function

    Public Function Send(ByVal MsgCd As MessageCodes, ByVal oStruct As Object) As Boolean
        Return Send(MsgCd, Struct2Bytes(oStruct))
    End Function

    ''' <summary>Sends the rows in pages of iPageSize, at least one page; fnPage makes a page's
    ''' message from its rows and whether it is the last.</summary>
    Public Sub SendPages(Of T)(ByVal MsgCd As MessageCodes, ByVal al As List(Of T), ByVal iPageSize As Integer, ByVal fnPage As Func(Of T(), Boolean, Object))
        Dim i As Integer = 0
        Do
            Dim aPage(iPageSize - 1) As T
            Dim iCount As Integer = Math.Min(iPageSize, al.Count - i)
            al.CopyTo(i, aPage, 0, iCount)
            i += iCount
            Send(MsgCd, fnPage(aPage, i >= al.Count))
        Loop While i < al.Count
    End Sub

    ''' <summary>Sends a table in the chunks the terminal's clsSendRecvDT puts back together.</summary>
    Public Sub SendTable(ByVal MsgCd As MessageCodes, ByVal dt As Data.DataTable)
        For Each stChunk As ClassLibrary.mdlCommon.ByteData In New ClassLibrary.clsSendRecvDT().dt2byteData(dt, True)
            Send(MsgCd, stChunk)
        Next
    End Sub

    Public Sub Close()
        If Not IsOpen Then Return
        IsOpen = False
        Try
            m_oClient.Close()
        Catch
        End Try
        Log(Name & " closed" & If(UserID = "", "", " (" & UserID & ")"))
    End Sub
End Class
