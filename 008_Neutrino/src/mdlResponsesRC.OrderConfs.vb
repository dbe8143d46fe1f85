' Handles order-related replies from RC: order sent to the exchange, exchange confirmations,
' market-to-limit conversions, stop-loss triggers and order packet echoes. Each handler turns the
' received bytes into its structure with Bytes2Struct and writes a line to g_OrdLog. While
' gblVar.BooksDownloading is True, a message that did not come from the queue is only stored, raw
' bytes plus message code, in g_objConfs, and at most a message is shown. A call with bFromQueue
' True, or any call after the download, applies the message to the order or exercise book. It then
' tells any open strategy windows and passes the resulting DataRow to UpdConf.
Option Strict On
Imports ClientServer.mdlCommon
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports Neutrino.mdlCommon1

Partial Public Module mdlResponsesRC
#Region "messages from RC"
    Private at As ArrayList


    ''' <summary>
    ''' Handles notice that an order packet went to the exchange. The first branch only stores the
    ''' message in g_objConfs and may show a pending message. The second branch updates the book,
    ''' pushes the row to UpdConf and forwards the order with SendOrder2Client.
    ''' </summary>
    Public Sub ProcessOrderSentToExch(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            Dim stRecd As New OrderConf
            stRecd = CType(Bytes2Struct(BytesRecd, stRecd.GetType), OrderConf)

            ' Log lines are comma-separated: timestamp, handler name, structure text, download
            ' flag, queue flag, so queued and replayed passes of one message can be told apart.
            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderSentToExch," & stRecd.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            Dim sMsg As String = String.Empty
            ' Messages are stored only while books download and only when not already from the
            ' queue, so a replayed message is never stored twice.
            If gblVar.BooksDownloading = True AndAlso bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
                ' The order book object may not exist yet during the download, so a temporary
                ' clsMsgs builds the text instead.
                If g_objOrderBook Is Nothing Then
                    Dim objMsg As New clsMsgs
                    sMsg = objMsg.CreateMsgStr(stRecd, MsgCd)
                Else
                    sMsg = g_objOrderBook.CreateMsgStr(stRecd, MsgCd)
                End If
                If gblPref.SentToExch Then ShowConfMsg(sMsg, stRecd.Owner, stRecd.OrderRequesterCode, eConfMsgType.Pending, "ProcessOrderSentToExch")
            Else
                g_oOrdLog.Add("Intimation of Pkt Sent to Exch " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(stRecd.LocalOrderID))

                Dim dr As DataRow = Nothing
                ' ExPL selects the exercise book, otherwise the order book; both fill dr ByRef
                ' with the affected row.
                If stRecd.ExPL Then
                    sMsg = g_objExerciseBook.UpdateSentToExch(stRecd, MsgCd, dr)
                Else
                    sMsg = g_objOrderBook.UpdateSentToExch(stRecd, MsgCd, dr)
                End If

                ' A replayed message shows no popup, because the first pass may already have shown
                ' it while it was stored.
                If gblPref.SentToExch AndAlso bFromQueue = False Then ShowConfMsg(sMsg, stRecd.Owner, stRecd.OrderRequesterCode, eConfMsgType.Pending, "ProcessOrderSentToExch")

                ' dr stays Nothing when the book produced no row, and then UpdConf is skipped.
                If Not dr Is Nothing Then
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderSentToExch,dr at this stage is not nothing. Conf sent to Ord Book")
                    UpdConf(dr)
                Else
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderSentToExch,dr at this stage is NOTHING. Conf not sent to Ord Book")
                End If

                SendOrder2Client(stRecd)
                g_oOrdLog.Add("Sent2Exch Processing" & Now.ToString("HH:mm:ss.ffff") & " " & CStr(stRecd.LocalOrderID))
            End If
        Catch excep As Exception
            ErrorLog(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Handles an exchange confirmation. Besides updating the book, it feeds range algos and
    ''' strategy windows, records a text line in g_objConfMsgs, forwards the order to the client and
    ''' asks for fresh margin. LineNo is a breadcrumb bumped after each step and jumped to 20, 100
    ''' and 110 at section starts. ErrorLogNew reports it so a failure can be placed.
    ''' </summary>
    Public Sub ProcessOrderConfByExch(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Dim LineNo As Integer = 0
        ' sOptMsg gathers notes on values seen as missing and is appended to the error text.
        Dim sOptMsg As String = String.Empty
        Try

            Dim stRecd As New ExchConf
            LineNo += 1
            stRecd = CType(Bytes2Struct(BytesRecd, stRecd.GetType), ExchConf)

            LineNo += 1
            ' These error codes, the second only on the MCX commodity segment, have their message
            ' replaced with the self-trade text before it is logged or shown.
            If stRecd.ErrCode = 17080 OrElse (stRecd.ErrCode = 8029 AndAlso stRecd.Segment = ExchSegment.MCXComm) Then
                stRecd.Msg = "the Order could have resulted in self trade"
                g_oTest.Add("ExchConf:," & stRecd.Qty & "," & stRecd.TrdQty & ",?")
            End If

            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderConfByExch," & stRecd.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            LineNo += 1
            Dim dr As DataRow = Nothing
            Dim sMsg As String
            LineNo += 1
            If gblVar.BooksDownloading = True AndAlso bFromQueue = False Then
                g_oTest.Add("gblvar.BooksDownloading is True and bFromQueue is False")
                g_objConfs.Add(BytesRecd, MsgCd)
                If g_objOrderBook Is Nothing Then
                    Dim obj As New clsMsgs
                    sMsg = obj.CreateMsgStr(stRecd, MsgCd)
                Else
                    sMsg = g_objOrderBook.CreateMsgStr(stRecd, MsgCd)
                End If
                ShowExchConfMsg(sMsg, stRecd.Owner, stRecd.OrderRequesterCode, stRecd.ReqType, stRecd.Qty, MsgCd, stRecd._ExchOrderTime)
            Else

                ' The range algo registered under the confirmation's StratID sees it before any
                ' window does.
                If g_objRngAlgos.Contains(stRecd.StratID) Then g_objRngAlgos.Item(stRecd.StratID).OnExchConf(stRecd)
                LineNo += 1
                ' Strategy windows are told only for strategy orders (StratID not 0) or for modify
                ' requests. Each window is called only if it is open and not disposed.
                If stRecd.StratID <> 0 OrElse stRecd.ReqType = eRequestType.Modify Then
                    If Not g_ofrmSW2 Is Nothing AndAlso Not g_ofrmSW2.IsDisposed Then
                        g_ofrmSW2.OnExchConf(stRecd, MsgCd)
                        LineNo += 1
                    End If
                    If Not g_ofrmArb Is Nothing AndAlso Not g_ofrmArb.IsDisposed Then
                        g_ofrmArb.OnExchConf(stRecd)
                        LineNo += 1
                    End If
                    If Not g_ofrmTS Is Nothing AndAlso Not g_ofrmTS.IsDisposed Then
                        g_ofrmTS.OnExchConf(stRecd, MsgCd)
                        LineNo += 1
                    End If
                    If Not g_ofrmMMW Is Nothing AndAlso Not g_ofrmMMW.IsDisposed Then
                        g_ofrmMMW.OnExchConf(stRecd, MsgCd)
                        LineNo += 1
                    End If
                    If Not g_ofrmSSW Is Nothing AndAlso Not g_ofrmSSW.IsDisposed Then
                        g_ofrmSSW.OnExchConf(stRecd, MsgCd)
                        LineNo += 1
                    End If
                    If Not g_ofrmCMM Is Nothing AndAlso Not g_ofrmCMM.IsDisposed Then
                        g_ofrmCMM.OnExchConf(stRecd, MsgCd)
                        LineNo += 1
                    End If
                End If

                LineNo = 20

                g_oOrdLog.Add("Confirmation received at " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(stRecd.BrokerOrderID))
                LineNo += 1
                Dim lQty As Integer
                If MsgCd = MessageCodes.ExchConfMod Then
                    lQty = stRecd.Qty
                    If stRecd.OrderType = eOrderType.Sell Then lQty *= -1
                End If
                LineNo += 1
                If stRecd.ExPL Then
                    sMsg = g_objExerciseBook.UpdateConfByExch(stRecd, MsgCd, dr)
                Else
                    sMsg = g_objOrderBook.UpdateConfByExch(stRecd, MsgCd, dr)
                End If
                LineNo += 1
                ' If the book returned no text, the message is built straight from the structure.
                If sMsg = String.Empty Then sMsg = g_objOrderBook.CreateMsgStr(stRecd, MsgCd)

                ' Queued replays skip the popup so the same confirmation is not shown twice.
                If Not bFromQueue Then ShowExchConfMsg(sMsg, stRecd.Owner, stRecd.OrderRequesterCode, stRecd.ReqType, stRecd.Qty, MsgCd, stRecd._ExchOrderTime)

                LineNo = 100

                If IsNothing(stRecd.ExchOrderTime) Then sOptMsg &= ". stRecd.ExchOrderTime is nothing"
                If sMsg Is Nothing Then sOptMsg &= ". sMsg is nothing"
                ' Each g_objConfMsgs entry is the exchange order time as dd-MMM-yy HH:mm:ss, a
                ' pipe, then the trimmed message.
                g_objConfMsgs.Add(stRecd.ExchOrderTime.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim)

                LineNo += 1
                If Not dr Is Nothing Then
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderConfByExch,dr at this stage is not nothing. Conf send to Ord Book")
                    LineNo += 1
                    UpdConf(dr)
                    LineNo += 1
                Else
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrderConfByExch,dr at this stage is NOTHING. Conf not sent to Ord Book")
                    LineNo += 1
                End If

                LineNo = 110

                PlayAlert()
                LineNo += 1
                SendOrder2Client(stRecd)
                LineNo += 1
                g_oOrdLog.Add("ExchConf Processing finished " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(stRecd.BrokerOrderID))
                LineNo += 1

                ' Margin is requested for the confirmation's client with ExchSegment.None and
                ' False.
                RequestMargin(stRecd.ClientCode, ExchSegment.None, False)
                LineNo += 1

            End If
        Catch excep As Exception
            ErrorLogNew(excep, "Err on LnNo=" & CStr(LineNo) & sOptMsg)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a market order converted to a limit order. When the client code matches
    ''' gblVar.ClCdForOrder, it updates the arbitrage window and order book and shows the book's
    ''' message on the MDI form. For other clients it touches no book and only decides whether to
    ''' show a message.
    ''' </summary>
    Public Sub ProcessOrdConvMkt2Lmt(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            Dim stRecd As New MkttoLimit
            stRecd = CType(Bytes2Struct(BytesRecd, stRecd.GetType), MkttoLimit)

            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrdConvMkt2Lmt," & stRecd.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            Dim sMsg As String = String.Empty
            If gblVar.BooksDownloading = True AndAlso bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
                If g_objOrderBook Is Nothing Then
                    Dim objMsg As New clsMsgs
                    sMsg = objMsg.CreateMsgStr(stRecd, MsgCd)
                Else
                    sMsg = g_objOrderBook.CreateMsgStr(stRecd, MsgCd)
                End If
                ShowConfMsg(sMsg, stRecd.Owner, stRecd.OrderRequesterCode, eConfMsgType.Pending, "ProcessOrdConvMkt2Lmt")
            Else
                ' Only the client set in gblVar.ClCdForOrder gets its order book updated here.
                If stRecd.ClientCode = gblVar.ClCdForOrder Then
                    If Not g_ofrmArb Is Nothing AndAlso Not g_ofrmArb.IsDisposed Then g_ofrmArb.OnMkt2Lmt(stRecd)
                    Dim dr As DataRow = Nothing
                    ' The book's returned text goes straight to the MDI form's ShowConfMsg, so it
                    ' is shown even for queued replays.
                    g_objMDINeutrino.ShowConfMsg(g_objOrderBook.UpdateConfByExch(stRecd, MsgCd, dr), eConfMsgType.Pending, 0, True)
                    If Not dr Is Nothing Then
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrdConvMkt2Lmt,dr at this stage is not nothing. Conf send to Ord Book")
                        UpdConf(dr)
                    Else
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrdConvMkt2Lmt,dr at this stage is NOTHING. Conf not sent to Ord Book")
                    End If
                Else

                    Dim bShow As Boolean
                    ' Show rules in order: own requests and sub-broker admins always see it.
                    ' Otherwise the suppress preference hides it unless the broker may view all
                    ' clients' books. For example, SupressConfMsgs True with
                    ' GetAllClientsDataForBooks True still shows it.
                    If stRecd.OrderRequesterCode = gblVar.UserID OrElse gblVar.ClientType = BrokerTypes.Sub_Broker_Admin Then
                        'show
                        bShow = True
                    ElseIf gblPref.SupressConfMsgs AndAlso gBrokerRights.GetAllClientsDataForBooks = False Then
                        'supress
                        bShow = False
                    Else
                        'show
                        bShow = True
                    End If

                    If bShow Then
                        sMsg = g_objOrderBook.CreateMsgStr(stRecd, MsgCd)
                        If Not bFromQueue Then ShowConfMsg(sMsg, stRecd.Owner, stRecd.OrderRequesterCode, eConfMsgType.Pending, "ProcessOrdConvMkt2Lmt")
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrdConvMkt2Lmt,ConfMsg created from structure as stRecd.ClientCode=" & stRecd.ClientCode & " and gblVar.ClientCode=" & gblVar.ClientCode)
                    End If
                End If
                ' The alert plays in both branches, even when the message was suppressed.
                PlayAlert()

            End If
        Catch excep As Exception
            ErrorLog(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a stop-loss trigger, which arrives as a TradeConf. Outside the download, range algos
    ''' and strategy windows are told first, then the order book records the trigger, and the row
    ''' and order follow the same path as an exchange confirmation. LineNo marks sections at 11, 21,
    ''' 31, 41, 51, 55 and 61 for the error log.
    ''' </summary>
    Public Sub ProcessSLTrigg(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Dim LineNo As Integer = 0
        Try
            Dim stRecd As New TradeConf
            LineNo += 1
            stRecd = CType(Bytes2Struct(BytesRecd, stRecd.GetType), TradeConf)

            LineNo += 1
            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessSLTrigg," & stRecd.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            LineNo += 1
            Dim sMsg As String = String.Empty

            LineNo += 1
            ' Unlike the other handlers, this one returns early after storing, so the rest of the
            ' method needs no Else.
            If gblVar.BooksDownloading = True AndAlso bFromQueue = False Then
                LineNo = 11
                g_objConfs.Add(BytesRecd, MsgCd)

                LineNo += 1
                If g_objOrderBook Is Nothing Then
                    Dim objMsg As New clsMsgs
                    sMsg = objMsg.CreateMsgStr(stRecd, MsgCd)
                Else
                    sMsg = g_objOrderBook.CreateMsgStr(stRecd, MsgCd)
                End If

                LineNo += 1
                ShowConfMsg(sMsg, stRecd.Owner, stRecd.OrderRequesterCode, eConfMsgType.Pending, "ProcessSLTrigg", stRecd._ExchTradeTime)

                LineNo += 1
                Exit Sub
            End If

            ' A trigger arriving during the download is only queued here. The replay then runs
            ' the algo, windows and book update.
            If g_objRngAlgos.Contains(stRecd.StratID) Then
                LineNo = 21
                g_objRngAlgos.Item(stRecd.StratID).OnSLTrigger(stRecd)
            End If
            ' Windows hear of the trigger only for strategy orders; StratID 0 skips them all.
            If stRecd.StratID <> 0 Then
                LineNo = 31
                If Not g_ofrmSW2 Is Nothing AndAlso Not g_ofrmSW2.IsDisposed Then g_ofrmSW2.OnSLTrigger(stRecd)
                If Not g_ofrmArb Is Nothing AndAlso Not g_ofrmArb.IsDisposed Then g_ofrmArb.OnSLTrigger(stRecd)
                If Not g_ofrmTS Is Nothing AndAlso Not g_ofrmTS.IsDisposed Then g_ofrmTS.OnSLTrigger(stRecd)
                If Not g_ofrmMMW Is Nothing AndAlso Not g_ofrmMMW.IsDisposed Then g_ofrmMMW.OnSLTrigger(stRecd)
                If Not g_ofrmSSW Is Nothing AndAlso Not g_ofrmSSW.IsDisposed Then g_ofrmSSW.OnSLTrigger(stRecd)
            End If

            LineNo = 41
            Dim dr As DataRow = Nothing
            LineNo += 1
            sMsg = g_objOrderBook.UpdateSLTriggered(stRecd, MsgCd, dr)

            LineNo += 1
            ' A blank or whitespace-only message from the book is rebuilt from the structure.
            If sMsg.Trim = String.Empty Then sMsg = g_objOrderBook.CreateMsgStr(stRecd, MsgCd)

            LineNo += 1
            If Not bFromQueue Then ShowConfMsg(sMsg, stRecd.Owner, stRecd.OrderRequesterCode, eConfMsgType.Pending, "ProcessSLTrigg", stRecd._ExchTradeTime)

            LineNo += 1
            ' Uses the exchange trade time, not an order time, as the entry's timestamp.
            g_objConfMsgs.Add(stRecd.ExchTradeTime.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim)

            LineNo += 1
            If Not dr Is Nothing Then
                LineNo = 51
                g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessSLTrigg,dr at this stage is not nothing. Conf send to Ord Book")
                LineNo += 1
                UpdConf(dr)
                LineNo += 1
            Else
                LineNo = 55
                g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessSLTrigg,dr at this stage is NOTHING. Conf not sent to Ord Book")
            End If

            LineNo = 61
            PlayAlert()
            LineNo += 1
            SendOrder2Client(stRecd)
            LineNo += 1

        Catch excep As Exception
            ErrorLogNew(excep, "Err on LnNo: " & CStr(LineNo))
        End Try
    End Sub
    ''' <summary>
    ''' Handles an order request echoed back. After the download, or on replay, it adds the request
    ''' to the order book under its client code and to the report and order-book windows if they are
    ''' open.
    ''' </summary>
    Public Sub ProcessOrdPktResp(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            Dim stRecd As New OrderRequest
            stRecd = CType(Bytes2Struct(BytesRecd, stRecd.GetType), OrderRequest)

            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrdPktResp," & stRecd.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            If gblVar.BooksDownloading = True AndAlso bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
            Else
                g_objOrderBook.Add(stRecd.ClientCode, stRecd)
                If Not g_objFrmReport Is Nothing AndAlso g_objFrmReport.IsDisposed = False Then g_objFrmReport.AddOrder(stRecd)
                If Not g_objFrmOrdBook Is Nothing AndAlso g_objFrmOrdBook.IsDisposed = False Then g_objFrmOrdBook.AddOrder(stRecd)
            End If
        Catch excep As Exception
            ErrorLog(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Like ProcessOrdPktResp, but requests for any client other than gblVar.ClientCode are dropped
    ''' before the book is touched, and no window is updated.
    ''' </summary>
    Public Sub ProcessOrdConfPktResp(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            Dim stRecd As New OrderRequest
            stRecd = CType(Bytes2Struct(BytesRecd, stRecd.GetType), OrderRequest)

            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessOrdConfPktResp," & stRecd.ToString & "," & gblVar.BooksDownloading & "," & bFromQueue)

            If gblVar.BooksDownloading = True AndAlso bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
            Else
                If stRecd.ClientCode <> gblVar.ClientCode Then Exit Sub
                g_objOrderBook.Add(stRecd.ClientCode, stRecd)
                Dim stRepCMQuick As New ExchConf
            End If
        Catch excep As Exception
            ErrorLog(excep)
        End Try
    End Sub
#End Region

End Module
