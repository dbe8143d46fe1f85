' Decodes server responses from raw byte arrays into structures with Bytes2Struct, then sends each
' result to global tables, open windows or the order and exercise books. Downloads that span
' several packets, such as broker rights and spread masters, collect packets in Static state
' across calls. When a packet marks the download complete, the handler publishes one DataTable to
' a global and resets that state. The order handlers all follow one pattern. They log the message
' first. While books are downloading and the message is live (not from the queue), they store the
' bytes and code in g_objConfs. Otherwise they update a book, notify strategy windows, show a
' message, pass any returned row to UpdConf and forward the confirmation to clients.
Imports ClassLibrary
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon
Imports System.Threading
Partial Public Module mdlResponsesRC

    ''' <summary>
    ''' Each packet holds 20 name/value slots. Packets accumulate until one arrives with
    ''' DownloadComplete set. All collected packets are then flattened into one two-column table.
    ''' </summary>
    Public Sub ProcessBrokerRightslnks(ByVal BytesRecd() As Byte)
        Try
            Dim objBrokerRightsres As New BrokerRightsRes
            objBrokerRightsres = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objBrokerRightsres.GetType())
            ' The Static list keeps its contents between calls, so every packet stays until the
            ' final one arrives. It is emptied only after a complete download has been published.
            Static colBrokerRightsres As New ArrayList
            ' The packet is added before the completion check, so the final packet's own slots
            ' also reach the table.
            colBrokerRightsres.Add(objBrokerRightsres)

            Dim dtBrokerRights As New DataTable
            dtBrokerRights.Columns.Add("ItemName")
            dtBrokerRights.Columns.Add("value")
            If objBrokerRightsres.DownloadComplete Then
                For i As Integer = 0 To colBrokerRightsres.Count - 1
                    objBrokerRightsres = colBrokerRightsres.Item(i)
                    ' Exactly slots 0 to 19 are read from each packet. For example, three packets
                    ' with 20, 20 and 5 named slots give a 45-row table.
                    For j As Integer = 0 To 19
                        ' An empty SvrVariable marks an unused slot, so no row is made for it.
                        If objBrokerRightsres.Data(j).SvrVariable = "" Then Continue For
                        Dim dr As DataRow
                        dr = dtBrokerRights.NewRow

                        dr("ItemName") = objBrokerRightsres.Data(j).SvrVariable
                        dr("value") = objBrokerRightsres.Data(j).SvrValue
                        dtBrokerRights.Rows.Add(dr)
                    Next j
                Next
                ' Marks every row Unchanged before the table is exposed.
                dtBrokerRights.AcceptChanges()
                ' The global is replaced as a whole reference. Readers see either the previous
                ' table or the complete new one, never a partly filled one.
                g_BrokerRightslnks = dtBrokerRights
                ' Clearing lets the next download start from an empty list instead of appending to
                ' old packets.
                colBrokerRightsres.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The bytes and message code are copied onto a fresh clsMastResp, and its method runs on a
    ''' thread-pool thread. The caller returns without waiting for the master data to be processed.
    ''' </summary>
    Public Sub ProcessMasterDwnldResp(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Dim objMastdwnloadresp As New clsMastResp
        objMastdwnloadresp.BytesRecd = BytesRecd
        objMastdwnloadresp.MsgCd = MsgCd
        System.Threading.ThreadPool.QueueUserWorkItem(AddressOf objMastdwnloadresp.ProcessMasterDwnldResp)
    End Sub

    Public Sub ProcessSpreadMasterND(ByVal BytesRecd As Byte())
        Try
            ' This Static accumulator belongs to this method alone, separate from the one in
            ' ProcessSpreadMasterNM. Packets for the two segments therefore never mix.
            Static sdtSpreadMaster As New clsSendRecvDT

            Dim ByteDter As ClassLibrary.mdlCommon.ByteData
            ByteDter = New ClassLibrary.mdlCommon.ByteData
            ByteDter = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, ByteDter.GetType())
            sdtSpreadMaster.Add(ByteDter)
            ' Nothing is published until the accumulator reports SendComp. Earlier packets are
            ' only stored.
            If sdtSpreadMaster.SendComp Then
                Dim dt As DataTable
                dt = sdtSpreadMaster.GetDT(True)
                ' The assembled table is stored under the NSECurr segment. The accumulator is then
                ' cleared so the next download starts fresh.
                g_objSpreadMaster(ExchSegment.NSECurr) = dt
                sdtSpreadMaster.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Public Sub ProcessSpreadMasterNM(ByVal BytesRecd As Byte())
        Try
            ' Works the same way as ProcessSpreadMasterND with its own Static accumulator, but
            ' publishes under NSEFO.
            Static sdtSpreadMaster As New clsSendRecvDT

            Dim ByteDter As ClassLibrary.mdlCommon.ByteData
            ByteDter = New ClassLibrary.mdlCommon.ByteData
            ByteDter = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, ByteDter.GetType())
            sdtSpreadMaster.Add(ByteDter)
            If sdtSpreadMaster.SendComp Then
                Dim dt As DataTable
                dt = sdtSpreadMaster.GetDT(True)
                g_objSpreadMaster(ExchSegment.NSEFO) = dt
                sdtSpreadMaster.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessSecInfo(ByVal BytesRecd() As Byte)
        Try
            Dim objsecinfo As New SecInfo
            objsecinfo = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objsecinfo.GetType())
            ' The response is shown only if the security-info window exists and is not disposed.
            ' Otherwise the decoded data is discarded.
            If Not g_ofrmSecInfo Is Nothing AndAlso _
                Not g_ofrmSecInfo.IsDisposed Then
                g_ofrmSecInfo.DisplayData(objsecinfo)
                g_ofrmSecInfo.BringToFront()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Public Sub ProcessWebLink(ByVal BytesRecd() As Byte)
        Dim obj As New WebLinkResponse
        Try
            obj = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, obj.GetType())
            For Count As Integer = 1 To obj.NoOfRecords
            Next
            ' Only the completion flag leads to visible output, a "Menu Received" system message
            ' for all segments.
            If obj.DownloadComplete Then
                g_objMDINeutrino.ShowMsg("Menu Received", eMsgType.SysMsg, True, False, 0, ExchSegment.All)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Public Sub ProcessPwdChgResp(ByVal BytesRecd() As Byte)
        Dim Obj As New ClientPwdChgResponse
        Try
            Obj = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, Obj.GetType())
            ' The server's message is shown whether or not the change-password window is open. The
            ' window is notified only when its reference is set.
            g_objMDINeutrino.ShowConfMsg(Obj.Msg, eConfMsgType.Info, 0, True)
            If Not g_objFrmChgPwd Is Nothing Then g_objFrmChgPwd.OnResponse(Obj)
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub

    Public Sub ProcessTransPwdChgResp(ByVal BytesRecd() As Byte)
        Dim Obj As New ClientPwdChgResponse
        Try
            ' Decodes the same ClientPwdChgResponse structure as the login password handler, but
            ' notifies the transaction-password window through OnTransPwdResponse.
            Obj = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, Obj.GetType())
            g_objMDINeutrino.ShowConfMsg(Obj.Msg, eConfMsgType.Info, 0, True)
            If Not g_objFrmChgTransPwd Is Nothing Then g_objFrmChgTransPwd.OnTransPwdResponse(Obj)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' bFromQueue separates live messages from ones taken off the queue. While books are
    ''' downloading, a live error is stored and only its message is shown. The book is updated when
    ''' the message is processed with bFromQueue True, and the message is not shown a second time.
    ''' </summary>
    Public Sub ProcessOrderError(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            Dim objOrderConf As New OrderConf
            Dim oConf As DataRow
            Dim sMsg As String

            objOrderConf = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objOrderConf.GetType())
            ' Each entry holds a timestamp, the handler name, the confirmation text, the download
            ' flag and the queue flag, separated by commas.
            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderError," & objOrderConf.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            ' oConf starts as Nothing and is checked after UpdateOrderError. UpdConf runs only if
            ' that call supplies a row.
            oConf = Nothing
            If gblVar.BooksDownloading AndAlso Not bFromQueue Then
                ' Only the raw bytes and message code are kept. The book is left untouched on this
                ' path.
                g_objConfs.Add(BytesRecd, MsgCd)

                sMsg = g_objOrderBook.CreateMsgStr(objOrderConf, MsgCd)
                ShowConfMsg(sMsg, objOrderConf.Owner, objOrderConf.OrderRequesterCode, eConfMsgType.Rejected, "ProcessOrderError", 0)
            Else
                ' Range algos are looked up by StratID whether or not it is zero. Only an algo
                ' registered under that ID receives the error.
                If g_objRngAlgos.Contains(objOrderConf.StratID) Then
                    g_objRngAlgos(objOrderConf.StratID).OnOrdErr(objOrderConf)
                End If

                ' A StratID of 0 skips every strategy window. Otherwise each open, undisposed
                ' window gets OnOrdErr and decides for itself whether the order is its own.
                If objOrderConf.StratID <> 0 Then
                    If Not (g_ofrmSW2 Is Nothing OrElse g_ofrmSW2.IsDisposed) Then
                        g_ofrmSW2.OnOrdErr(objOrderConf)
                    End If

                    If Not (g_ofrmArb Is Nothing OrElse g_ofrmArb.IsDisposed) Then
                        g_ofrmArb.OnOrdErr(objOrderConf)
                    End If

                    If Not (g_ofrmTS Is Nothing OrElse g_ofrmTS.IsDisposed) Then
                        g_ofrmTS.OnOrdErr(objOrderConf)
                    End If
                    If Not (g_ofrmMMW Is Nothing OrElse g_ofrmMMW.IsDisposed) Then
                        g_ofrmMMW.OnOrdErr(objOrderConf)
                    End If

                    If Not (g_ofrmSSW Is Nothing OrElse g_ofrmSSW.IsDisposed) Then
                        g_ofrmSSW.OnOrdErr(objOrderConf)
                    End If

                    If Not (g_ofrmCMM Is Nothing OrElse g_ofrmCMM.IsDisposed) Then
                        g_ofrmCMM.OnOrdErr(objOrderConf)
                    End If
                End If


                ' ExPL routes the error to the exercise book instead of the order book. Both
                ' return the message text and may fill oConf.
                If objOrderConf.ExPL Then
                    sMsg = g_objExerciseBook.UpdateOrderError(objOrderConf, MsgCd, oConf)
                Else
                    sMsg = g_objOrderBook.UpdateOrderError(objOrderConf, MsgCd, oConf)
                End If

                ' Messages processed with bFromQueue True were already shown when stored during
                ' the download, so showing them here would repeat them.
                If Not bFromQueue Then
                    ShowConfMsg(sMsg, objOrderConf.Owner, objOrderConf.OrderRequesterCode, eConfMsgType.Rejected, "ProcessOrderError", 0)
                End If
                ' The log notes whether a row was produced, which tells whether the order-book
                ' view was updated through UpdConf.
                If Not oConf Is Nothing Then
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderError,dr at this stage is not nothing. Conf send to Ord Book")
                    UpdConf(oConf)
                Else
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderError,dr at this stage is NOTHING. Conf not sent to Ord Book")
                End If
                'send to MW
                mdlServer.SendOrder2Client(objOrderConf)
                'show margin to MW
                RequestMargin(objOrderConf.ClientCode, 0, False)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' While books are downloading, a live request is only stored. The method exits before the book
    ''' or any window sees it.
    ''' </summary>
    Public Sub ProcessOrdReqResp(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            Dim objOrderRequest As New OrderRequest
            objOrderRequest = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objOrderRequest.GetType())

            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrdReqResp," & objOrderRequest.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            If gblVar.BooksDownloading AndAlso Not bFromQueue Then
                g_objConfs.Add(BytesRecd, MsgCd)
                Exit Sub
            End If

            ' The request goes into the order book under its client code. It is then mirrored into
            ' the report and order-book windows if they are open.
            g_objOrderBook.Add(objOrderRequest.ClientCode, objOrderRequest)

            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                g_objFrmReport.AddOrder(objOrderRequest)
            End If

            If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then
                g_objFrmOrdBook.AddOrder(objOrderRequest)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the broker's receipt acknowledgement, shown as Pending. Whether the message appears
    ''' at all depends on the user preference gblPref.RecdByBroker.
    ''' </summary>
    Public Sub ProcessOrderRecdByBroker(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            Dim objOrderConf As New OrderConf
            objOrderConf = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objOrderConf.GetType())

            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderRecdByBroker," & objOrderConf.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            Dim sMsg As String = String.Empty

            If gblVar.BooksDownloading AndAlso Not bFromQueue Then
                g_objConfs.Add(BytesRecd, MsgCd)

                sMsg = g_objOrderBook.CreateMsgStr(objOrderConf, MsgCd)
                If gblPref.RecdByBroker Then
                    ShowConfMsg(sMsg, objOrderConf.Owner, objOrderConf.OrderRequesterCode, eConfMsgType.Pending, "ProcessOrderRecdByBroker", 0)
                End If
            Else
                ' This message and the one at the end of the branch go to g_oOrdLog with
                ' millisecond-level timestamps. Together they bracket how long the receipt took to
                ' process.
                g_oOrdLog.Add("Ack of Broker Receipt " & Now.ToString("HH:mm:ss.ffff") & " " & objOrderConf.LocalOrderID)
                Dim dr As DataRow = Nothing
                If objOrderConf.ExPL Then
                    sMsg = g_objExerciseBook.UpdateRecdByBroker(objOrderConf, MsgCd, dr)
                Else
                    sMsg = g_objOrderBook.UpdateRecdByBroker(objOrderConf, MsgCd, dr)
                End If

                ' The message is shown only for live messages with the preference on. Messages
                ' processed from the queue were already shown when stored.
                If gblPref.RecdByBroker AndAlso Not bFromQueue Then
                    ShowConfMsg(sMsg, objOrderConf.Owner, objOrderConf.OrderRequesterCode, eConfMsgType.Pending, "ProcessOrderRecdByBroker", 0)
                End If

                ' dr is set only by UpdateRecdByBroker. UpdConf runs only if that call returns a
                ' row.
                If Not dr Is Nothing Then
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderRecdByBroker,dr at this stage is not nothing. Conf send to Ord Book")
                    UpdConf(dr)
                Else
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderRecdByBroker,dr at this stage is NOTHING. Conf not sent to Ord Book")
                End If
                'send to MW
                mdlServer.SendOrder2Client(objOrderConf)
                g_oOrdLog.Add("Processing of Broker Receipt " & Now.ToString("HH:mm:ss.ffff") & " " & objOrderConf.LocalOrderID)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessOrderChkdByRMS(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            Dim objOrderConf As New OrderConf
            objOrderConf = ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objOrderConf.GetType())

            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderChkdByRMS," & objOrderConf.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)
            Dim sMsg As String = String.Empty
            ' bDelConf is True only for a pre-market order whose ReqType is not Modify. For
            ' example, a pre-market Modify gives False, and any non-pre-market order gives False.
            ' It is passed to ShowRMSConfMsg on both paths.
            Dim bDelConf As Boolean = objOrderConf.PreMarket AndAlso objOrderConf.ReqType <> eRequestType.Modify
            If gblVar.BooksDownloading AndAlso Not bFromQueue Then
                g_objConfs.Add(BytesRecd, MsgCd)
                sMsg = g_objOrderBook.CreateMsgStr(objOrderConf, MsgCd)
                ShowRMSConfMsg(sMsg, objOrderConf.Owner, objOrderConf.OrderRequesterCode, bDelConf, objOrderConf.Status)

            Else
                ' Notifies range algos and strategy windows the same way as ProcessOrderError, but
                ' through OnChkdByRMS.
                If g_objRngAlgos.Contains(objOrderConf.StratID) Then
                    g_objRngAlgos(objOrderConf.StratID).OnChkdByRMS(objOrderConf)
                End If


                If objOrderConf.StratID <> 0 Then
                    If Not (g_ofrmSW2 Is Nothing OrElse g_ofrmSW2.IsDisposed) Then
                        g_ofrmSW2.OnChkdByRMS(objOrderConf)
                    End If

                    If Not (g_ofrmArb Is Nothing OrElse g_ofrmArb.IsDisposed) Then
                        g_ofrmArb.OnChkdByRMS(objOrderConf)
                    End If

                    If Not (g_ofrmTS Is Nothing OrElse g_ofrmTS.IsDisposed) Then
                        g_ofrmTS.OnChkdByRMS(objOrderConf)
                    End If
                    If Not (g_ofrmMMW Is Nothing OrElse g_ofrmMMW.IsDisposed) Then
                        g_ofrmMMW.OnChkdByRMS(objOrderConf)
                    End If

                    If Not (g_ofrmSSW Is Nothing OrElse g_ofrmSSW.IsDisposed) Then
                        g_ofrmSSW.OnChkdByRMS(objOrderConf)
                    End If
                    If Not (g_ofrmCMM Is Nothing OrElse g_ofrmCMM.IsDisposed) Then
                        g_ofrmCMM.OnChkdByRMS(objOrderConf)
                    End If
                End If

                g_oOrdLog.Add("RMS process confirmation " & Now.ToString("HH:mm:ss.ffff") & " " & objOrderConf.LocalOrderID)
                Dim dr As DataRow = Nothing
                ' The exercise-book call takes no row argument, so dr stays Nothing. UpdConf is
                ' never reached for exercise orders.
                If objOrderConf.ExPL Then
                    sMsg = g_objExerciseBook.UpdateChkdByRMS(objOrderConf, MsgCd)
                Else
                    sMsg = g_objOrderBook.UpdateChkdByRMS(objOrderConf, MsgCd, dr)
                End If


                ' Messages processed with bFromQueue True were already shown through
                ' ShowRMSConfMsg when stored during the download, so they are not shown again.
                If Not bFromQueue Then ShowRMSConfMsg(sMsg, objOrderConf.Owner, objOrderConf.OrderRequesterCode, bDelConf, objOrderConf.Status)
                If Not dr Is Nothing Then
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderChkdByRMS,dr at this stage is not nothing. Conf send to Ord Book")
                    UpdConf(dr)
                Else
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderChkdByRMS,dr at this stage is NOTHING. Conf not sent to Ord Book")
                End If

                'send to MW
                mdlServer.SendOrder2Client(objOrderConf)
                ' Pairs with the "RMS process confirmation" entry above to bracket the processing
                ' time of this confirmation.
                g_oOrdLog.Add("RMSConf Processing " & Now.ToString("HH:mm:ss.ffff") & " " & objOrderConf.LocalOrderID)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Module
