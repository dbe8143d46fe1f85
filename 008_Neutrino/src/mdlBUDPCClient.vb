Imports GalneVex.Custom
Imports ClientServer
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports ClassLibrary
Public Module mdlBUDPCClient
    ''' <summary>
    ''' UDP broadcast client. Its connect and disconnect handlers do nothing, so only arriving data
    ''' is acted on.
    ''' </summary>
    Public WithEvents g_objBCUDP As New ClientServer.clsUDPClient

    ''' <summary>
    ''' Partial-frame buffer for UDP arrivals, kept separate from the TCP module's buffer.
    ''' </summary>
    Dim cfdBytes() As Byte = {}

    Private Sub g_objBCUDP_SocketConnected() Handles g_objBCUDP.SocketConnected
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub g_objBCUDP_SocketDisconnected() Handles g_objBCUDP.SocketDisconnected
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objBCUDP_SocketDataArrival(ByVal BytesRecd() As Byte) Handles g_objBCUDP.SocketDataArrival
        Try
            ProcessDataPackets(BytesRecd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The framing checks match the TCP broadcast client. Leftover bytes are prepended, and the
    ''' buffer is stored until a full compressed header, inner header and MsgCompLen body are
    ''' present.
    ''' </summary>
    Private Sub ProcessDataPackets(ByVal BytesRecd() As Byte)
        Try

            Dim Bytes() As Byte = BytesRecd

            If cfdBytes.Length > 0 Then
                BytesRecd = AddUp(cfdBytes, BytesRecd)
                cfdBytes = New Byte() {}
            End If

top:

            Dim iCompHdrSize As Integer = Runtime.InteropServices.Marshal.SizeOf(GetType(MSG_HEADERCOMP))
            If BytesRecd.Length < iCompHdrSize Then
                cfdBytes = BytesRecd
                Exit Sub
            End If

            Dim iHdrSize As Integer = Runtime.InteropServices.Marshal.SizeOf(GetType(MSG_HEADER))
            If BytesRecd.Length < iCompHdrSize + iHdrSize Then
                cfdBytes = BytesRecd
                Exit Sub
            End If

            Dim cfHdr = GetCompHdr(BytesRecd)

            If BytesRecd.Length < cfHdr.MsgCompLen + iCompHdrSize Then
                cfdBytes = BytesRecd
                Exit Sub
            End If

            Dim bytes2Proc() As Byte
            bytes2Proc = GetBytes2Process(BytesRecd, cfHdr, GetOSVersion())
            ' Unlike the TCP path, the message code is read from the start of the received buffer
            ' rather than from the decoded bytes. The decoded bytes are then passed on without a
            ' header being removed.
            Dim hdr As MSG_HEADER = GetMsgHdr(BytesRecd)

            If bytes2Proc Is Nothing Then
                Exit Sub
            End If

            ' Dispatch goes through the same ProcessBytesRecd used by the TCP broadcast client.
            ProcessBytesRecd(bytes2Proc, CType(hdr.MsgCd, MessageCodes))

            If BytesRecd.Length > 0 Then GoTo top

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Packets the client has already framed arrive here with their code and bypass
    ''' ProcessDataPackets.
    ''' </summary>
    Private Sub g_objBCUDP_ProcessDataPacket(ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort) Handles g_objBCUDP.ProcessDataPacket
        Try
            ProcessBytesRecd(Bytes2Process, CType(MsgCd, MessageCodes))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Module
