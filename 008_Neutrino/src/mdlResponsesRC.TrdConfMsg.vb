Imports GalneVex.Custom

Partial Public Module mdlResponsesRC

    ''' <summary>A trade confirmation in the confirmation pane, with the exchange's trade time.</summary>
    Private Sub ShowTrdConfMsg(ByVal sMsg As String, ByVal sOwner As String, ByVal OrdReqCode As String, ByVal MsgCd As MessageCodes, ByVal ExchTrdTime As Integer)
        ShowConfMsg(sMsg, sOwner, OrdReqCode, eConfMsgType.Traded, "ProcessTradeConf " & MsgCd.ToString, ExchTrdTime)
    End Sub

End Module
