' Decodes server response packets for margin limits, bad orders, tick history, market movement,
' client details, contract data, warehouse locations and dealer-manager masters, and hands them to
' the open forms. Each handler turns the received bytes into a structure with Bytes2Struct, then
' either shows it at once or collects packets across calls until one carries DownloadComplete.
' Tick and market-movement packets share m_htTD, which maps a token to a SortedList of packets
' keyed by sequence number. AddTD2HT fills that list, and the handler removes it when the last
' packet arrives. Other multi-packet downloads keep their buffers in Static locals, and every
' handler sends its exceptions to ErrorLog.
#Region "   Namespaces "


Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.CollectionMgmt
Imports GalneVex.mdlAdmin
Imports GalneVex.mdlEnum
Imports GalneVex.Custom
Imports GalneVex.Custom.mdlEnums

#End Region

Partial Public Module mdlResponsesRC

#Region "   Variables "

#End Region

#Region "   Response Processing "


#Region "   Admin - Currency Master "

    'Margin Limits 
    Public Function ProcessReqPendOrderLimit(ByVal BytesRecd() As Byte) As Boolean
        ' A single packet carries the whole reply, so it goes straight to the margin form; any
        ' failure, including a missing form, ends up in ErrorLog.
        Try

            Dim stClntDet As New ClientDetails
            stClntDet = CType(Bytes2Struct(BytesRecd, stClntDet.GetType), ClientDetails)

            g_ofrmUpdMargin.PopulatePendOrdLimit(stClntDet)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function


    '.....Bad Data 
    Public Function ProcessBadOrders(ByVal BytesRecd() As Byte) As Boolean

        Try
            ' Static, so the buffer keeps packets across calls until the download is reported
            ' complete.
            Static badOrdData As New ClassLibrary.clsSendRecvDT

            Dim stByteData As New ByteData
            stByteData = CType(Bytes2Struct(BytesRecd, stByteData.GetType), ByteData)

            badOrdData.Add(stByteData)

            ' Once the buffer reports completion, its rows become a DataTable and the buffer is
            ' cleared before display, so the next download starts empty even if the form is
            ' closed.
            If badOrdData.SendComp Then
                Dim dt As DataTable = badOrdData.GetDT(True)
                badOrdData.Clear()

                If Not (g_ofrmBadOrds.IsDisposed) Then _
                        g_ofrmBadOrds.PopulateBadOrders(dt)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Sub ProcessBadOrder(ByVal BytesRecd() As Byte)
        Try

            ' A single bad order is shown only when the form exists and is still open; otherwise
            ' it is decoded and dropped.
            Dim stBadOrd As New BadOrder
            stBadOrd = CType(Bytes2Struct(BytesRecd, stBadOrd.GetType), BadOrder)

            If (Not (g_ofrmBadOrds Is Nothing) AndAlso Not (g_ofrmBadOrds.IsDisposed)) Then _
                       g_ofrmBadOrds.PopulateBadOrder(stBadOrd)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region


    ''''Tick Data - 29/11/07
    Public Sub ProcessTickDataResp(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            ' The charts are drawn on the window's thread, as their live ticks are: GDI+ under Mono
            ' corrupts its heap when two threads draw on one chart.
            If g_objMDINeutrino.InvokeRequired Then g_objMDINeutrino.Invoke(New dgProcessTickDataResp(AddressOf ProcessTickDataResp), New Object() {BytesRecd, MsgCd}) : Exit Sub

            ' From here on the code runs on the window's thread, because of the Invoke above.
            Dim stTickDataResponse As New TickDataResponse
            stTickDataResponse = CType(Bytes2Struct(BytesRecd, _
                  stTickDataResponse.GetType), TickDataResponse)

            ' Every packet is stored first, so the progress count below already includes it and
            ' the final merge sees all packets.
            AddTD2HT(stTickDataResponse)

            '' To display data, if all packs received 
            If (stTickDataResponse.DownloadComplete) Then

                ' The token leaves the list of outstanding tick requests only when its download
                ' completes.
                If Not (g_alTickDataReqs.IndexOf(stTickDataResponse.Token) = -1) Then _
                     g_alTickDataReqs.Remove(stTickDataResponse.Token)

                Dim dt As New ArrayList
                Dim sl As SortedList = CType(m_htTD(stTickDataResponse.Token), SortedList)

                ' Once the packets are taken out of the shared table, a later request for the same
                ' token starts a fresh SortedList.
                SyncLock m_htTD
                    m_htTD.Remove(stTickDataResponse.Token)
                End SyncLock

                ''. Put data in one list 
                For Each de As DictionaryEntry In sl
                    Dim stTickData As TickDataResponse = CType(de.Value, TickDataResponse)
                    For c As Integer = 0 To stTickData.NoOfRecords - 1
                        dt.Add(stTickData.Data(c))
                    Next
                Next
                sl.Clear()
                ''
                If g_htTickData.Contains(stTickDataResponse.Token) Then
                    g_htTickData(stTickDataResponse.Token) = dt
                Else
                    g_htTickData.Add(stTickDataResponse.Token, dt)
                End If

                Dim ChartData() As TechStudies.mdlStruct.TickData
                ' AddMW2TickData adds quotes to dt on pool threads under the same lock: none mid-copy.
                SyncLock dt
                    ChartData = TickData2ChartData(dt)
                End SyncLock
                ' Open windows are matched by name, case-insensitively, and only those showing
                ' this token get the data.
                For Each frm As Form In g_objMDINeutrino.MdiChildren

                    If frm.Name.ToUpper = "frmChart".ToUpper Then

                        Dim frmCH As xCharts.frmChart = CType(frm, xCharts.frmChart)
                        If frmCH.Token = stTickDataResponse.Token Then
                            frmCH.Ticks = ChartData
                            frmCH.DataDownloaded = True
                            frmCH.StartDataPoint = 0
                            frmCH.EndDataPoint = frmCH.Ticks.Length - 1
                            frmCH.DrawChart(False, True)
                        End If

                    ElseIf frm.Name.ToUpper = "frmTickList".ToUpper Then

                        ' A tick-listing chart form may carry the same name, so only the plain
                        ' tick list gets the raw list.
                        If Not TypeOf frm Is xCharts.frmTickListing Then

                            Dim frmtickList As frmTickList = CType(frm, frmTickList)
                            frmtickList.DisplayData(dt)

                        End If

                    ElseIf frm.Name.ToUpper = "FRMTABS".ToUpper OrElse _
                            frm.Name.ToUpper = "FRMTABSMW".ToUpper Then

                        ' Each tab's first control is taken as the chart it hosts.
                        If TypeOf frm Is frmTabsCH Then

                            Dim fr As frmTabsCH = CType(frm, frmTabsCH)
                            For Each tp As TabPage In fr.tabForms.TabPages
                                Dim frmCH As xCharts.frmChart = CType(tp.Controls.Item(0), xCharts.frmChart)

                                If frmCH.Token = stTickDataResponse.Token Then

                                    frmCH.Ticks = TickData2ChartData(dt)
                                    frmCH.DataDownloaded = True
                                    frmCH.StartDataPoint = 0
                                    frmCH.EndDataPoint = frmCH.Ticks.Length - 1
                                    frmCH.DrawChart(False, True)

                                End If
                            Next
                        End If
                    End If
                Next
            Else

                ' While packets are still arriving, the matching charts get only progress figures.
                For Each frm As Form In g_objMDINeutrino.MdiChildren
                    If frm.Name.ToUpper = "frmChart".ToUpper Then

                        Dim frmCh As xCharts.frmChart = CType(frm, xCharts.frmChart)
                        If frmCh.Token = stTickDataResponse.Token Then

                            ' Expected packet count, using integer division: with TotalTicks 250,
                            ' 250 \ 100 = 2, plus 1 gives 3.
                            frmCh.TotDataPkts = stTickDataResponse.TotalTicks \ 100 + 1
                            ' The number of packets held so far for this token is the count of its
                            ' SortedList.
                            frmCh.DataPktRecd = CType(m_htTD(stTickDataResponse.Token), SortedList).Count

                        End If
                    ElseIf frm.Name.ToUpper = "FRMTABS".ToUpper OrElse _
                            frm.Name.ToUpper = "FRMTABSMW".ToUpper Then
                        If TypeOf frm Is frmTabsCH Then
                            Dim fr As frmTabsCH = CType(frm, frmTabsCH)

                            For Each tp As TabPage In fr.tabForms.TabPages
                                Dim frmCH As xCharts.frmChart = CType(tp.Controls.Item(0), xCharts.frmChart)

                                If frmCH.Token = stTickDataResponse.Token Then

                                    frmCH.TotDataPkts = stTickDataResponse.TotalTicks \ 100 + 1
                                    frmCH.DataPktRecd = CType(m_htTD(stTickDataResponse.Token), SortedList).Count

                                End If
                            Next
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgProcessTickDataResp(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)

    ''' <summary>
    ''' Adds one tick packet to the token's SortedList in m_htTD, creating the list on the token's
    ''' first packet.
    ''' </summary>
    Private Sub AddTD2HT(ByVal stTickData As TickDataResponse)
        Try
            If m_htTD.Contains(stTickData.Token) Then

                Dim sl As SortedList = CType(m_htTD(stTickData.Token), SortedList)
                Dim SeqNo As Integer = stTickData.SeqNo

                ' A packet with SeqNo 0 arriving after others takes the next free position: with
                ' three packets held it is stored under key 3.
                If SeqNo = 0 Then SeqNo = sl.Count
                ' SortedList.Add throws on a key it already holds, so a repeated sequence number
                ' is logged and that packet is dropped.
                sl.Add(SeqNo, stTickData)

                SyncLock m_htTD
                    m_htTD(stTickData.Token) = sl
                End SyncLock

            Else

                Dim sl As New SortedList
                ' The first packet keeps its own SeqNo, even when that is 0.
                sl.Add(stTickData.SeqNo, stTickData)

                SyncLock m_htTD
                    m_htTD.Add(stTickData.Token, sl)
                End SyncLock
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Buffers market-movement packets in the same m_htTD table as tick history, but feeds a single
    ''' movement form and makes no thread switch.
    ''' </summary>
    Public Sub ProcessMktMvmt(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim stTickDataResponse As New TickDataResponse
            stTickDataResponse = CType(Bytes2Struct(BytesRecd, _
                  stTickDataResponse.GetType), TickDataResponse)

            AddTD2HT(stTickDataResponse)

            If (stTickDataResponse.DownloadComplete) Then


                ' The form is marked downloaded before the merge, and only when it shows this
                ' token.
                If (g_ofrmMktMvmt.Token = stTickDataResponse.Token) Then
                    g_ofrmMktMvmt.DataDownloaded = True
                End If

                Dim dt As New ArrayList
                Dim sl As SortedList = CType(m_htTD(stTickDataResponse.Token), SortedList)

                SyncLock m_htTD
                    m_htTD.Remove(stTickDataResponse.Token)
                End SyncLock

                ''. Put data in one list 
                For Each de As DictionaryEntry In sl
                    Dim stTickData As TickDataResponse = CType(de.Value, TickDataResponse)
                    For c As Integer = 0 To stTickData.NoOfRecords - 1
                        dt.Add(stTickData.Data(c))
                    Next
                Next
                sl.Clear()

                ' The data is passed on only when the open movement screen shows this token.
                If (g_ofrmMktMvmt.Token = stTickDataResponse.Token) Then g_ofrmMktMvmt.PopData(dt)

            Else

                If (g_ofrmMktMvmt.Token = stTickDataResponse.Token) Then
                    ' Same progress figures as for charts: TotalTicks 250 gives 3 expected
                    ' packets.
                    g_ofrmMktMvmt.TotDataPkts = stTickDataResponse.TotalTicks \ 100 + 1
                    g_ofrmMktMvmt.DataPktRecd = CType(m_htTD(stTickDataResponse.Token), SortedList).Count
                End If

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessClientDetailResp( _
           ByVal BytesRecd() As Byte, _
           ByVal MsgCd As MessageCodes)

        Try

            Dim stClientDetResponse As New ClientDetResponseOld
            stClientDetResponse = CType(Bytes2Struct(BytesRecd, _
            stClientDetResponse.GetType), ClientDetResponseOld)

            ' The latest client details are kept globally whether or not the payin form is open.
            g_oClientDet = stClientDetResponse

            If Not (g_objfrmFundPayin Is Nothing) AndAlso Not (g_objfrmFundPayin.IsDisposed) Then
                g_objfrmFundPayin.DisplayData(stClientDetResponse)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Public Sub ProcessSPANExpMgnResp(ByVal BytesRecd() As Byte)

        Try
            Dim stSPANExpMgnResp As New SPANExpMgnResp
            stSPANExpMgnResp = CType(Bytes2Struct(BytesRecd, _
                        stSPANExpMgnResp.GetType), SPANExpMgnResp)

            ' This list lives across calls and builds up packets until DownloadComplete. It is
            ' cleared on the last packet even if the form is closed.
            Static spanMgnResps As New ArrayList

            ' Each packet holds up to 250 records; a record with Token 0 ends a packet early.
            spanMgnResps.Add(stSPANExpMgnResp)

            If stSPANExpMgnResp.DownloadComplete AndAlso _
                Not (g_objfrmContWiseMgn Is Nothing) AndAlso Not _
                        g_objfrmContWiseMgn.IsDisposed Then
                ' The merged array is built only when the margin form is open at the last packet.
                Dim dt() As SPANExpMgnData = New SPANExpMgnData() {}
                Dim counter As Integer = 0
                For c As Integer = 0 To _
                            spanMgnResps.Count - 1
                    ' Room is made for packet c at offset c * 250: the second packet (c = 1) fills
                    ' positions 250 to 499.
                    ReDim Preserve dt((c + 1) * 250 - 1)
                    stSPANExpMgnResp = _
                CType(spanMgnResps(c), SPANExpMgnResp)
                    counter = 0
                    Do While Not stSPANExpMgnResp.Data(counter).Token = 0UL
                        dt(counter + (c * 250)) = stSPANExpMgnResp.Data(counter)
                        counter += 1
                        ' Leaving at 250 stops the loop before it reads past a full packet.
                        If counter > 249 Then Exit Do
                    Loop
                Next
                ' Trims by the last packet's fill: with two packets and 40 records in the second,
                ' 500 - 210 = 290 elements remain, 0 to 289.
                ReDim Preserve dt(dt.Length - (250 - counter) - 1)
                g_objfrmContWiseMgn.DisplayRecords(dt, stSPANExpMgnResp.Symbol)
                spanMgnResps.Clear()
            ElseIf stSPANExpMgnResp.DownloadComplete Then
                spanMgnResps.Clear()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessContractDescResp( _
               ByVal BytesRecd() As Byte, _
                    ByVal MsgCd As MessageCodes)

        Try

            ' The contract description arrives in one packet and is shown only when its form is
            ' open.
            Dim stContDesc As New ContractDesc
            stContDesc = CType(Bytes2Struct(BytesRecd, _
                 stContDesc.GetType), ContractDesc)


            If Not (g_objfrmContractSpec Is Nothing) AndAlso Not (g_objfrmContractSpec.IsDisposed) Then
                g_objfrmContractSpec.DisplayData(stContDesc)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Public Sub ProcessWRHSLocResp(ByVal BytesRecd() As Byte, _
      ByVal MsgCd As MessageCodes)
        Try

            Dim stWrHsLoc As New WrHsLocResponse
            stWrHsLoc = CType(Bytes2Struct(BytesRecd, _
                 stWrHsLoc.GetType), WrHsLocResponse)

            ' Static, so warehouse packets collect across calls until DownloadComplete.
            Static wrhsResps As New ArrayList

            wrhsResps.Add(stWrHsLoc)

            If stWrHsLoc.DownloadComplete Then
                Dim strLoc() As String = New String() {}
                For c As Integer = 0 To wrhsResps.Count - 1

                    stWrHsLoc = CType(wrhsResps(c), WrHsLocResponse)
                    ' Each packet holds up to 25 names; the first empty name ends that packet's
                    ' list.
                    For d As Integer = 0 To 24
                        If stWrHsLoc.data(d).Name = "" Then Exit For
                        ' The array grows by one element per name, so its length always equals the
                        ' count of names copied.
                        ReDim Preserve strLoc(strLoc.Length)
                        strLoc(strLoc.Length - 1) = stWrHsLoc.data(d).Name
                    Next

                Next

                ' Cleared before display, so the next download starts empty even when the order
                ' form is closed.
                wrhsResps.Clear()
                If Not (g_objFrmOrder Is Nothing) AndAlso Not _
                        (g_objFrmOrder.IsDisposed) Then
                    g_objFrmOrder.PopWRHSLoc(strLoc)
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    '.....Contwise underlying margin download 
    Public Sub ProcessContSpecUM(ByVal BytesRecd() As Byte, _
                  ByVal MsgCd As MessageCodes)
        Try

            ' A single packet goes straight to the underlying-margin form, when that form is open.
            Dim stContSpecUM As New ContSpecUM
            stContSpecUM = CType(Bytes2Struct(BytesRecd, _
                   stContSpecUM.GetType), ContSpecUM)

            If Not (g_ofrmContSpecUM Is Nothing) AndAlso Not (g_ofrmContSpecUM.IsDisposed) Then _
                    g_ofrmContSpecUM.DisplayData(stContSpecUM)

        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub


#Region "   Dealer Manager "
    '.....Configure Masters : DlrwiseExp
    Public Function ProcessDlrwiseExp(ByVal BytesRecd() As Byte) As Boolean
        Try
            ' Static and created on first use; the list only counts the packets of the current
            ' download.
            Static dlrExps As ArrayList
            If dlrExps Is Nothing Then dlrExps = New ArrayList

            Dim stDlrExp As New DlrwiseExp
            stDlrExp = CType(Bytes2Struct(BytesRecd, stDlrExp.GetType), DlrwiseExp)
            dlrExps.Add(stDlrExp)

            ' Each packet is passed on at once; the flag is True only for the first packet after a
            ' clear.
            If Not (g_objFrmDealerBook.IsDisposed) Then _
            g_objFrmDealerBook.PopulateCfgDlrwiseExp(stDlrExp, dlrExps.Count = 1)

            ' Clearing on the last packet makes the next download's first packet count 1 again,
            ' even if that packet is also the last.
            If stDlrExp.DownloadComplete Then dlrExps.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    '.....Configure Masters : ClwiseExp

    Public Function ProcessClwiseExp(ByVal BytesRecd() As Byte) As Boolean
        Try
            ' Kept across calls only to count client-wise packets in the current download.
            Static clExps As ArrayList
            If clExps Is Nothing Then clExps = New ArrayList

            Dim stClwiseDtl As New ClwiseExp
            stClwiseDtl = CType(Bytes2Struct(BytesRecd, stClwiseDtl.GetType), ClwiseExp)

            clExps.Add(stClwiseDtl)

            ' The flag marks the first client-wise packet of a download.
            If Not (g_objFrmDealerBook.IsDisposed) Then _
            g_objFrmDealerBook.PopulateCfgClwiseExp(stClwiseDtl, clExps.Count = 1)

            If stClwiseDtl.DownloadComplete Then clExps.Clear()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    '.....Configure Masters : ScripwiseNetPosn
    Public Function ProcessScripwiseNetPosn(ByVal BytesRecd() As Byte) As Boolean
        Try
            ' Kept across calls only to count scrip-wise packets in the current download.
            Static scripNetPosns As ArrayList
            If scripNetPosns Is Nothing Then scripNetPosns = New ArrayList

            Dim stScripNetPosn As New ScripwiseNetPosn
            stScripNetPosn = CType(Bytes2Struct(BytesRecd, stScripNetPosn.GetType), ScripwiseNetPosn)
            scripNetPosns.Add(stScripNetPosn)

            ' The flag marks the first scrip-wise packet of a download.
            If Not (g_objFrmDealerBook.IsDisposed) Then _
            g_objFrmDealerBook.PopulateCfgScripwiseNetPosn(stScripNetPosn, scripNetPosns.Count = 1)

            ' The count restarts after the final packet, ready for the next download.
            If stScripNetPosn.DownloadComplete Then scripNetPosns.Clear()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

#End Region

End Module
