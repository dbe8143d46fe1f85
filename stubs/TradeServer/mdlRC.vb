' Stand-in for the broker's interactive server: scrip masters, the day's books, mapped clients,
' logout, and the order requests that clsOrders carries through broker, RMS and exchange.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Public Module mdlRC
    Public Sub OnMessage(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)
        Log(oConn.Name & " <- " & MsgCd.ToString & " (" & byBody.Length & " bytes)")
        ' The terminal names only its user ID, also when it reconnects to a restarted server:
        ' a user of users.txt is taken.
        If MsgCd = MessageCodes.RCCONN Then
            Dim sUserID As String = CType(Bytes2Struct(byBody, GetType(ClientCode)), ClientCode).ClientCode
            If GetUser(sUserID) Is Nothing Then
                SendError(oConn, sUserID, "Unknown user")
                oConn.Close()
            Else
                oConn.UserID = sUserID
                mdlReports.OnLogin(oConn)
            End If
            Return
        End If
        If oConn.UserID = "" Then Return
        Select Case MsgCd
            Case MessageCodes.REQ_INCREMENTAL_MASTER
                SendMasters(oConn, CType(Bytes2Struct(byBody, GetType(IncrMasterDownloadRequest)), IncrMasterDownloadRequest))
            Case MessageCodes.REQ_DELIVERY_POSITION
                ' No positions are carried from earlier days.
                Dim stBoD As New TradesReportRes
                stBoD.DownloadComplete = True
                oConn.Send(MessageCodes.CFDPosnReport, stBoD)
            Case MessageCodes.REQ_ORDERBOOK
                g_objOrders.SendOrderBook(oConn, ReportClient(oConn, byBody))
            Case MessageCodes.REQ_TRADEBOOK
                g_objOrders.SendTradeBook(oConn, ReportClient(oConn, byBody))
            Case MessageCodes.REQ_SPREADORDERBOOK
                g_objOrders.SendSpdOrderBook(oConn, ReportClient(oConn, byBody))
            Case MessageCodes.MAPPEDCLIENTS
                SendMappedClients(oConn)
            Case MessageCodes.REQ_PLCRD_ORDER, MessageCodes.REQ_MODRD_ORDER, MessageCodes.REQ_CNCLRD_ORDER
                g_objOrders.OnOrderRequest(oConn, CType(Bytes2Struct(byBody, GetType(OrderRequest)), OrderRequest))
            Case MessageCodes.REQ_PLCSPD_ORDER, MessageCodes.REQ_MODSPD_ORDER, MessageCodes.REQ_CNCLSPD_ORDER
                g_objOrders.OnSpdOrderRequest(oConn, CType(Bytes2Struct(byBody, GetType(SPDOrderRequest)), SPDOrderRequest))
            Case MessageCodes.CONT_DESCRIPTN : mdlMarketInfo.SendContractDesc(oConn, byBody)
            Case MessageCodes.REQ_OT_EOI : g_objOrders.SendOrdTrdByEOI(oConn, byBody)
            Case MessageCodes.HOLD_EX_ORDER_MODIFY : g_objOrders.ChangeProduct(oConn, byBody)
            Case MessageCodes.REQ_PLACE_OCO : g_objOrders.OnOCORequest(oConn, byBody)
            Case MessageCodes.REQ_MARGIN, MessageCodes.REQ_MARGIN_DETAILS, MessageCodes.REQ_HOLDING, MessageCodes.ACTIVITY, MessageCodes.QRY_BOOKS, MessageCodes.ProcessComboReport, MessageCodes.BadOrders, MessageCodes.REQ_CLIENT_MARGIN_DETAILS, MessageCodes.REQ_LIMITS, MessageCodes.REQ_MAX_PEND_LIMIT, MessageCodes.REQ_MODIFY_MARGIN, MessageCodes.UPD_LIMITS, MessageCodes.UPD_PEND_ORD_LIMIT, MessageCodes.AdHocLimit : mdlReports.OnMessage(oConn, MsgCd, byBody)
            Case MessageCodes.PwdChg, MessageCodes.TransPwdChg : mdlSession.ChangePassword(oConn, MsgCd, byBody)
            Case MessageCodes.RegisterTM, MessageCodes.RemoveTM, MessageCodes.BindID, MessageCodes.RemoveBind : mdlSession.SetTrustedMachine(oConn, MsgCd)
            Case MessageCodes.REQ_MASTER : SendMasters(oConn, mdlSession.FullMasterRequest(byBody))
            Case MessageCodes.REQ_LOGOUT
                ' The terminal closes its link right after the request and waits for no reply (a
                ' Logoff message is the server's own logoff of a session): nothing is sent.
            Case MessageCodes.REQ_GROUPS, MessageCodes.REQ_GROUP_TOKENS, MessageCodes.MKT_CLOSE_STATS, MessageCodes.SPAN_EXP_MGN : mdlMarketStats.OnRC(oConn, MsgCd, byBody)
        End Select
    End Sub

    ''' <summary>The client a book request asks for: only the user's own.</summary>
    Private Function ReportClient(ByVal oConn As clsConn, ByVal byBody() As Byte) As String
        Dim stReq As OrdersTradesReportRequest = CType(Bytes2Struct(byBody, GetType(OrdersTradesReportRequest)), OrdersTradesReportRequest)
        If stReq.ClientCode.Trim <> "" AndAlso Not SameClient(stReq.ClientCode, oConn.UserID) Then Return ""
        Return oConn.UserID
    End Function

    ''' <summary>Cash scrips go as MasterDownloadResponse packets of 150, the last one marked
    ''' complete; derivatives as summaries (one per symbol and expiry), details and a completion.
    ''' Nothing newer than the client's date leaves only the completion messages. The client
    ''' handles master packets on the thread pool, so the derivatives' three steps are spaced.</summary>
    Private Sub SendMasters(ByVal oConn As clsConn, ByVal stReq As IncrMasterDownloadRequest)
        Dim bFull As Boolean = stReq._FromDate <= 0
        Dim bNew As Boolean = bFull OrElse SecondsFrom1980(g_objMarket.FileDate) > stReq._FromDate
        Dim iUpdated As UInteger = CUInt(SecondsFrom1980(g_objMarket.FileDate))
        For Each Seg As ExchSegment In g_objMarket.Segments
            If Not stReq.SegPermitted(Seg) Then Continue For
            Dim lScrips As List(Of clsMarket.clsScrip) = If(bNew, g_objMarket.GetScrips(Seg), New List(Of clsMarket.clsScrip))
            If Seg = ExchSegment.NSEFO Then
                SendFNOMaster(oConn, Seg, lScrips, bFull, iUpdated)
                SendSpreadMaster(oConn, g_objMarket.GetScrips(Seg))
                Continue For
            End If
            If mdlMarketInfo.SendMaster(oConn, Seg, lScrips, bFull, iUpdated) Then Continue For
            Dim alRows As List(Of MasterDnldScripDetails) = lScrips.Select(Function(o) New MasterDnldScripDetails With {
                .ScripCode = o.Token, .MktLot = CUInt(o.MktLot), .PreviousClose = o.PrevClose, .TickSize = o.TickSize, .Series = o.Series,
                .Symbol = o.Symbol, .ISIN = o.ISIN, .CoName = o.Name, .FaceValue = 1, .Group = "A", .RecordUpdatedOn = iUpdated}).ToList
            oConn.SendPages(MessageCodes.CASHmasterDwnldResp, alRows, MasterDownloadResponse.cNOOFRECS,
                      Function(a, b) New MasterDownloadResponse With {.Segment = Seg, .scripDetails = a, .Full = bFull, .DownloadComplete = b})
        Next
    End Sub

    ''' <summary>A derivatives master as summary, details and completion; the currency segment's
    ''' under the currency codes, its underlyings currencies.</summary>
    Friend Sub SendFNOMaster(ByVal oConn As clsConn, ByVal Seg As ExchSegment, ByVal lScrips As List(Of clsMarket.clsScrip), ByVal bFull As Boolean, ByVal iUpdated As UInteger)
        Dim bCurr As Boolean = Seg = ExchSegment.NSECurr
        Dim lContracts As New List(Of String)
        Dim stSumm As New FNOMasterSumm
        stSumm.Segment = Seg
        ReDim stSumm.Details(FNOMasterSumm.cNOOFRECS - 1)
        Dim stDet As New FNOMasterDet
        ReDim stDet.Details(FNOMasterDet.cNOOFRECS - 1)
        For i As Integer = 0 To Math.Min(lScrips.Count, FNOMasterDet.cNOOFRECS) - 1
            Dim o As clsMarket.clsScrip = lScrips(i)
            Dim sContract As String = o.Symbol & "|" & o.Expiry.ToString("yyyyMMdd")
            If Not lContracts.Contains(sContract) Then
                lContracts.Add(sContract)
                Dim stS As New FNOMasterSummArray
                stS.ContractID = CUShort(lContracts.Count)
                stS.Symbol = o.Symbol
                stS.MktLot = CUInt(o.MktLot)
                ' Expiries are stored as seconds from 1980 at 14:30 of the expiry day; a currency
                ' expiry at the start of the day (the terminal matches those with no offset).
                stS.Expiry = CUInt(SecondsFrom1980(o.Expiry) + If(bCurr, 0, 52200))
                stSumm.Details(lContracts.Count - 1) = stS
            End If
            Dim stD As New FNOMasterDetArray
            stD.ContractID = CUShort(lContracts.IndexOf(sContract) + 1)
            stD.ScripCode = o.Token
            stD.StrikeRate = o.Strike
            stD.PreviousClose = o.PrevClose
            stD.TickSize(Seg) = o.TickSize
            stD.CPType = o.CPType
            stD.UnderlyingType = If(o.UnderlyingType = "", If(bCurr, "C", "S"), o.UnderlyingType)
            stD.RecordUpdatedOn = iUpdated
            stD.Multiplier = 1
            stD.PriceMultiplier = 1
            stDet.Details(i) = stD
        Next
        If lScrips.Count > 0 Then
            oConn.Send(If(bCurr, MessageCodes.CurrMasterDwnldRespSumm, MessageCodes.FNOmasterdwnldrespsumm), stSumm)
            Threading.Thread.Sleep(300)
            oConn.Send(If(bCurr, MessageCodes.CurrMasterDwnldRespDet, MessageCodes.FNOmasterdwnldrespDET), stDet)
            Threading.Thread.Sleep(300)
        End If
        Dim stComp As New FNOMasterComplete
        stComp.Segment = Seg
        stComp.Full = bFull
        oConn.Send(If(bCurr, MessageCodes.CurrMasterDwnldComplete, MessageCodes.FNOMasterDwnldComplete), stComp)
    End Sub

    ''' <summary>The F&O spread master, whole at every login (the client keeps no copy it reads
    ''' back): a row per two futures of one underlying, the earlier expiry the near month, as the
    ''' chunks of a compressed table.</summary>
    Private Sub SendSpreadMaster(ByVal oConn As clsConn, ByVal lScrips As List(Of clsMarket.clsScrip))
        Dim dt As New DataTable("SpreadMaster")
        dt.Columns.Add("NrMonToken", GetType(UInteger))
        dt.Columns.Add("FrMonToken", GetType(UInteger))
        For Each sCol As String In New String() {"Exch", "ExchType", "name", "cptype"}
            dt.Columns.Add(sCol, GetType(String))
        Next
        dt.Columns.Add("NrMonExpiry", GetType(Integer))
        dt.Columns.Add("FrMonExpiry", GetType(Integer))
        dt.Columns.Add("strikerate", GetType(Single))
        dt.Columns.Add("MktLot", GetType(Integer))
        For Each oNear As clsMarket.clsScrip In lScrips
            For Each oFar As clsMarket.clsScrip In lScrips
                If oNear.CPType = "XX" AndAlso oFar.CPType = "XX" AndAlso oNear.Symbol = oFar.Symbol AndAlso oNear.Expiry < oFar.Expiry Then
                    dt.Rows.Add(oNear.Token, oFar.Token, "N", "D", oNear.Symbol, "XX", SecondsFrom1980(oNear.Expiry) + 52200, SecondsFrom1980(oFar.Expiry) + 52200, 0, oNear.MktLot)
                End If
            Next
        Next
        oConn.SendTable(MessageCodes.NSEFOSpreadMaster, dt)
    End Sub

    ''' <summary>A client sees only itself as its mapped client; any other user (proprietary, super, branch) every client.</summary>
    Private Sub SendMappedClients(ByVal oConn As clsConn)
        Dim dt As New DataTable("Clients")
        dt.Columns.Add("ClientCode", GetType(String))
        dt.Columns.Add("ClientName", GetType(String))
        dt.Columns.Add("Status", GetType(String))
        mdlReports.Clients(oConn.UserID).ForEach(Sub(s) dt.Rows.Add(s, GetUser(s).Name, "Active"))
        oConn.SendTable(MessageCodes.UserGroupsResponse, dt)
    End Sub
End Module
