' Handles trade confirmations, product-type changes and spread-order errors arriving as raw bytes,
' and routes them into the in-memory books, strategy handlers and open report windows.
' ProcessTradeConf is the main path: it decodes the struct, defers it into g_objConfs while books
' are downloading, and otherwise updates the trade book, order or spread book, net position and
' every live window in a fixed order. The shared helpers AddTrade, UpdNetPosn and UpdConf retry a
' report-window call up to three times, reopening the window between attempts. ShowConfMsg decides
' whether a confirmation is shown to this user, but always records it in g_objConfMsgs.
Imports GalneVex.Custom
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports GalneVex
Imports Neutrino.mdlCommon1
Imports ClientServer.mdlCommon
Imports Neutrino.mdlResponsesAPI
Imports ClassLibrary

Partial Public Module mdlResponsesRC

#Region "Globals"
#End Region

    ''' <summary>
    ''' bFromQueue marks a confirmation replayed from g_objConfs; such calls skip the download-time
    ''' deferral below and suppress the on-screen trade message, but still run alerts, client
    ''' forwarding and the margin call.
    ''' </summary>
    Sub ProcessTradeConf(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        ' lineNo is only a breadcrumb for the error log; the jumps to 10, 20, 40, 50 and 100 mark
        ' sections, so a logged value such as 23 means the failure happened after the six
        ' strategy-form checks and the spread-book lookup.
        Dim stTradeConf As New TradeConf, lineNo As Integer = 0, sMsg As String
        Try
            lineNo += 1
            stTradeConf = Bytes2Struct(BytesRecd, stTradeConf.GetType())
            lineNo += 1
            g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",ProcessTradeConf," & stTradeConf.ToString() & "," & gblVar.BooksDownloading & "," & bFromQueue)
            lineNo += 1
            Dim bIsNewTrd As Boolean
            lineNo += 1
            ' While books are still downloading, a live confirmation is only stored in g_objConfs
            ' and announced; no book, position or window is touched, so the trade must be
            ' processed later by a call with bFromQueue set to True.
            If gblVar.BooksDownloading = True AndAlso bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
                ' The order book may not exist yet during a download, so a fresh clsMsgs instance
                ' builds the message text instead.
                If g_objOrderBook Is Nothing Then
                    sMsg = New clsMsgs().CreateMsgStr(stTradeConf, MsgCd)
                Else
                    sMsg = g_objOrderBook.CreateMsgStr(stTradeConf, MsgCd)
                End If
                ShowTrdConfMsg(sMsg, stTradeConf.Owner, stTradeConf.OrderRequesterCode, MsgCd, stTradeConf._ExchTradeTime)
            Else
                lineNo += 1
                bIsNewTrd = g_objTradeBook.Add(stTradeConf)

                lineNo += 1
                If bIsNewTrd = True Then
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "," & stTradeConf.ExchOrderID & "," & stTradeConf.ExchTradeID & ",is new Trade")

                    lineNo += 1
                    lineNo += 1
                    ' An algo registered under the trade's StratID gets the fill before any book
                    ' or window is updated.
                    If g_objRngAlgos.Contains(stTradeConf.StratID) = True Then
                        g_objRngAlgos.Item(stTradeConf.StratID).OnTradeConf(stTradeConf)
                    End If
                    lineNo = 10
                    ' Strategy forms are notified only for trades tagged with a strategy; each
                    ' form is skipped when it is Nothing or already disposed.
                    If stTradeConf.StratID <> eAlgoStrat.None Then
                        If g_ofrmSW2 IsNot Nothing AndAlso g_ofrmSW2.IsDisposed = False Then g_ofrmSW2.OnTradeConf(stTradeConf)
                        lineNo += 1
                        If g_ofrmArb IsNot Nothing AndAlso g_ofrmArb.IsDisposed = False Then g_ofrmArb.OnTradeConf(stTradeConf)
                        lineNo += 1
                        If g_ofrmTS IsNot Nothing AndAlso g_ofrmTS.IsDisposed = False Then g_ofrmTS.OnTradeConf(stTradeConf)
                        lineNo += 1
                        If g_ofrmMMW IsNot Nothing AndAlso g_ofrmMMW.IsDisposed = False Then g_ofrmMMW.OnTradeConf(stTradeConf)
                        lineNo += 1
                        If g_ofrmSSW IsNot Nothing AndAlso g_ofrmSSW.IsDisposed = False Then g_ofrmSSW.OnTradeConf(stTradeConf)
                        lineNo += 1
                        If g_ofrmCMM IsNot Nothing AndAlso g_ofrmCMM.IsDisposed = False Then g_ofrmCMM.OnTradeConf(stTradeConf)
                        lineNo += 1
                    End If
                    lineNo = 20
                    Dim bIsSpdML As Boolean

                    ' The spread book is checked by the exchange order ID as a string; a match
                    ' routes the update there and skips the exercise book and the order-book log
                    ' line, while a miss updates both the regular order book and the exercise
                    ' book.
                    bIsSpdML = g_objSpdOrderBook.ContainsEOI(stTradeConf.ExchOrderID.ToString)
                    lineNo += 1
                    If bIsSpdML = True Then
                        sMsg = g_objSpdOrderBook.UpdateTradeConf(stTradeConf, MsgCd)
                        lineNo += 1
                    Else
                        sMsg = g_objOrderBook.UpdateTradeConf(stTradeConf, MsgCd)
                        g_objExerciseBook.UpdateTradeConf(stTradeConf)
                        lineNo += 1
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "," & stTradeConf.ExchOrderID & "," & stTradeConf.ExchTradeID & ",Updated OrderBook class")
                        lineNo += 1
                    End If
                    ' Net position is updated for both spread and regular trades, and before the
                    ' report windows below, so UpdNetPosn redraws figures that already include
                    ' this fill.
                    g_objNetPosn.AddUpdateOnTrdConf(stTradeConf)
                    lineNo += 1
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "," & stTradeConf.ExchOrderID & "," & stTradeConf.ExchTradeID & ",Updated NetPosn class")
                    lineNo += 1
                    ' The general report window receives both the trade row and a net-position
                    ' refresh; the order, trade and spread windows get only the trade, and the
                    ' net-position window only the refresh.
                    If g_objFrmReport IsNot Nothing AndAlso g_objFrmReport.IsDisposed = False Then
                        AddTrade(g_objFrmReport, stTradeConf, eRepType.Unknown)
                        UpdNetPosn(g_objFrmReport, eRepType.Unknown)
                    End If
                    lineNo += 1
                    If g_objFrmOrdBook IsNot Nothing AndAlso g_objFrmOrdBook.IsDisposed = False Then
                        AddTrade(g_objFrmOrdBook, stTradeConf, eRepType.Order)
                    End If
                    lineNo += 1
                    If g_objFrmTrdBook IsNot Nothing AndAlso g_objFrmTrdBook.IsDisposed = False Then
                        AddTrade(g_objFrmTrdBook, stTradeConf, eRepType.Trade)
                    End If
                    lineNo += 1
                    If g_objFrmNetPosn IsNot Nothing AndAlso g_objFrmNetPosn.IsDisposed = False Then
                        UpdNetPosn(g_objFrmNetPosn, eRepType.NetPosn)
                    End If
                    lineNo += 1
                    If g_objFrmSPDOrdBook IsNot Nothing AndAlso g_objFrmSPDOrdBook.IsDisposed = False Then
                        AddTrade(g_objFrmSPDOrdBook, stTradeConf, eRepType.SpreadOrdBk, True)
                    End If
                    lineNo += 1
                    ' The trade's order type, traded quantity and IMOrderID are passed to
                    ' g_objAbacus.PlaceNewOrderOnTrd whenever that object exists, with no strategy
                    ' check.
                    If g_objAbacus IsNot Nothing Then
                        g_objAbacus.PlaceNewOrderOnTrd(stTradeConf.OrderType, stTradeConf.TrdQty, stTradeConf.IMOrderID)
                    End If
                    lineNo = 40
                    ' Every market-depth window open for the traded token refreshes its position
                    ' detail; entries that come back as Nothing are skipped.
                    If g_objMDWnds.Exists(stTradeConf.Token) = True Then
                        Dim iKey As Integer, objMD As frmMarketDepth, lKeys As ArrayList
                        lKeys = g_objMDWnds.GetIDs(stTradeConf.Token)
                        lineNo += 1
                        If lKeys IsNot Nothing AndAlso lKeys.Count > 0 Then
                            lineNo = 50
                            For Each iKey In lKeys
                                objMD = g_objMDWnds.Item(iKey)
                                If objMD Is Nothing = False Then objMD.UpdatePosnDetail(stTradeConf.Token)
                            Next
                        End If
                        lineNo += 1
                    End If
                Else
                    lineNo = 100
                    sMsg = g_objOrderBook.CreateMsgStr(stTradeConf, MsgCd)
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "," & stTradeConf.ExchOrderID & "," & stTradeConf.ExchTradeID & ",is NOT new Trade")
                    lineNo += 1
                End If
                ' If the book update produced a blank message, it is rebuilt from the regular
                ' order book's CreateMsgStr so the trade message is never empty.
                If sMsg.Trim() = String.Empty Then
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "," & stTradeConf.ExchOrderID & "," & stTradeConf.ExchTradeID & ",Msg string was empty at this stage")
                    lineNo += 1
                    sMsg = g_objOrderBook.CreateMsgStr(stTradeConf, MsgCd)
                End If
                lineNo += 1
                ' The alert, SendOrder2Client and RequestMargin below run for replayed and
                ' repeated trades alike; only the on-screen message depends on bFromQueue.
                If bFromQueue = False Then
                    ShowTrdConfMsg(sMsg, stTradeConf.Owner, stTradeConf.OrderRequesterCode, MsgCd, stTradeConf._ExchTradeTime)
                End If
                PlayAlert()
                lineNo += 1
                SendOrder2Client(stTradeConf)
                lineNo += 1
                ' RequestMargin is called for the trade's client code with ExchSegment.NSECurr and
                ' False, whatever the trade's own segment.
                RequestMargin(stTradeConf.ClientCode, ExchSegment.NSECurr, False)
                lineNo += 1
            End If
        Catch ex As Exception
            ErrorLogNew(ex, "Err on LineNo=" & lineNo)
        End Try
    End Sub

    ''' <summary>
    ''' Calls frm.AddTrade at most three times: the loop ends when a call returns False or after the
    ''' third call, and each True result reopens the window of RepType through ReOpenRepWnd before
    ''' the next attempt. For example, results True, True, True give three calls and three
    ''' reopenings; a first False gives one call.
    ''' </summary>
    Private Sub AddTrade(ByVal frm As frmReport, ByVal stRecd As TradeConf, ByVal RepType As eRepType, Optional ByVal bSpdOrd As Boolean = False)
        Dim bSuccess As Boolean, iTry As Integer
        Try
            iTry = 0
            bSuccess = False
            While True
                bSuccess = frm.AddTrade(stRecd, bSpdOrd)
                iTry += 1
                If bSuccess = True Then
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",Trade failed to update. Reopening Trade Book")
                    g_objMDINeutrino.ReOpenRepWnd(RepType)
                    g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",Trying again after reopening Trade Book. Tryno=" & iTry)
                End If
                If bSuccess = False OrElse iTry >= 3 Then Exit While
            End While
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same bounded loop as AddTrade around frm.UpdNetPosn, but also checks the form
    ''' itself, so a Nothing or disposed form is a no-op.
    ''' </summary>
    Private Sub UpdNetPosn(ByVal frm As frmReport, ByVal RepType As eRepType)
        Dim bSuccess As Boolean, iTry As Integer
        Try
            If frm IsNot Nothing AndAlso frm.IsDisposed = False Then
                iTry = 0
                bSuccess = False
                While True
                    bSuccess = frm.UpdNetPosn()
                    iTry += 1
                    If bSuccess = True Then
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",NetPosn failed to update. Reopening NetPosn")
                        g_objMDINeutrino.ReOpenRepWnd(RepType)
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",Trying again after reopening NetPosn. Tryno=" & iTry)
                    End If
                    If bSuccess = False OrElse iTry >= 3 Then Exit While
                End While
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pushes an order-confirmation row to the order book window and then the general report
    ''' window; the overload checks each window, so a closed window is skipped.
    ''' </summary>
    Public Sub UpdConf(ByVal dr As DataRow)
        Try
            If dr IsNot Nothing Then
                'if an order window is open for that client ...
                UpdConf(dr, g_objFrmOrdBook, eRepType.Order)
                UpdConf(dr, g_objFrmReport, eRepType.Unknown)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same three-attempt loop as AddTrade, driven by frm.UpdConf(dr), and only when frm
    ''' exists and is not disposed.
    ''' </summary>
    Public Sub UpdConf(ByVal dr As DataRow, ByVal frm As frmReport, ByVal RepType As eRepType)
        Dim bSuccess As Boolean, iTry As Integer
        Try
            If frm IsNot Nothing AndAlso frm.IsDisposed = False Then
                iTry = 0
                bSuccess = False
                While True
                    bSuccess = frm.UpdConf(dr)
                    iTry += 1
                    If bSuccess = True Then
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",OrdConf failed to update. Reopening Order Window")
                        g_objMDINeutrino.ReOpenRepWnd(RepType)
                        g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & ",Trying again after reopening Order Window. Tryno=" & iTry)
                    End If
                    If bSuccess = False OrElse iTry >= 3 Then Exit While
                End While
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pushes a changed trade row to the trade book and general report windows directly, with no
    ''' retry or reopening.
    ''' </summary>
    Private Sub UpdTrdConf(ByVal dr As DataRow)
        Try
            If dr IsNot Nothing Then
                If g_objFrmTrdBook IsNot Nothing AndAlso g_objFrmTrdBook.IsDisposed = False Then
                    g_objFrmTrdBook.UpdTrdConf(dr)
                End If
                If g_objFrmReport IsNot Nothing AndAlso g_objFrmReport.IsDisposed = False Then
                    g_objFrmReport.UpdTrdConf(dr)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' dr starts as Nothing and is handed to UpdateProdType; the windows below receive whatever dr
    ''' holds afterwards, and full order and trade books are then requested again.
    ''' </summary>
    Sub ProcessChgProdType(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Dim stChgProdType As New ChgProdTypeConf, sMsg As String, dr As DataRow = Nothing
        Try
            stChgProdType = Bytes2Struct(BytesRecd, stChgProdType.GetType())
            sMsg = g_objOrderBook.UpdateProdType(stChgProdType, dr)
            g_objMDINeutrino.ShowConfMsg(sMsg, eConfMsgType.Info, 0, True)
            ' The confirmation log line is stamped with GetDate, not with an exchange time.
            g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())

            If g_objFrmOrdBook IsNot Nothing AndAlso g_objFrmOrdBook.IsDisposed = False Then
                g_objFrmOrdBook.UpdProdType(dr)
            End If
            If g_objFrmReport IsNot Nothing AndAlso g_objFrmReport.IsDisposed = False Then
                g_objFrmReport.UpdProdType(dr)
            End If
            g_objMDINeutrino.ShowMsg("Requested OrdBk, TrdBk on ProcessChgProdType", eMsgType.SysMsg, True)
            RequestOrdTrdBook(False)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A confirmation is shown when this user placed or owns the order, when the client is broker
    ''' type, or when suppression does not apply. Example: SupressConfMsgs True,
    ''' GetAllClientsDataForBooks False, a non-broker client and another user's order gives "not
    ''' shown". Either way the decision inputs are logged with sProc.
    ''' </summary>
    Private Sub ShowConfMsg(ByVal sMsg As String, ByVal sOwner As String, ByVal OrdReqCode As String, ByVal MsgType As eConfMsgType, ByVal sProc As String, Optional ByVal ExchTime As Integer = 0)
        Dim sTime As String
        Try
            If OrdReqCode = gblVar.UserID OrElse sOwner = gblVar.UserID OrElse gblVar.ClientType = eClientType.eBrokerType _
               OrElse Not (gblPref.SupressConfMsgs = True AndAlso gBrokerRights.GetAllClientsDataForBooks = False) Then
                g_objMDINeutrino.ShowConfMsg(sMsg, MsgType, ExchTime, True)

                g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "," _
                           & sProc _
                           & ",Conf Msg shown. ORC=" & OrdReqCode _
                           & "; UserID=" & gblVar.UserID _
                           & " Owner=" & sOwner _
                           & "; ClTyp=" & CType(gblVar.ClientType, eClientType).ToString _
                           & "; Supress=" & gblPref.SupressConfMsgs _
                           & "; GACDFB=" & IIf(gBrokerRights.GetAllClientsDataForBooks = True, "Y", "N").ToString())
            Else
                g_OrdLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "," _
                           & sProc _
                           & ",Conf Msg not shown. ORC=" & OrdReqCode _
                           & "; UserID=" & gblVar.UserID _
                           & " Owner=" & sOwner _
                           & "; ClTyp=" & CType(gblVar.ClientType, eClientType).ToString _
                           & "; Supress=" & gblPref.SupressConfMsgs _
                           & "; GACDFB=" & IIf(gBrokerRights.GetAllClientsDataForBooks = True, "Y", "N").ToString())
            End If
            ' The stored message is stamped with the exchange time when one is given, converted by
            ' secs2dt; a zero ExchTime falls back to GetDate.
            sTime = GetDate.ToString("dd-MMM-yy HH:mm:ss")
            If ExchTime <> 0 Then
                sTime = secs2dt(ExchTime).ToString("dd-MMM-yy HH:mm:ss")
            End If
            ' The message is stored in g_objConfMsgs whether or not it was shown.
            g_objConfMsgs.Add(sTime & "|" & sMsg.Trim())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowRMSConfMsg(ByVal sMsg As String, ByVal sOwner As String, ByVal OrdReqCode As String, ByVal bShowConf As Boolean, ByVal Status As Integer)
        Try
            ' A nonzero Status always shows a Rejected message; Status 0 shows Pending only when
            ' PassedByRMS or bShowConf is set, otherwise nothing appears.
            If gblPref.PassedByRMS = True OrElse bShowConf = True OrElse Status <> 0 Then
                If Status = 0 Then
                    If gblPref.PassedByRMS = True OrElse bShowConf = True Then
                        ShowConfMsg(sMsg, sOwner, OrdReqCode, eConfMsgType.Pending, "ProcessOrderChkdByRMS")
                    End If
                Else
                    ShowConfMsg(sMsg, sOwner, OrdReqCode, eConfMsgType.Rejected, "ProcessOrderChkdByRMS")
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowExchConfMsg(ByVal sMsg As String, ByVal sOwner As String, ByVal OrdReqCode As String, ByVal ReqType As eRequestType, ByVal Qty As Integer, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal ExchOrdTime As Integer)
        Dim MsgType As eConfMsgType
        Try
            ' Starts as Pending and becomes Cancelled only for eCancelReqChngProdType requests,
            ' and that type is used only in the final Else branch.
            MsgType = eConfMsgType.Pending

            If ReqType = eRequestType.eCancelReqChngProdType Then
                MsgType = eConfMsgType.Cancelled
            End If

            ' An exchange cancel shows Killed only when Qty is above zero; with Qty 0 or less no
            ' message is shown or stored.
            If MsgCd = MessageCodes.ExchCanConf Then
                If Qty > 0 Then
                    ShowConfMsg(sMsg, sOwner, OrdReqCode, eConfMsgType.Killed, "ProcessOrderConfByExch", ExchOrdTime)
                End If
            ElseIf MsgCd = MessageCodes.OrderRejByExch Then
                MsgType = eConfMsgType.ExchRej
                ShowConfMsg(sMsg, sOwner, OrdReqCode, MsgType, "ProcessOrderConfByExch", ExchOrdTime)
            Else
                ShowConfMsg(sMsg, sOwner, OrdReqCode, MsgType, "ProcessOrderConfByExch", ExchOrdTime)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same download-time deferral as ProcessTradeConf; bytes are decoded only when the
    ''' books are ready or the call comes from the queue.
    ''' </summary>
    Sub ProcessSpdOrderError(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes, ByVal bFromQueue As Boolean)
        Dim stSpdOrderConf As New SpdOrderConf, sMsg As String, dr As DataRow = Nothing
        Try
            If gblVar.BooksDownloading = True AndAlso bFromQueue = False Then
                g_objConfs.Add(BytesRecd, MsgCd)
            Else
                stSpdOrderConf = Bytes2Struct(BytesRecd, stSpdOrderConf.GetType())
                ' The spread book produces the message text; UpdSPDConf runs only when dr is no
                ' longer Nothing after UpdateOrderError.
                sMsg = g_objSpdOrderBook.UpdateOrderError(stSpdOrderConf, MsgCd, dr)
                g_objMDINeutrino.ShowMsg(sMsg, eMsgType.ConfMsg, True)
                g_objConfMsgs.Add(GetDate.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim())
                If dr IsNot Nothing Then
                    UpdSPDConf(dr)
                End If
                ' Margin is requested for the order's client code with the same fixed NSECurr
                ' segment used for trade confirmations.
                RequestMargin(stSpdOrderConf.ClientCode, ExchSegment.NSECurr, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Module
