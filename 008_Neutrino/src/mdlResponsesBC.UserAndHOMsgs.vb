Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Partial Module mdlResponsesBC

    ''' <summary>
    ''' A message from the server to this user (UserMsgs): shown in the message pane through
    ''' MDINeutrino.ShowUsrMsg, popped up where the preferences ask for it.
    ''' </summary>
    Sub ProcessUserMsgResponse(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Dim stMsg As New USERMSG
        Try
            stMsg = CType(Bytes2Struct(BytesRecd, stMsg.GetType), USERMSG)
            SyncLock g_objMDINeutrino
                g_objMDINeutrino.Msg = stMsg.CallMsg
                g_objMDINeutrino.MsgCd = MsgCd
                g_objMDINeutrino.ShowUsrMsg(Nothing)
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One live host message (a real-time HO report, trading halted): shown at once with its time
    ''' through MDINeutrino.ShowHOMsg2. The one-argument ProcessHOMsg takes the downloaded list.
    ''' </summary>
    Sub ProcessHOMsg(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Dim stMsg As New HOMsgsStruct
        Try
            stMsg = CType(Bytes2Struct(BytesRecd, stMsg.GetType), HOMsgsStruct)
            SyncLock g_objMDINeutrino
                g_objMDINeutrino.Msg = "HO: " & SecondsFrom1980ToDt(stMsg.MsgDT).ToString("HH:mm:ss") & " " & stMsg.CallMsg
                g_objMDINeutrino.MsgCd = MsgCd
                g_objMDINeutrino.ShowHOMsg2(Nothing)
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Module
