' Stand-in for the broadcast server's history: a scrip's ticks made since the stand-in started
' (tick data for charts and algos, market movement) and its daily bars (historical data), an
' index's daily bars from its constituents', sent in packets of 100 as the terminal gathers them,
' the last one marked complete.
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Public Module mdlHistory
    Private Const cPAGE As Integer = 100

    ''' <summary>REQ_TICKDATA and REQ_MARKET_MOVEMENT: the ticks, answered under MsgCd.</summary>
    Public Sub SendTicks(ByVal oConn As clsConn, ByVal MsgCd As MessageCodes, ByVal byBody() As Byte)
        Dim stReq As TickDataRequest = CType(Bytes2Struct(byBody, GetType(TickDataRequest)), TickDataRequest)
        Dim oScrip As clsMarket.clsScrip = g_objMarket.GetScrip(stReq.ScripCode)
        Dim l As List(Of Tick_Data) = If(oScrip Is Nothing, New List(Of Tick_Data), g_objMarket.GetTicks(oScrip))
        Log(oConn.Name & " " & MsgCd.ToString & " " & stReq.ScripCode & ": " & l.Count & " ticks")
        Dim iSeq As Integer = 0
        oConn.SendPages(MsgCd, l, cPAGE, Function(a, bLast)
                                             Dim st As New TickDataResponse
                                             st.Token = stReq.ScripCode
                                             st.TotalTicks = l.Count
                                             st.NoOfRecords = CShort(Math.Min(cPAGE, l.Count - iSeq * cPAGE))
                                             st.Data = a
                                             st.DownloadComplete = bLast
                                             st.SeqNo = iSeq
                                             st.AppSocID = stReq.AppSocID
                                             iSeq += 1
                                             Return st
                                         End Function)
    End Sub

    ''' <summary>REQ_HIST_DATA: the daily bars, today's last.</summary>
    Public Sub SendBars(ByVal oConn As clsConn, ByVal byBody() As Byte)
        Dim stReq As RequestEOD = CType(Bytes2Struct(byBody, GetType(RequestEOD)), RequestEOD)
        Dim oScrip As clsMarket.clsScrip = g_objMarket.GetScrip(stReq.ScripCode)
        Dim l As List(Of EOD_Data) = If(oScrip Is Nothing, mdlMarketStats.IndexBars(stReq.ScripCode), g_objMarket.GetBars(oScrip))
        Log(oConn.Name & " EODBackFill " & stReq.ScripCode & ": " & l.Count & " bars")
        Dim iSent As Integer = 0
        oConn.SendPages(MessageCodes.EODBackFill, l, cPAGE, Function(a, bLast)
                                                                Dim st As New EODResponse
                                                                st.Token = stReq.ScripCode
                                                                st.TotalTicks = l.Count
                                                                st.NoOfRecords = CShort(Math.Min(cPAGE, l.Count - iSent))
                                                                st.Data = a
                                                                st.DownloadComplete = bLast
                                                                iSent += st.NoOfRecords
                                                                Return st
                                                            End Function)
    End Sub
End Module

