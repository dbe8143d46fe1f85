Imports ClassLibrary
Imports ClientServer
Imports GalneVex
Imports GalneVex.custom

Module mdlServer
    ''' <summary>
    ''' Declared WithEvents, so every Handles g_objListener method below is attached to whichever
    ''' listener StartListen assigns.
    ''' </summary>
    Public WithEvents g_objListener As clsListener1

    Private Sub objListener_OnError(ByVal ex As System.Exception, ByVal AuxMsg As String) Handles g_objListener.OnError
        Try
            ' The extra text is added in brackets only when it is non-empty, so "timeout" is shown
            ' as " [timeout]" after the exception text.
            If Not AuxMsg = "" Then
                AuxMsg = " [" + AuxMsg + "]"
            End If
            g_objfrmServer.DispMsg(ex.ToString + AuxMsg)

        Catch ex2 As Exception
            ErrorLog(ex2)
        End Try
    End Sub

    Private Sub objListener_DataSent(ByVal SocketID As Integer, ByVal SocketData() As Byte, ByVal PktCount As Integer) Handles g_objListener.DataSent
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub objListener_ListeningStarted() Handles g_objListener.ListeningStarted
        Try
            ' Heartbeat sending is switched off as soon as the listener reports that it is
            ' listening.
            g_objListener.SendHtBt = False
            g_objfrmServer.OnListeningStarted()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub objListener_ListeningStopped() Handles g_objListener.ListeningStopped
        Try
            g_objfrmServer.OnListeningStopped()
            ' Clearing the reference makes the IsNothing checks in SendOrder2Client skip
            ' broadcasts until StartListen creates a new listener.
            g_objListener = Nothing
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub objListener_onConnectionAccept(ByVal SocketID As Integer) Handles g_objListener.onConnectionAccept
        Try
            ' The format gives hours, minutes and seconds plus four fractional-second digits, for
            ' example 14:05:09:1234.
            g_objfrmServer.DispMsg(Now.ToString("HH:mm:ss:ffff") + " Connection Accepted on Socket " & SocketID)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub objListener_onDataArrival(ByVal SocketID As Integer, ByVal BytesRecd() As Byte) Handles g_objListener.onDataArrival
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub objListener_ProcessDataPacket(ByVal SocketID As Integer, ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort) Handles g_objListener.ProcessDataPacket
        Try
            ' The raw UShort code is cast to MessageCodes before it is dispatched on.
            ProcessBytesRecdonServer(Bytes2Process, SocketID, CType(MsgCd, Custom.MessageCodes))
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub objListener_onSocketDisconnected(ByVal SocketID As Integer) Handles g_objListener.onSocketDisconnected
        Try
            g_objfrmServer.DispMsg("Connection Closed on Socket " & SocketID)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function StartListen(ByVal iport As Integer) As Boolean
        Try
            ' StartListen returns True once Start succeeds; if either call throws, the error is
            ' logged and the function returns its default, False.
            g_objListener = New clsListener1(iport, True, False, False, False, 2)
            g_objListener.Start()
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function StopListen() As Boolean
        Try
            ' If no listener exists, this call throws, and the error is logged; StopListen then
            ' returns False instead of True.
            g_objListener.StopListening()
            g_objListener = Nothing
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Sub ProcessBytesRecdonServer(ByVal Bytes2Process() As Byte, ByVal SocketID As Integer, ByVal MsgCd As MessageCodes)
        Try


            ' Only ReqOrd is handled, and every other message code is ignored without a reply.
            Select Case MsgCd
                Case MessageCodes.ReqOrd
                    Dim stRecd As New OrderRequest

                    ' The new OrderRequest supplies only its type to Bytes2Struct, and the decoded
                    ' result then replaces it.
                    stRecd = CType(Bytes2Struct(Bytes2Process, stRecd.GetType), OrderRequest)


                    ReqPlaceOrd(stRecd)

            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the three overloads serializes its confirmation with Struct2Bytes and broadcasts it
    ''' to every connected client; nothing is sent while no listener exists or it is not listening.
    ''' </summary>
    Public Sub SendOrder2Client(ByVal stRecd As OrderConf)
        Try
            If Not IsNothing(g_objListener) AndAlso g_objListener.IsListening Then
                g_objListener.Send2All(Struct2Bytes(stRecd), "")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub SendOrder2Client(ByVal stRecd As ExchConf)
        Try
            If Not IsNothing(g_objListener) AndAlso g_objListener.IsListening Then
                g_objListener.Send2All(Struct2Bytes(stRecd), "")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub SendOrder2Client(ByVal stRecd As TradeConf)
        Try
            If Not IsNothing(g_objListener) AndAlso g_objListener.IsListening Then
                g_objListener.Send2All(Struct2Bytes(stRecd), "")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Module
