' Handles incoming spread-order and trade status messages by deserializing each raw byte buffer
' into its message structure, updating the matching in-memory book, and then refreshing any open
' report windows, the message bar and the confirmation message list. The spread-order handlers
' share one gate: while books are still downloading, live messages are parked in g_objConfs with
' their code instead of being applied, and only a call with bFromQueue True gets past that gate.
' Each book update returns the display text and hands back the affected row through r, which is
' then pushed to the open forms. Every handler catches and logs its own exceptions, so a failure
' skips only the remaining steps of that message.
Imports GalneVex.Custom
Imports GalneVex.Custom.MessageCodes
Imports ClientServer.mdlCommon
Imports System.Data
Imports System.Windows.Forms
Partial Public Module mdlResponsesRC

    ''' <summary>
    ''' Applies a new spread order request: the decoded request is added to the spread order book
    ''' under its client code, then shown in whichever of the two report forms are open and not
    ''' disposed.
    ''' </summary>
    Public Sub ProcessSpdOrdReqResp(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            ' `And` evaluates both sides, and the result is the same as a short-circuit test here.
            ' A message arriving during a download is stored raw and left unapplied, so the books
            ' are not updated ahead of the download. A later call with bFromQueue True skips this
            ' test, so any replay of g_objConfs must pass True or the message would be parked
            ' again.
            If gblVar.BooksDownloading = True And bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
                Exit Sub
            End If
            Dim RptCls As SPDOrderRequest = Nothing

            ' The fresh instance is only used for GetType so that Bytes2Struct knows which layout
            ' to fill; it is then replaced by the decoded copy.
            RptCls = New SPDOrderRequest()
            RptCls = CType(Bytes2Struct(BytesRecd, RptCls.GetType()), SPDOrderRequest)

            Dim r As DataRow
            ' The returned row is not used here; the forms take the decoded request directly.
            r = g_objSpdOrderBook.Add(RptCls.ClientCode, RptCls)
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                g_objFrmReport.AddSpdOrder(RptCls)
            End If
            If Not g_objFrmSPDOrdBook Is Nothing AndAlso Not g_objFrmSPDOrdBook.IsDisposed Then
                g_objFrmSPDOrdBook.AddSpdOrder(RptCls)
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Records the broker's acknowledgement of a spread order, logging a timestamp before and after
    ''' so the processing time per LocalOrderID can be read from the order log.
    ''' </summary>
    Public Sub ProcessSPDOrderRecdByBroker(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            If gblVar.BooksDownloading = True And bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
                Exit Sub
            End If

            Dim RC As SpdOrderConf = Nothing
            RC = New SpdOrderConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), SpdOrderConf)

            g_oOrdLog.Add("Ack of Broker Receipt " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalOrderID))

            Dim r As DataRow = Nothing
            Dim sMsg As String = String.Empty
            ' The book builds the display text and, when it finds the order, returns the changed
            ' row in r; r stays Nothing otherwise, and the form refresh below is skipped.
            sMsg = g_objSpdOrderBook.UpdateRecdByBroker(RC, MsgCd, r)

            ' The popup depends on the user's preference, but the confirmation list below always
            ' receives the message, stamped with GetDate.
            If gblPref.RecdByBroker = True Then
                g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False)
            End If

            g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())
            If Not r Is Nothing Then
                UpdSPDConf(r)
            End If
            g_oOrdLog.Add("Processing of Broker Receipt " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalOrderID))

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Records the risk check result for a spread order in the same sequence as the broker
    ''' acknowledgement.
    ''' </summary>
    Public Sub ProcessSpdOrderChkdByRMS(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            If gblVar.BooksDownloading = True And bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
                Exit Sub
            End If
            Dim RC As SpdOrderConf = Nothing
            RC = New SpdOrderConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), SpdOrderConf)

            g_oOrdLog.Add("RMS process confirmation " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalOrderID))

            Dim sMsg As String = String.Empty
            Dim r As DataRow = Nothing
            sMsg = g_objSpdOrderBook.UpdateChkdByRMS(RC, MsgCd, r)

            ' A rejection is always shown, whatever the preference. A pass is shown only when
            ' PassedByRMS is set. Any other status is not shown, though it is still added to the
            ' confirmation list.
            If ((gblPref.PassedByRMS = True AndAlso RC.Status = rmsStatus.Passed) OrElse RC.Status = rmsStatus.Rejected) Then
                g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False)
            End If
            g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())

            If Not r Is Nothing Then
                UpdSPDConf(r)
            End If

            g_oOrdLog.Add("RMSConf Processing " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalOrderID))
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Records that the spread order packet went out to the exchange, shown only when the
    ''' SentToExch preference is set.
    ''' </summary>
    Public Sub ProcessSpdOrderSentToExch(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            If gblVar.BooksDownloading = True And bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
                Exit Sub
            End If
            Dim RC As SpdOrderConf = Nothing
            RC = New SpdOrderConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), SpdOrderConf)

            g_oOrdLog.Add("Intimation of Pkt Sent to Exch " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalOrderID))
            Dim sMsg As String = String.Empty
            Dim r As DataRow = Nothing
            sMsg = g_objSpdOrderBook.UpdateSentToExch(RC, MsgCd, r)

            If gblPref.SentToExch = True Then
                g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False)
            End If
            g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())

            If Not r Is Nothing Then
                UpdSPDConf(r)
            End If

            g_oOrdLog.Add("Sent2Exch Processing" & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalOrderID))
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Applies the exchange confirmation for a spread order. Unlike the earlier stages, the message
    ''' is always shown and carries the exchange's own order time, which is also used to stamp the
    ''' confirmation list entry. It ends with a margin request for the client and segment so that
    ''' margin figures follow the confirmed order.
    ''' </summary>
    Public Sub ProcessSPDOrderConfByExch(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Try
            If gblVar.BooksDownloading = True And bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
                Exit Sub
            End If

            Dim RC As SPDExchConf = Nothing
            RC = New SPDExchConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), SPDExchConf)

            g_oOrdLog.Add("Confirmation received at " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.BrokerOrderID))
            ' qty is only filled for OrdReqConfByExch, and nothing below reads it.
            Dim qty As Integer
            If MsgCd = MessageCodes.OrdReqConfByExch Then
                qty = RC.Qty
                If RC.Leg1OrderType = eOrderType.Sell Then qty = qty * -1
                If RC.Leg2OrderType = eOrderType.Sell Then qty = qty * -1
            End If
            Dim r As DataRow = Nothing
            Dim sMsg As String = String.Empty
            sMsg = g_objSpdOrderBook.UpdateConfByExch(RC, MsgCd, r)

            ' The exchange time is passed through _ExchOrderTime, while the list entry formats
            ' ExchOrderTime.
            g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False, RC._ExchOrderTime)
            g_objConfMsgs.Add(RC.ExchOrderTime.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())

            If Not r Is Nothing Then
                UpdSPDConf(r)
            End If

            g_oOrdLog.Add("ExchConf Processing finished " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.BrokerOrderID))
            RequestMargin(RC.ClientCode, RC.Segment)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Pushes an updated spread order row into the spread order book form and the report form. For
    ''' each open form, a True return from UpdConf is treated as a failed update, as the log text
    ''' shows. The form window is then reopened and the update tried again, for at most three calls
    ''' per form.
    ''' </summary>
    Private Sub UpdSPDConf(ByVal dr As DataRow)
        Try
            If dr Is Nothing Then Exit Sub
            If Not g_objFrmSPDOrdBook Is Nothing AndAlso Not g_objFrmSPDOrdBook.IsDisposed Then
                Dim tryno As Integer = 0
                Dim bUpd As Boolean = False
                ' Trace of repeated failure: calls 1, 2 and 3 return True, and tryno becomes 1, 2
                ' and 3. The window is reopened after each of those calls, including the third,
                ' and the loop then stops at tryno = 3. A False on any call ends the loop at once.
                Do
                    bUpd = g_objFrmSPDOrdBook.UpdConf(dr)
                    tryno += 1
                    If bUpd = True Then
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",SpdOrdConf failed to update. Reopening SpdOrd Book")
                        g_objMDINeutrino.ReOpenRepWnd(eRepType.SpdOrdRep)
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",Trying again after reopening SpdOrd Book. Tryno=" & tryno)
                    End If
                Loop While bUpd = True AndAlso tryno < 3
            End If
            ' The report form gets the same retry loop, but reopens with -1 in place of the spread
            ' order report type. Its log text still names the spread order book.
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                Dim tryno As Integer = 0
                Dim bUpd As Boolean = False
                Do
                    bUpd = g_objFrmReport.UpdConf(dr)
                    tryno += 1
                    If bUpd = True Then
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",SpdOrdConf failed to update. Reopening SpdOrd Book")
                        g_objMDINeutrino.ReOpenRepWnd(-1)
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",Trying again after reopening SpdOrd Book. Tryno=" & tryno)
                    End If
                Loop While bUpd = True AndAlso tryno < 3
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Trade handlers have no download gate or queue flag, so they apply every message at once.
    ''' Each one decodes a TradeReqConf, updates the trade history book, and passes the changed row
    ''' to UpdTrdConf.
    ''' </summary>
    Public Sub ProcessTradeRecdByBroker(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim RC As TradeReqConf = Nothing
            RC = New TradeReqConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), TradeReqConf)
            g_oOrdLog.Add("Ack of Broker Receipt " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalTradeID))

            Dim r As DataRow = Nothing
            Dim sMsg As String = String.Empty
            sMsg = g_objTradeHistoryBook.UpdateRecdByBroker(RC, MsgCd, r)

            ' Gated by the same RecdByBroker preference as the spread order acknowledgement.
            If gblPref.RecdByBroker = True Then
                g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False)
            End If
            g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())
            If Not r Is Nothing Then
                UpdTrdConf(r)
            End If
            g_oOrdLog.Add("Processing of Broker Receipt " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalTradeID))

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub

    ''' <summary>
    ''' A trade error is always shown. Afterwards, the margin for the client and segment is
    ''' requested again, as after an exchange confirmation.
    ''' </summary>
    Public Sub ProcessTradeError(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim RC As TradeReqConf = Nothing
            RC = New TradeReqConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), TradeReqConf)

            Dim r As DataRow = Nothing
            Dim sMsg As String = String.Empty
            sMsg = g_objTradeHistoryBook.UpdateTradeError(RC, MsgCd, r)

            g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False)

            g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())
            If Not r Is Nothing Then
                UpdTrdConf(r)
            End If
            RequestMargin(RC.ClientCode, RC.Segment)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same display rule as the spread order risk check: a rejection is always shown, a
    ''' pass only with PassedByRMS set.
    ''' </summary>
    Public Sub ProcessTradeChkdByRMS(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim RC As TradeReqConf = Nothing
            RC = New TradeReqConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), TradeReqConf)

            Dim sMsg As String = String.Empty
            Dim r As DataRow = Nothing
            sMsg = g_objTradeHistoryBook.UpdateChkdByRMS(RC, MsgCd, r)

            If ((gblPref.PassedByRMS = True AndAlso RC.Status = rmsStatus.Passed) OrElse RC.Status = rmsStatus.Rejected) Then
                g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False)
            End If

            g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())
            If Not r Is Nothing Then
                UpdTrdConf(r)
            End If

            g_oOrdLog.Add("RMSConf Processing " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalTradeID))
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub
    ''' <summary>
    ''' The exchange receipt of a trade uses the RecdByBroker preference and the same log wording as
    ''' the broker receipt. Only the book method called differs.
    ''' </summary>
    Public Sub ProcessTradeRecdByExch(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim RC As TradeReqConf = Nothing
            RC = New TradeReqConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), TradeReqConf)
            g_oOrdLog.Add("Ack of Broker Receipt " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalTradeID))

            Dim r As DataRow = Nothing
            Dim sMsg As String = String.Empty
            sMsg = g_objTradeHistoryBook.UpdateRecdByExch(RC, MsgCd, r)

            If gblPref.RecdByBroker = True Then
                g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False)
            End If
            g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())
            If Not r Is Nothing Then
                UpdTrdConf(r)
            End If

            g_oOrdLog.Add("Processing of Broker Receipt " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.LocalTradeID))
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Completes a trade on exchange confirmation. The message is always shown with the exchange
    ''' trade time, the confirmation list is stamped with that same time, and an alert is played
    ''' after the form refresh. The margin request comes last, after the closing log entry.
    ''' </summary>
    Public Sub ProcessTradeConfByExch(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim RC As TrdExchConf = Nothing
            RC = New TrdExchConf()
            RC = CType(Bytes2Struct(BytesRecd, RC.GetType()), TrdExchConf)
            g_oOrdLog.Add("Confirmation received at " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.BrokerTradeID))

            Dim r As DataRow = Nothing
            Dim sMsg As String = String.Empty
            sMsg = g_objTradeHistoryBook.UpdateConfByExch(RC, MsgCd, r)

            g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True, False, RC._ExchTradeTime)
            g_objConfMsgs.Add(RC.ExchTradeTime.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())

            If Not r Is Nothing Then
                UpdTrdConf(r)
            End If
            ' Reached only when all earlier steps succeed; an exception before this point skips
            ' the alert, the closing log and the margin request.
            PlayAlert()
            g_oOrdLog.Add("ExchConf Processing finished " & Now.ToString("HH:mm:ss.ffff") & " " & CStr(RC.BrokerTradeID))
            RequestMargin(RC.ClientCode, RC.Segment)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)

        End Try

    End Sub
End Module
