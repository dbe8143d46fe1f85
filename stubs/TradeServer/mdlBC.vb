' Stand-in for the broker's broadcast server: keeps each connection's market watch, depth and
' spread subscriptions and sends them the moving quotes of clsMarket.
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Public Module mdlBC
    Public Sub OnMessage(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)
        Select Case MsgCd
            Case MessageCodes.LOGIN
                Dim sUserID As String = CType(Bytes2Struct(byBody, GetType(ClientCode)), ClientCode).ClientCode
                If GetUser(sUserID) Is Nothing Then
                    SendError(oConn, sUserID, "Unknown user")
                    oConn.Close()
                    Return
                End If
                oConn.UserID = sUserID
                Log(oConn.Name & " user " & sUserID)
            Case MessageCodes.REQ_SCRIP
                Dim stReq As ScripDetailRequest = CType(Bytes2Struct(byBody, GetType(ScripDetailRequest)), ScripDetailRequest)
                For i As Integer = 0 To Math.Min(stReq.NoOfScrips, stReq.ScripCode.Length) - 1
                    Dim oScrip As clsMarket.clsScrip = g_objMarket.GetScrip(stReq.ScripCode(i))
                    If oScrip Is Nothing Then Continue For
                    SyncLock oConn.htTokens
                        oConn.htTokens(oScrip.Token) = oScrip
                    End SyncLock
                    oConn.Send(MessageCodes.VMU_RT, g_objMarket.GetMktWatch(oScrip))
                Next
            Case MessageCodes.STOP_SCRIP
                SyncLock oConn.htTokens
                    oConn.htTokens.Remove(CType(Bytes2Struct(byBody, GetType(SingleScripDetailRequest)), SingleScripDetailRequest).ScripCode)
                End SyncLock
            Case MessageCodes.REQ_OI_AND_BEST_FIVE
                Dim oScrip As clsMarket.clsScrip = g_objMarket.GetScrip(CType(Bytes2Struct(byBody, GetType(OI_ScripChangeRequest)), OI_ScripChangeRequest).ScripCode)
                If oScrip Is Nothing Then Return
                SyncLock oConn.htDepth
                    oConn.htDepth(oScrip.Token) = oScrip
                End SyncLock
                oConn.Send(MessageCodes.BO_RT, g_objMarket.GetMktDepth(oScrip))
            Case MessageCodes.STOP_OI_AND_BEST_FIVE
                SyncLock oConn.htDepth
                    oConn.htDepth.Remove(CType(Bytes2Struct(byBody, GetType(SingleScripDetailRequest)), SingleScripDetailRequest).ScripCode)
                End SyncLock
            Case MessageCodes.REQ_SPD_BCAST
                Dim stReq As SpdBCastRequest = CType(Bytes2Struct(byBody, GetType(SpdBCastRequest)), SpdBCastRequest)
                For i As Integer = 0 To Math.Min(stReq.NoOfScrips, stReq.NrMonToken.Length) - 1
                    Dim aLegs() As clsMarket.clsScrip = GetLegs(stReq.NrMonToken(i), stReq.FrMonToken(i))
                    If aLegs Is Nothing Then Continue For
                    SyncLock oConn.htSpreads
                        oConn.htSpreads(aLegs(0).Token & "," & aLegs(1).Token) = aLegs
                    End SyncLock
                    oConn.Send(MessageCodes.SpdMW, g_objMarket.GetSpdMW(aLegs(0), aLegs(1)))
                Next
            Case MessageCodes.REQ_SPD_BEST_FIVE
                Dim stReq As SpdMDRequest = CType(Bytes2Struct(byBody, GetType(SpdMDRequest)), SpdMDRequest)
                Dim aLegs() As clsMarket.clsScrip = GetLegs(stReq.NrMonToken, stReq.FrMonToken)
                If aLegs Is Nothing Then Return
                SyncLock oConn.htSpreadDepth
                    oConn.htSpreadDepth.Clear()
                    oConn.htSpreadDepth(aLegs(0).Token & "," & aLegs(1).Token) = aLegs
                End SyncLock
                oConn.Send(MessageCodes.SpdMD, g_objMarket.GetSpdMD(aLegs(0), aLegs(1)))
            Case MessageCodes.REQ_TICKDATA : mdlHistory.SendTicks(oConn, MessageCodes.GetTickData, byBody)
            Case MessageCodes.REQ_MARKET_MOVEMENT : mdlHistory.SendTicks(oConn, MessageCodes.MarketMvmt, byBody)
            Case MessageCodes.REQ_HIST_DATA : mdlHistory.SendBars(oConn, byBody)
            Case MessageCodes.BCAST_SPD_COMPLETE : mdlMarketInfo.SendSpdComp(oConn)
            Case MessageCodes.REQ_HO_MESSAGES : If oConn.UserID <> "" Then mdlReports.SendHOMsgs(oConn)
            Case MessageCodes.BCAST_SECURITY_STATUS
                Dim stStatus As New MarketStatusResponse
                For Each Seg As ExchSegment In g_objMarket.Segments
                    stStatus.Normalmkt(Seg) = True
                Next
                oConn.Send(MessageCodes.MktStatus, stStatus)
            Case MessageCodes.REQ_INDICES, MessageCodes.TopGainerRequest, MessageCodes.TopLoserRequest, MessageCodes.REQ_TOP_FIVE, MessageCodes.REQ_PIVOT_WATCH, MessageCodes.REQ_MKT_WATCH_LIST : mdlMarketStats.OnBC(oConn, MsgCd, byBody)
        End Select
    End Sub

    Private Function GetLegs(ByVal uNear As UInteger, ByVal uFar As UInteger) As clsMarket.clsScrip()
        Dim oNear As clsMarket.clsScrip = g_objMarket.GetScrip(uNear), oFar As clsMarket.clsScrip = g_objMarket.GetScrip(uFar)
        If oNear Is Nothing OrElse oFar Is Nothing OrElse uNear = uFar Then Return Nothing
        Return New clsMarket.clsScrip() {oNear, oFar}
    End Function

    ''' <summary>Sends every subscription of every connection its current quote.</summary>
    Public Sub Publish(ByVal aConns() As clsConn)
        For Each oConn As clsConn In aConns
            For Each oScrip As clsMarket.clsScrip In Snapshot(oConn.htTokens)
                oConn.Send(MessageCodes.VMU_RT, g_objMarket.GetMktWatch(oScrip))
            Next
            For Each oScrip As clsMarket.clsScrip In Snapshot(oConn.htDepth)
                oConn.Send(MessageCodes.BO_RT, g_objMarket.GetMktDepth(oScrip))
            Next
            For Each aLegs As clsMarket.clsScrip() In Snapshot(oConn.htSpreads)
                oConn.Send(MessageCodes.SpdMW, g_objMarket.GetSpdMW(aLegs(0), aLegs(1)))
            Next
            For Each aLegs As clsMarket.clsScrip() In Snapshot(oConn.htSpreadDepth)
                oConn.Send(MessageCodes.SpdMD, g_objMarket.GetSpdMD(aLegs(0), aLegs(1)))
            Next
        Next
        mdlMarketStats.Publish(aConns)
    End Sub

    Private Function Snapshot(ByVal ht As Hashtable) As ArrayList
        SyncLock ht
            Return New ArrayList(ht.Values)
        End SyncLock
    End Function
End Module
